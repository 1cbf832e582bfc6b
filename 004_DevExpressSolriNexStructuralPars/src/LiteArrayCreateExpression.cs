/*
 * Holds an array creation expression: an element type reference, an optional list of dimension
 * expressions and an optional initializer. Setters and ReplaceChild keep each child's parent link
 * pointing to this node. The dimension list is created only when the first dimension is added, and
 * the public Dimensions view returns a shared empty collection until then. Accept, GetAllChildren,
 * WriteData and ReadData all walk the children in the same order: base type, dimensions,
 * initializer. The read and write sides must stay aligned.
 */
namespace DevExpress.SolriNex.StructuralParser
{
	using System;
	using System.IO;
	using System.ComponentModel;
	using System.Collections;
	using System.Collections.Generic;
	using DevExpress.SolriNex.Diagnostics;

	[Serializable]
	internal class LiteArrayCreateExpression : LiteExpression, IArrayCreateExpression
	{
		private LiteTypeReferenceExpression _BaseType;
		private LiteExpressionCollection _DimensionsList;
		private LiteArrayInitializerExpression _Initializer;

		public LiteArrayCreateExpression()
		{
		}

		public LiteArrayCreateExpression(LiteTypeReferenceExpression baseType, LiteArrayInitializerExpression initializer)
			: base()
		{
			SetBaseType(baseType);
			SetInitializer(initializer);
		}

		#region IArrayCreateExpression Members

		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			// Checks base type, then dimensions, then initializer and stops at the first match. A
			// replacement of the wrong type becomes null through the as-cast.
			if (_BaseType == oldElement)
			{
				SetBaseType(newElement as LiteTypeReferenceExpression);
				return;
			}
			if (LiteElementHelper.Contains(_DimensionsList, oldElement))
			{
				LiteElementHelper.Replace(_DimensionsList, oldElement, newElement);
				return;
			}
			if (_Initializer == oldElement)
			{
				SetInitializer(newElement as LiteArrayInitializerExpression);
				return;
			}
		}


		protected override void Accept(IElementVisitor visitor)
		{
			// Children are visited in source order: base type, each dimension, then initializer.
			if (_BaseType != null)
				visitor.Visit(_BaseType);
			if (_DimensionsList != null)
				LiteModelUtils.VisitNodeList(_DimensionsList, visitor);
			if (_Initializer != null)
				visitor.Visit(_Initializer);
		}

		protected override IEnumerable<IElement> GetAllChildren()
		{
			if (_BaseType != null)
				yield return _BaseType;
			if (_DimensionsList != null)
				foreach (IElement element in _DimensionsList)
					yield return element;
			if (_Initializer != null)
				yield return _Initializer;
		}

		protected void SetBaseType(LiteTypeReferenceExpression baseType)
		{
			// Assigned before the null check, so null clears the base type.
			_BaseType = baseType;
			if (_BaseType == null)
				return;
			_BaseType.SetParent(this);
		}

		protected void SetInitializer(LiteArrayInitializerExpression initializer)
		{
			_Initializer = initializer;
			if (_Initializer == null)
				return;
			_Initializer.SetParent(this);
		}

		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
			if (!(source is LiteArrayCreateExpression))
				return;
			LiteArrayCreateExpression sourceElement = (LiteArrayCreateExpression)source;
			if (sourceElement._BaseType != null)
				SetBaseType(sourceElement._BaseType.Clone(options) as LiteTypeReferenceExpression);
			if (sourceElement._Initializer != null)
				SetInitializer(sourceElement._Initializer.Clone(options) as LiteArrayInitializerExpression);
			// The dimension list is deep-cloned as a whole, so clone and source share no dimension
			// nodes.
			if (sourceElement._DimensionsList != null)
			{
				_DimensionsList = sourceElement._DimensionsList.DeepClone(options) as LiteExpressionCollection;
				SetParent(_DimensionsList);
			}
		}

		public override IElement Resolve(ISourceTreeResolver resolver)
		{
			if (resolver == null)
				return null;
			return resolver.Resolve((IArrayCreateExpression)this);
		}

		public override void WriteData(BinaryWriter writer)
		{
			base.WriteData(writer);
			// Write order is base type, dimensions, initializer; ReadData reads them back in that
			// order.
			LiteElement.Write(writer, _BaseType);
			LiteElement.Write(writer, _DimensionsList);
			LiteElement.Write(writer, _Initializer);
		}

		public override void ReadData(BinaryReader reader)
		{
			base.ReadData(reader);
			SetBaseType((LiteTypeReferenceExpression)LiteElement.Read(reader, FirstSourceFile));
			// ReadElements fills the dimension field by reference, since it has no setter that
			// reparents.
			ReadElements(ref _DimensionsList, reader, FirstSourceFile);
			SetInitializer((LiteArrayInitializerExpression)LiteElement.Read(reader, FirstSourceFile));
		}

		private LiteExpressionCollection DimensionsList
		{
			get
			{
				// Created on first use so expressions without explicit dimensions keep no list.
				if (_DimensionsList == null)
					_DimensionsList = new LiteExpressionCollection();
				return _DimensionsList;
			}
		}

		public void AddDimension(LiteExpression dimension)
		{
			// Null dimensions are ignored; otherwise the helper adds the dimension to the lazily
			// created list with this node as owner.
			if (dimension == null)
				return;
			LiteElementHelper.AddElement(this, DimensionsList, dimension);
		}

		public void RemoveDimension(LiteExpression dimension)
		{
			LiteElementHelper.RemoveElement(_DimensionsList, dimension);
		}

		#endregion
		[EditorBrowsableAttribute(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options)
		{
			LiteArrayCreateExpression clone = new LiteArrayCreateExpression();
			clone.CloneDataFrom(this, options);
			return clone;
		}

		#region IArrayCreateExpression Members
		public ITypeReferenceExpression BaseType
		{
			get { return _BaseType; }
		}

		public IExpressionCollection Dimensions
		{
			get
			{
				// Callers get a shared empty collection instead of null while no dimension has
				// been added.
				if (_DimensionsList == null)
					return EmptyLiteElements.EmptyIExpressionCollection;
				return _DimensionsList;
			}
		}

		public IArrayInitializerExpression Initializer
		{
			get { return _Initializer; }
		}
		#endregion
		#region IElement Members
		public override LanguageElementType ElementType
		{
			get { return LanguageElementType.ArrayCreateExpression; }
		}
		public override int ImageIndex
		{
			get { return 103; }
		}
		#endregion
	}
}
