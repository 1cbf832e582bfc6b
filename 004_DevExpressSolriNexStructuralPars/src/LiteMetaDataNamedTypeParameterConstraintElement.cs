/*
 * A metadata constraint that limits a type parameter to a named type, held as a single type
 * reference child. That reference is parented to the constraint whenever it is set, whether by
 * construction, cloning, replacement or reading. It is the only child seen by visitors and child
 * enumeration, and it is written after the base constraint data and read back in the same order.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{
  [Serializable]
  internal class LiteMetaDataNamedTypeParameterConstraintElement : LiteMetaDataTypeParameterConstraintElement, INamedTypeParameterConstraint
  {
    private LiteMetaDataTypeReferenceExpression _TypeReference;

    public LiteMetaDataNamedTypeParameterConstraintElement()
    {
    }

    public LiteMetaDataNamedTypeParameterConstraintElement(LiteMetaDataTypeReferenceExpression typeReference)
    {
      SetTypeReference(typeReference);
    }

    protected override void Accept(IElementVisitor visitor)
    {
      // Visits the type reference only; no base data is visited.
      if (_TypeReference != null)
        visitor.Visit(_TypeReference);
    }

    protected override IEnumerable<IElement> GetAllChildren()
    {
      if (_TypeReference != null)
        yield return _TypeReference;
    }

    protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
    {
      if (source == null)
        return;

      base.CloneDataFrom(source, options);

      // A source of another constraint type still has its base data copied, but no type reference
      // is taken from it.
      if (!(source is LiteMetaDataNamedTypeParameterConstraintElement))
        return;

      LiteMetaDataNamedTypeParameterConstraintElement srcExpr = (LiteMetaDataNamedTypeParameterConstraintElement)source;
      if (srcExpr._TypeReference != null)
        SetTypeReference(srcExpr._TypeReference.Clone(options) as LiteMetaDataTypeReferenceExpression);
    }

    protected void SetTypeReference(LiteMetaDataTypeReferenceExpression expression)
    {
      _TypeReference = expression;
      if (_TypeReference != null)
        _TypeReference.SetParent(this);
    }

    /// <summary>
    /// Matches the old element by reference; any other element is ignored. A replacement that isn't
    /// a type reference expression clears the reference to null.
    /// </summary>
    public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
    {
      if (_TypeReference == oldElement)
        SetTypeReference(newElement as LiteMetaDataTypeReferenceExpression);
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public override LiteElement Clone(ElementCloneOptions options)
    {
      LiteMetaDataNamedTypeParameterConstraintElement retObj = new LiteMetaDataNamedTypeParameterConstraintElement();
      retObj.CloneDataFrom(this, options);
      return retObj;
    }

    public override void WriteData(BinaryWriter writer)
    {
      base.WriteData(writer);
      LiteMetaDataElement.Write(writer, _TypeReference);
    }

    public override void ReadData(BinaryReader reader)
    {
      base.ReadData(reader);
      // A null read passes the cast, but an element of another type makes the cast throw.
      SetTypeReference((LiteMetaDataTypeReferenceExpression)LiteMetaDataElement.Read(reader));
    }

    public override LanguageElementType ElementType
    {
      get
      {
        return LanguageElementType.Constraint;
      }
    }

    public override int ImageIndex
    {
      get
      {
        return 58;
      }
    }

    public ITypeReferenceExpression TypeReference
    {
      get
      {
        return _TypeReference;
      }
    }
  }
}
