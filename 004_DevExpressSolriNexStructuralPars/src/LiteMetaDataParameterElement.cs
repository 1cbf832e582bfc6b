/*
 * Holds one parameter of a metadata method or indexer: its name, type reference, direction and an
 * optional attribute list. The type and attributes are child elements, so SetType and the
 * attribute helpers set their parent to this parameter, and Accept, GetAllChildren, ReplaceChild
 * and CloneDataFrom handle attributes and type together. The attribute list is created only when a
 * mutator needs it; reading members treat a null list as empty. WriteData and ReadData store base
 * data, type, direction and attributes in one fixed order.
 */
using System;
using System.Collections.Generic;
using StructureSourceModel;
using System.IO;
using System.ComponentModel;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.StructuralParser
{
	[Serializable()]
	internal class LiteMetaDataParameterElement : LiteMetaDataElement, IParameterElement, IParameterModifier
	{
		private string _Name;

		private ITypeReferenceExpression _Type;
		private ArgumentDirection _Direction;

		private LiteAttributeElementCollection _AttributeList;

		/// <summary>
		/// Allocating getter for the mutators; Accept, GetAllChildren, serialization and the
		/// Attributes getter use the field, so a parameter without attributes keeps it null.
		/// </summary>
		private LiteAttributeElementCollection AttributeList
		{
			get
			{
				if (_AttributeList == null)
					_AttributeList = new LiteAttributeElementCollection();
				return _AttributeList;
			}
		}
		public LiteMetaDataParameterElement()
		{
		}
		public LiteMetaDataParameterElement(string name, ITypeReferenceExpression type)
		{
			_Name = name;
			SetType(type);
		}
		/// <summary>
		/// Visits attributes first and then the type, the same order in which GetAllChildren yields
		/// them.
		/// </summary>
		protected override void Accept(IElementVisitor visitor)
		{
			if (_AttributeList != null)
				LiteModelUtils.VisitNodeList(_AttributeList, visitor);

			if (_Type != null)
				visitor.Visit(_Type);
		}
		protected override IEnumerable<IElement> GetAllChildren()
		{
			if (_AttributeList != null)
				foreach (IElement element in _AttributeList)
					yield return element;

			if (_Type != null)
				yield return _Type;
		}
		/// <summary>
		/// Only a type that implements IElementModifier gets its parent set; any other type
		/// reference is stored as is.
		/// </summary>
		protected void SetType(ITypeReferenceExpression type)
		{
			_Type = type;
			IElementModifier modifier = _Type as IElementModifier;
			if (modifier != null)
				modifier.SetParent(this);
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if (source == null)
				return;

			base.CloneDataFrom(source, options);

			// A source of another element type still gets its base data copied, but name,
			// attributes, type and direction are skipped.
			if ((source is LiteMetaDataParameterElement) == false)
				return;

			LiteMetaDataParameterElement sourceElement = (LiteMetaDataParameterElement)source;
			_Name = sourceElement._Name;
			if (sourceElement._AttributeList != null)
			{
				_AttributeList = sourceElement._AttributeList.DeepClone(options) as LiteAttributeElementCollection;
				SetParent(_AttributeList);
			}

			// The type is cloned and passed through SetType so the copy is parented to this
			// parameter, not the source.
			if (sourceElement._Type != null)
				SetType(sourceElement._Type.Clone(options) as ITypeReferenceExpression);
			_Direction = sourceElement._Direction;
		}
		public void AddAttribute(LiteMetaDataAttributeElement attr)
		{
			if (attr == null)
				return;
			LiteElementHelper.AddElement(this, AttributeList, attr);
		}
		public void AddAttributes(LiteAttributeElementCollection attributes)
		{
			if (attributes == null)
				return;

			LiteElementHelper.AddElements(this, AttributeList, attributes);
		}
		public void SetAttributes(LiteAttributeElementCollection attributes)
		{
			AttributeList.Clear();
			AddAttributes(attributes);
		}
		/// <summary>
		/// The type is checked before the attributes; an element that is neither is left in place,
		/// since the base is not consulted here.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			if (_Type == oldElement)
			{
				SetType(newElement as ITypeReferenceExpression);
				return;
			}

			if (LiteElementHelper.Contains(_AttributeList, oldElement))
				LiteElementHelper.Replace(_AttributeList, oldElement, newElement);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteMetaDataParameterElement clone = new LiteMetaDataParameterElement();
			clone.CloneDataFrom(this, options);
			return clone;
		}
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);

			// The cast requires the type reference to be a LiteMetaDataElement or null. Direction
			// follows as its int value, then the attributes, and ReadData reads them back in this
			// order.
			LiteMetaDataElement.Write(writer, (LiteMetaDataElement)_Type);
			writer.Write((int)_Direction);

			LiteElement.Write(writer, _AttributeList);
		}
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);

			// Assigning through the Type property routes the read value through SetType, so it is
			// parented on load.
			Type = (ITypeReferenceExpression)LiteMetaDataElement.Read(reader);
			_Direction = (ArgumentDirection)reader.ReadInt32();

			this.ReadElements<LiteAttributeElementCollection>(ref _AttributeList, reader);
		}
		/// <summary>
		/// Each Is overload returns false for a parameter with no type and otherwise delegates the
		/// check to the type reference.
		/// </summary>
		public bool Is(string fullTypeName)
		{
			if (Type == null)
				return false;
			return Type.Is(fullTypeName);
		}

		public bool Is(ITypeElement type)
		{
			if (Type == null)
				return false;
			return Type.Is(type);
		}

		public bool Is(Type type)
		{
			if (Type == null)
				return false;
			return Type.Is(type);
		}

		public bool Is(ISourceTreeResolver resolver, string fullTypeName)
		{
			if (Type == null)
				return false;
			return Type.Is(resolver, fullTypeName);
		}

		#region IParameterElement Members

		public override string Name
		{
			get
			{
				return _Name;
			}
			set
			{
				_Name = value;
			}
		}

		#endregion
		#region IHasType Members

		public ITypeReferenceExpression Type
		{
			get { return _Type; }
			set { SetType(value); }
		}
		#endregion

		#region IParameterModifier Members

		public ArgumentDirection Direction
		{
			get { return _Direction; }
			set { _Direction = value; }
		}

		void IParameterModifier.SetType(ITypeReferenceExpression type)
		{
			SetType(type);
		}
		#endregion

		#region IParameterElement Members

		public virtual bool IsOptional { get { return false; } }
		/// <summary>
		/// Derived from Direction, so setting Direction to ParamArray is what makes this true.
		/// </summary>
		public bool IsParamArray { get { return Direction == ArgumentDirection.ParamArray; } }
		public bool IsImplicit { get { return false; } }
		public bool IsReturnedValue { get { return false; } }
		public bool IsArgList { get { return false; } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool IsAspxTag { get { return false; } }

		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool IsRunAtServer { get { return false; } }
		#endregion

		public override LanguageElementType ElementType { get { return LanguageElementType.Parameter; } }
		public override int ImageIndex { get { return 66; } }

		#region IBaseVariable Members

		public bool IsLocal { get { return true; } }
		public bool IsField { get { return false; } }
		public bool IsParameter { get { return true; } }
		public bool IsTypeDef { get { return false; } }
		public IExpression NameQualifier { get { return null; } }
		#endregion

		#region IHasAttributes Members

		public IAttributeElementCollection Attributes
		{
			get
			{
				if (_AttributeList == null)
					return EmptyLiteElements.EmptyIAttributeElementCollection;

				return _AttributeList;
			}
			set
			{
				SetAttributes(value as LiteAttributeElementCollection);
			}
		}
		#endregion
	}
}
