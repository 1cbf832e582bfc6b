/*
 * Models a generic type parameter with a name, a direction, an optional activated type and a
 * constraint list created on first use. Unlike the type elements, it reports no children: Accept
 * and ReplaceChild do nothing, and GetAllChildren returns null. WriteData stores base data, the
 * direction as one byte, then the constraints. Cloning copies the name, the direction and
 * deep-copied constraints, but not the activated type.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
  [Serializable]
  class LiteMetaDataTypeParameterElement : LiteMetaDataElement, ITypeParameter, ITypeParameterModifier {
    string _Name;
    /// <summary>
    /// Stays InOut unless Direction is set or ReadData loads a stored value.
    /// </summary>
    TypeParameterDirection _Direction = TypeParameterDirection.InOut;
    ITypeReferenceExpression _ActivatedType;
    LiteTypeParameterConstraintCollection _ConstraintsList;

    public LiteMetaDataTypeParameterElement() { }
    public LiteMetaDataTypeParameterElement(string name) {
      _Name = name;
    }

    LiteTypeParameterConstraintCollection ConstraintsList {
      get {
        if (_ConstraintsList == null)
          _ConstraintsList = new LiteTypeParameterConstraintCollection();
        return _ConstraintsList;
      }
    }

    protected override void Accept(IElementVisitor visitor) {
    }

    /// <summary>
    /// Returns null rather than an empty sequence, so any caller that enumerates the result must
    /// check for null.
    /// </summary>
    protected override IEnumerable<IElement> GetAllChildren() {
      return null;
    }

    /// <summary>
    /// Unlike SetType on the delegate element, this stores the reference without setting its
    /// parent.
    /// </summary>
    protected void SetActivatedType(ITypeReferenceExpression type) {
      _ActivatedType = type;
    }

    /// <summary>
    /// The constraints are deep-cloned and re-parented; _ActivatedType is not copied, so a clone
    /// has IsActivated false.
    /// </summary>
    protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
      if (source == null)
        return;
      base.CloneDataFrom(source, options);
      LiteMetaDataTypeParameterElement clone = source as LiteMetaDataTypeParameterElement;
      if (clone == null)
        return;
      _Name = clone._Name;
      _Direction = clone._Direction;
      if (clone._ConstraintsList != null) {
        _ConstraintsList = clone._ConstraintsList.DeepClone(options) as LiteTypeParameterConstraintCollection;
        SetParent(_ConstraintsList);
      }
    }

    public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public override LiteElement Clone(ElementCloneOptions options) {
      LiteMetaDataTypeParameterElement result = new LiteMetaDataTypeParameterElement();
      result.CloneDataFrom(this, options);
      return result;
    }

    public void AddConstraint(LiteMetaDataTypeParameterConstraintElement constraint) {
      if (constraint == null)
        return;
      LiteElementHelper.AddElement(this, ConstraintsList, constraint);
    }
    public void RemoveConstraint(LiteMetaDataTypeParameterConstraintElement constraint) {
      LiteElementHelper.RemoveElement(_ConstraintsList, constraint);
    }

    public override void WriteData(BinaryWriter writer) {
      base.WriteData(writer);
      // The direction is written as a byte, so its enum values must fit in 0 to 255 for ReadData
      // to cast them back unchanged.
      writer.Write((byte)_Direction);
      Write(writer, _ConstraintsList);
    }

    public override void ReadData(BinaryReader reader) {
      base.ReadData(reader);
      _Direction = (TypeParameterDirection)reader.ReadByte();
      ReadElements(ref _ConstraintsList, reader);
    }


    public override string Name {
      get { return _Name; }
      set { _Name = value; }
    }

    public ITypeParameterConstraintCollection Constraints {
      get { if (_ConstraintsList == null) return EmptyLiteElements.EmptyITypeParameterConstraintCollection; return _ConstraintsList; }
    }

    /// <summary>
    /// True once any activated type is stored through either setter path.
    /// </summary>
    public bool IsActivated {
        get { return _ActivatedType != null; }
    }

    public virtual ITypeReferenceExpression ActivatedType {
      get { return _ActivatedType; }
      // The as-cast stores null for any implementation other than LiteTypeReferenceExpression. The
      // explicit ITypeParameterModifier.SetActivatedType below passes the value through unchanged.
      set { SetActivatedType(value as LiteTypeReferenceExpression); }
    }

    public override LanguageElementType ElementType {
      get { return LanguageElementType.TypeParameter; }
    }
    public override int ImageIndex {
      get { return 129; }
    }

    #region ITypeParameter Members
    /// <summary>
    /// Reads the same field as the public Direction property, so both interfaces report the same
    /// value.
    /// </summary>
    TypeParameterDirection ITypeParameter.Direction { get { return _Direction; } }
    #endregion

    #region ITypeParameterModifier implementation
    public TypeParameterDirection Direction {
      get { return _Direction; }
      set { _Direction = value; }
    }
    void ITypeParameterModifier.SetActivatedType(ITypeReferenceExpression type) {
      SetActivatedType(type);
    }
    #endregion
  }
}
