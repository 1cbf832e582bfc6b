/*
 * Models a property in the metadata tree with four optional child elements: a type reference, a
 * getter, a setter and an initializer expression. Each has a Set helper that stores it and sets
 * its parent to this property, and the public properties, CloneDataFrom, ReplaceChild and ReadData
 * all assign through those helpers. Accept and GetAllChildren go through the base children first
 * and then the four in the same order, and WriteData and ReadData store them in that order after
 * the base data. Parameters and IsIndexed are virtual so an indexer subclass can supply a
 * parameter list.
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
	internal class LiteMetaDataPropertyElement : LiteMetaDataMemberElement, IPropertyElement
	{
		private ITypeReferenceExpression _Type;

		private LiteMetaDataMethodElement _GetMethod;
		private LiteMetaDataMethodElement _SetMethod;

		private LiteMetaDataExpression _Initializer;

		public LiteMetaDataPropertyElement() { }
		public LiteMetaDataPropertyElement(string name, ITypeReferenceExpression type)
			: base(name)
		{
			SetType(type);
		}
		protected override void Accept(IElementVisitor visitor)
		{
			base.Accept(visitor);

			if (_Type != null)
				visitor.Visit(_Type);

			if (_GetMethod != null)
				visitor.Visit(_GetMethod);

			if (_SetMethod != null)
				visitor.Visit(_SetMethod);

			if (_Initializer != null)
				visitor.Visit(_Initializer);
		}
		private IEnumerable<IElement> GetBaseAllChildren()
		{
			return base.GetAllChildren();
		}
		protected override IEnumerable<IElement> GetAllChildren()
		{
			foreach (IElement element in GetBaseAllChildren())
			{
				yield return element;
			}

			if (_Type != null)
				yield return _Type;

			if (_GetMethod != null)
				yield return _GetMethod;

			if (_SetMethod != null)
				yield return _SetMethod;

			if (_Initializer != null)
				yield return _Initializer;
		}		
		/// <summary>
		/// A null method is stored as is and simply clears the getter.
		/// </summary>
		protected void SetGetMethod(LiteMetaDataMethodElement method)
		{
			_GetMethod = method;
			if (_GetMethod != null)
				_GetMethod.SetParent(this);
		}
		protected void SetSetMethod(LiteMetaDataMethodElement method)
		{
			_SetMethod = method;
			if (_SetMethod != null)
				_SetMethod.SetParent(this);
		}
		/// <summary>
		/// Only a type that implements IElementModifier gets its parent set; other type references
		/// are stored as is.
		/// </summary>
		protected void SetType(ITypeReferenceExpression type)
		{
			_Type = type;

			IElementModifier modifier = _Type as IElementModifier;
			if (modifier != null)
				modifier.SetParent(this);
		}
		protected void SetInitializer(LiteMetaDataExpression initializer)
		{
			_Initializer = initializer;

			if (_Initializer != null)
				_Initializer.SetParent(this);
		}
		/// <summary>
		/// Accessors are copied, so a clone carries type, getter, setter and initializer.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if (source == null)
				return;

			base.CloneDataFrom(source, options);

			// For a source of another element type only the base data is copied.
			if ((source is LiteMetaDataPropertyElement) == false)
				return;

			LiteMetaDataPropertyElement sourceElement = (LiteMetaDataPropertyElement)source;
			if (sourceElement._Type != null)
				SetType(sourceElement._Type.Clone(options) as ITypeReferenceExpression);

			if (sourceElement._GetMethod != null)
				SetGetMethod(sourceElement._GetMethod.Clone(options) as LiteMetaDataMethodElement);

			if (sourceElement._SetMethod != null)
				SetSetMethod(sourceElement._SetMethod.Clone(options) as LiteMetaDataMethodElement);

			if (sourceElement._Initializer != null)
				SetInitializer(sourceElement._Initializer.Clone(options) as LiteMetaDataExpression);
		}
		/// <summary>
		/// Checks the four slots in order and replaces only the first match; an element in none of
		/// them goes to the base. The as casts turn a replacement of the wrong type into null,
		/// which empties that slot.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			if (_Type == oldElement)
			{
				SetType(newElement as ITypeReferenceExpression);
				return;
			}

			if (_GetMethod == oldElement)
			{
				SetGetMethod(newElement as LiteMetaDataMethodElement);
				return;
			}

			if (_SetMethod == oldElement)
			{
				SetSetMethod(newElement as LiteMetaDataMethodElement);
				return;
			}

			if (_Initializer == oldElement)
			{
				SetInitializer(newElement as LiteMetaDataExpression);
				return;
			}

			base.ReplaceChild(oldElement, newElement);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteMetaDataPropertyElement clone = new LiteMetaDataPropertyElement();
			clone.CloneDataFrom(this, options);

			return clone;
		}
		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);

			// The cast requires the type reference to be a LiteMetaDataElement or null; each slot
			// is written whether or not it is set, so ReadData always reads four entries in this
			// order.
			LiteMetaDataElement.Write(writer, (LiteMetaDataElement)_Type);
			LiteMetaDataElement.Write(writer, _GetMethod);
			LiteMetaDataElement.Write(writer, _SetMethod);
			LiteMetaDataElement.Write(writer, _Initializer);
		}
		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);

			// Assigning through the public properties routes each value through its Set helper, so
			// the loaded children are parented to this property.
			Type = (ITypeReferenceExpression)LiteMetaDataElement.Read(reader);
			GetMethod = (LiteMetaDataMethodElement)LiteMetaDataElement.Read(reader);
			SetMethod = (LiteMetaDataMethodElement)LiteMetaDataElement.Read(reader);
			Initializer = (LiteMetaDataExpression)LiteMetaDataElement.Read(reader);
		}

		/// <summary>
		/// Overridden to true by the indexer subclass, which also overrides Parameters.
		/// </summary>
		public virtual bool IsIndexed { get { return false; } }

		public override bool IsExplicitInterfaceMember { get { return false; } }

		#region IPropertyElement Members

		public bool IsAutoImplemented { get { return false; } }

		public ITypeReferenceExpression Type
		{
			get { return _Type; }
			set { SetType(value); }
		}

		public LiteMetaDataExpression Initializer
		{
			get { return _Initializer; }
			set { SetInitializer(value); }
		}

		public IMethodElement GetMethod
		{
			get { return _GetMethod; }
			// A method that is not a LiteMetaDataMethodElement casts to null and clears the
			// getter.
			set { SetGetMethod(value as LiteMetaDataMethodElement); }
		}

		public IMethodElement SetMethod
		{
			get { return _SetMethod; }
			set { SetSetMethod(value as LiteMetaDataMethodElement); }
		}
		#endregion

		#region IWithParameters Members

		/// <summary>
		/// Returns the shared empty collection and ignores any assigned value, since a plain
		/// property has no parameters.
		/// </summary>
		public virtual IParameterElementCollection Parameters { get { return EmptyLiteElements.EmptyIParameterElementCollection; } set { } }

		#endregion

		public override LanguageElementType ElementType { get { return LanguageElementType.Property; } }
		public override int ImageIndex { get { return 34; } }
		/// <summary>
		/// Explicit implementation exposes the same initializer as an IExpression for the
		/// interface.
		/// </summary>
		IExpression IPropertyElement.Initializer { get { return _Initializer; } }
	}
}
