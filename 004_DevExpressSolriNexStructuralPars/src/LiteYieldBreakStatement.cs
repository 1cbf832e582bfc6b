/*
 * Models a yield break statement that has no child elements: visiting, enumerating and replacing
 * children all do nothing, and serialization adds nothing beyond its base classes.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{
    [Serializable]
    class LiteYieldBreakStatement : LiteYieldStatement, IYieldBreakStatement
    {
        #region Overridden Methods & Properties

        protected override void Accept(IElementVisitor visitor)
        {
        }

        protected override IEnumerable<IElement> GetAllChildren()
        {
            yield break;
        }

        /// <summary>
        /// CloneDataFrom is not overridden in this class or its two bases, so a clone carries only
        /// data handled further up the hierarchy.
        /// </summary>
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteYieldBreakStatement element = new LiteYieldBreakStatement();
            element.CloneDataFrom(this, options);
            return element;
        }

        /// <summary>
        /// There are no children, so any replacement request is ignored.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
        {
        }
        #endregion
        #region serialization
        public override void ReadData(BinaryReader reader)
        {
            base.ReadData(reader);
        }
        public override void WriteData(BinaryWriter writer)
        {
            base.WriteData(writer);
        }
        #endregion
        #region Overridden Methods & Properties
        public override LanguageElementType ElementType
        {
            get
            {
                return LanguageElementType.YieldBreak;
            }
        }

        public override int ImageIndex
        {
	        get
	        {
		        return 143;
	        }
        }
        #endregion
    }
}
