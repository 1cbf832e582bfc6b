/*
 * A metadata constant field whose value is turned into a primitive expression child when the field
 * is built. That child takes part in visiting, child enumeration, cloning and binary
 * serialization, after the data handled by the base field element. Booleans use dedicated true and
 * false expressions; the other supported primitive types use a typed primitive expression. Values
 * of any other type leave the field without an expression.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{
  [Serializable]
  internal class LiteMetaDataFieldConstElement : LiteMetaDataFieldElement, IConstElement
  {
    private IExpression _Expression;

    public LiteMetaDataFieldConstElement()
    {
    }

    public LiteMetaDataFieldConstElement(string name, ITypeReferenceExpression type, object value)
      : base(name, type)
    {
      ConverToConstValueIfNeeded(value);
    }

    /// <summary>
    /// Picks the expression kind from the value's runtime type, for example an Int32 42 gives an
    /// Int32Expression holding 42. A null value, or a type not listed such as decimal, leaves
    /// _Expression unset.
    /// </summary>
    private void ConverToConstValueIfNeeded(object value)
    {
      IExpression exp = null;
      if (value is bool)
      {
        if ((bool)value)
          exp = new LiteMetaDataTruePrimitiveExpression();
        else
          exp = new LiteMetaDataFalsePrimitiveExpression();
      }
      else if (value is string)
        exp = new LiteMetaDataPrimitiveExpression(PrimitiveType.StringExpression, value);

      else if (value is char)
        exp = new LiteMetaDataPrimitiveExpression(PrimitiveType.CharExpression, value);

      else if (value is byte)
        exp = new LiteMetaDataPrimitiveExpression(PrimitiveType.ByteExpression, value);

      else if (value is sbyte)
        exp = new LiteMetaDataPrimitiveExpression(PrimitiveType.SByteExpression, value);

      else if (value is Int16)
        exp = new LiteMetaDataPrimitiveExpression(PrimitiveType.Int16Expression, value);

      else if (value is UInt16)
        exp = new LiteMetaDataPrimitiveExpression(PrimitiveType.UInt16Expression, value);

      else if (value is Int32)
        exp = new LiteMetaDataPrimitiveExpression(PrimitiveType.Int32Expression, value);

      else if (value is UInt32)
        exp = new LiteMetaDataPrimitiveExpression(PrimitiveType.UInt32Expression, value);

      else if (value is Int64)
        exp = new LiteMetaDataPrimitiveExpression(PrimitiveType.Int64Expression, value);

      else if (value is UInt64)
        exp = new LiteMetaDataPrimitiveExpression(PrimitiveType.UInt64Expression, value);

      else if (value is float)
        exp = new LiteMetaDataPrimitiveExpression(PrimitiveType.SingleExpression, value);

      else if (value is double)
        exp = new LiteMetaDataPrimitiveExpression(PrimitiveType.DoubleExpression, value);

      if (exp == null)
        return;

      SetExpression(exp);
    }

    /// <summary>
    /// Every path that stores the expression goes through here, so a new, cloned or read expression
    /// is parented to this field when it supports IElementModifier.
    /// </summary>
    private void SetExpression(IExpression exp)
    {
      _Expression = exp;
      if (exp is IElementModifier)
        ((IElementModifier)exp).SetParent(this);
    }

    /// <summary>
    /// The base data is visited first and the constant's expression last.
    /// </summary>
    protected override void Accept(IElementVisitor visitor)
    {
      base.Accept(visitor);

      if (_Expression != null)
        visitor.Visit(_Expression);
    }

    private IEnumerable<IElement> GetBaseAllChildren()
    {
      return base.GetAllChildren();
    }

    /// <summary>
    /// Yields the base element's children first, then the expression if there is one.
    /// </summary>
    protected override IEnumerable<IElement> GetAllChildren()
    {
      foreach (IElement elem in GetBaseAllChildren())
        yield return elem;

      if (_Expression != null)
        yield return _Expression;
    }

    protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
    {
      if (source == null)
        return;

      base.CloneDataFrom(source, options);

      LiteMetaDataFieldConstElement srcConstElem = (LiteMetaDataFieldConstElement)source;
      if (srcConstElem == null)
        return;

      // The expression is cloned with the same options and parented to the new field, so the copy
      // doesn't share the source's expression.
      if (srcConstElem._Expression != null)
        SetExpression(srcConstElem._Expression.Clone(options) as IExpression);
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public override LiteElement Clone(ElementCloneOptions options)
    {
      // Starts from the empty constructor, so the value comes only from CloneDataFrom and no new
      // expression is built from a raw value.
      LiteMetaDataFieldConstElement retObj = new LiteMetaDataFieldConstElement();
      retObj.CloneDataFrom(this, options);
      return retObj;
    }

    /// <summary>
    /// The constant value is written after the base data, and ReadData reads it back at that same
    /// position.
    /// </summary>
    public override void ReadData(BinaryReader reader)
    {
      base.ReadData(reader);
      // Anything read back that isn't an IExpression is stored as null.
      SetExpression(LiteMetaDataElement.Read(reader) as IExpression);
    }

    public override void WriteData(BinaryWriter writer)
    {
      base.WriteData(writer);
      // An expression that isn't a LiteMetaDataElement is passed as null.
      LiteMetaDataElement.Write(writer, _Expression as LiteMetaDataElement);
    }

    public override IExpression Expression
    {
      get
      {
        return _Expression;
      }
    }

    public override LanguageElementType ElementType
    {
      get
      {
        return LanguageElementType.ConstField;
      }
    }

    public override int ImageIndex
    {
      get
      {
        return 62;
      }
    }

    public override bool IsConst
    {
      get
      {
        // Always true for this class, matching the ConstField element type.
        return true;
      }
    }
  }
}
