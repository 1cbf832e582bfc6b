/*
 * Models a statement with no content. It has no children, so visiting, enumerating children and
 * replacing a child all do nothing. Clone creates a fresh instance and copies the base data into
 * it.
 */
using System.ComponentModel;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
  internal class LiteEmptyStatement : LiteStatement {
    #region ILiteElement interface implementation
    [EditorBrowsable(EditorBrowsableState.Never)]
    public override LiteElement Clone(ElementCloneOptions options) {
      LiteEmptyStatement theClone = new LiteEmptyStatement();
      theClone.CloneDataFrom(this, options);
      return theClone;
    }

    public override LanguageElementType ElementType { get { return LanguageElementType.EmptyStatement; } }
    #endregion
    #region ILiteModelElement interface implementation
    protected override void Accept(IElementVisitor visitor) {
    }
    /// <summary>
    /// Yields nothing; callers walking the tree get an empty sequence rather than null.
    /// </summary>
    protected override IEnumerable<IElement> GetAllChildren() {
      yield break;
    }
    /// <summary>
    /// There is no child to match, so any replacement request is ignored.
    /// </summary>
    public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
    }
    public override int ImageIndex { get { return 86; } }
    #endregion
  }
}
