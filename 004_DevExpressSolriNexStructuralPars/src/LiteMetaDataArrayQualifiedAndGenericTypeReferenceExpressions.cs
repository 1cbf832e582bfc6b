/*
 * Defines four metadata type-reference nodes: an array reference that holds an element type and a
 * rank, a named reference that holds one child type reference, and two generic variants that add a
 * list of type-argument references. Each node attaches its children to itself, either through
 * SetBaseType (which calls SetParent on children that implement IElementModifier) or through
 * SetParent on a deep-cloned list. Cloning, binary reading and writing, and ReplaceChild all work
 * on those same child fields. Serialization always writes the base class data first and the node's
 * own fields after it, so ReadData must read fields in exactly the order WriteData writes them.
 */
namespace DevExpress.SolriNex.StructuralParser {
	using System;
	using System.IO;
	using System.Collections;
	using System.ComponentModel;

	/// <summary>
	/// Array type reference: the element type is kept in _BaseType and the number of dimensions in
	/// _Rank.
	/// </summary>
	[Serializable]
	class LiteMetaDataArrayTypeReferenceExpression : LiteMetaDataTypeReferenceExpression {
		ITypeReferenceExpression _BaseType;
		/// <summary>
		/// Stored as UInt16, so the rank is limited to 0 through 65535 and takes two bytes in the
		/// binary stream; the Rank property widens it to int.
		/// </summary>
		UInt16 _Rank;
		public LiteMetaDataArrayTypeReferenceExpression() : base() {
		}
		public LiteMetaDataArrayTypeReferenceExpression(LiteMetaDataTypeReferenceExpression baseType, ushort rank)
			: base() {
			_Rank = rank;
			SetBaseType(baseType);
		}
		/// <summary>
		/// Only the base type can be replaced; any other oldElement is ignored and is not passed to
		/// the base class. A newElement that is not an ITypeReferenceExpression makes the `as` cast
		/// return null, which leaves the node with no base type.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if (_BaseType == oldElement)
				SetBaseType(newElement as ITypeReferenceExpression);
		}
		/// <summary>
		/// Visits only the base type and does not call base.Accept, so the visitor sees nothing
		/// from the base class.
		/// </summary>
		protected override void Accept(IElementVisitor visitor) {
			if (_BaseType != null) visitor.Visit(_BaseType);
		}
		protected override System.Collections.Generic.IEnumerable<IElement> GetAllChildren() {
			if (_BaseType != null) yield return _BaseType;
		}
		/// <summary>
		/// Accepts null and stores it, which clears the base type. A child that does not implement
		/// IElementModifier is stored but keeps its old parent.
		/// </summary>
		protected void SetBaseType(ITypeReferenceExpression baseType) {
			_BaseType = baseType;
			if (baseType == null) return;
			IElementModifier modifier = baseType as IElementModifier;
			if (modifier != null) modifier.SetParent(this);
		}
		/// <summary>
		/// Copies the base class data first, then the rank, then a fresh clone of the base type, so
		/// the copy never shares a child node with the source. When the source has no base type,
		/// this node keeps whatever base type it already had.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null) return;
			base.CloneDataFrom(source, options);
			if (!(source is LiteMetaDataArrayTypeReferenceExpression)) return;
			LiteMetaDataArrayTypeReferenceExpression sourceArray = (LiteMetaDataArrayTypeReferenceExpression)source;
			_Rank = sourceArray._Rank;
			if (sourceArray._BaseType != null)
				SetBaseType(sourceArray._BaseType.Clone(options) as ITypeReferenceExpression);
		}
		/// <summary>
		/// Creates an empty node and fills it through the virtual CloneDataFrom chain; every class
		/// here repeats this pattern so that each level copies its own fields.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteMetaDataArrayTypeReferenceExpression result = new LiteMetaDataArrayTypeReferenceExpression();
			result.CloneDataFrom(this, options);
			return result;
		}
		/// <summary>
		/// Reads the base class data, then a two-byte rank, then one serialized element; this is
		/// the same order WriteData uses.
		/// </summary>
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			_Rank = reader.ReadUInt16();
			SetBaseType(LiteMetaDataElement.Read(reader) as ITypeReferenceExpression);
		}
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			writer.Write(_Rank);
			LiteMetaDataElement.Write(writer, _BaseType as LiteMetaDataElement);
		}
		/// <summary>
		/// A null resolver gives null; otherwise the resolver decides what this array reference
		/// resolves to.
		/// </summary>
		public override IElement Resolve(ISourceTreeResolver resolver) {
			if (resolver == null) return null;
			return resolver.Resolve(this);
		}
		/// <summary>
		/// Array references take no type arguments, so the call is accepted and ignored.
		/// </summary>
		public override void AddTypeArgument(ITypeReferenceExpression argument) {
		}
		public override ITypeReferenceExpression BaseType { get { return _BaseType; } }
		public override int Rank { get { return _Rank; } }
		public override bool IsArrayType { get { return true; } }
		public override TypeReferenceType TypeReferenceType { get { return TypeReferenceType.Array; } }
	}
	/// <summary>
	/// Name-based reference (the name is handled by the base class) with one extra child type
	/// reference in _BaseType.
	/// </summary>
	[Serializable]
	class LiteMetaDataQualifiedTypeReferenceExpression : LiteMetaDataSimpleTypeReferenceExpression {
		ITypeReferenceExpression _BaseType;
		public LiteMetaDataQualifiedTypeReferenceExpression()
			: base() {
		}
		public LiteMetaDataQualifiedTypeReferenceExpression(string name, LiteMetaDataTypeReferenceExpression baseType)
			: base(name) {
			SetBaseType(baseType);
		}
		/// <summary>
		/// Unlike the array version there is no early return, but a null baseType still works
		/// because the `as` cast yields null and no parent is set.
		/// </summary>
		protected void SetBaseType(ITypeReferenceExpression baseType) {
			_BaseType = baseType;
			IElementModifier modifier = baseType as IElementModifier;
			if (modifier != null) modifier.SetParent(this);
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null) return;
			base.CloneDataFrom(source, options);
			// A source of a less derived type contributes only the base class data.
			if (!(source is LiteMetaDataQualifiedTypeReferenceExpression)) return;
			LiteMetaDataQualifiedTypeReferenceExpression sourceExpression = (LiteMetaDataQualifiedTypeReferenceExpression)source;
			if (sourceExpression._BaseType != null)
				SetBaseType(sourceExpression._BaseType.Clone(options) as ITypeReferenceExpression);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			SetBaseType(LiteMetaDataElement.Read(reader) as ITypeReferenceExpression);
		}
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			LiteMetaDataElement.Write(writer, _BaseType as LiteMetaDataElement);
		}
		/// <summary>
		/// The replacement is cast to LiteMetaDataTypeReferenceExpression, so any other kind of
		/// element ends up as a null BaseType. Elements that are not the base type go on to the
		/// base class handler.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if (oldElement == _BaseType) {
				SetBaseType(newElement as LiteMetaDataTypeReferenceExpression);
				return;
			}
			base.ReplaceChild(oldElement, newElement);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteMetaDataQualifiedTypeReferenceExpression result = new LiteMetaDataQualifiedTypeReferenceExpression();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override LanguageElementType ElementType { get { return LanguageElementType.QualifiedTypeReference; } }
		public override ITypeReferenceExpression BaseType { get { return _BaseType; } }
	}
	/// <summary>
	/// Qualified reference with a list of type arguments; the list is created only when an argument
	/// is added or the node is written.
	/// </summary>
	[Serializable]
	class LiteMetaDataQualifiedGenericTypeReferenceExpression : LiteMetaDataQualifiedTypeReferenceExpression {
		LiteTypeReferenceExpressionCollection _TypeArgumentsList;
		public LiteMetaDataQualifiedGenericTypeReferenceExpression()
			: base() {
		}
		public LiteMetaDataQualifiedGenericTypeReferenceExpression(string name, LiteMetaDataTypeReferenceExpression baseType)
			: base(name, baseType) {
		}
		/// <summary>
		/// Deep-clones the argument list and re-parents it to this node, so the clone's arguments
		/// belong to the clone and not to the source.
		/// </summary>
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null) return;
			base.CloneDataFrom(source, options);
			if (!(source is LiteMetaDataQualifiedGenericTypeReferenceExpression)) return;
			LiteMetaDataQualifiedGenericTypeReferenceExpression sourceExpression = (LiteMetaDataQualifiedGenericTypeReferenceExpression)source;
			if (sourceExpression._TypeArgumentsList != null) {
				_TypeArgumentsList = sourceExpression._TypeArgumentsList.DeepClone(options) as LiteTypeReferenceExpressionCollection;
				SetParent(_TypeArgumentsList);
			}
		}
		/// <summary>
		/// Checks the type arguments before handing the call to the qualified base, so an element
		/// found in the list is replaced there.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if (LiteElementHelper.Contains(_TypeArgumentsList, oldElement))
				LiteElementHelper.Replace(_TypeArgumentsList, oldElement, newElement);
			else base.ReplaceChild(oldElement, newElement);
		}
		/// <summary>
		/// The interface overload narrows the argument by cast; an argument that is not a
		/// LiteMetaDataTypeReferenceExpression becomes null and is dropped by the null check in the
		/// overload below.
		/// </summary>
		public override void AddTypeArgument(ITypeReferenceExpression argument) {
			AddTypeArgument(argument as LiteMetaDataTypeReferenceExpression);
		}
		public void AddTypeArgument(LiteMetaDataTypeReferenceExpression argument) {
			if (argument == null) return;
			LiteElementHelper.AddElement(this, TypeArgumentsList, argument);
		}
		public void RemoveTypeArgument(LiteMetaDataTypeReferenceExpression argument) {
			LiteElementHelper.RemoveElement(_TypeArgumentsList, argument);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteMetaDataQualifiedGenericTypeReferenceExpression result = new LiteMetaDataQualifiedGenericTypeReferenceExpression();
			result.CloneDataFrom(this, options);
			return result;
		}
		/// <summary>
		/// The list is passed by ref so that ReadElements can create or assign the field while
		/// reading.
		/// </summary>
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			ReadElements(ref _TypeArgumentsList, reader);
		}
		/// <summary>
		/// Uses the lazy TypeArgumentsList property, so a node with no arguments allocates and
		/// writes an empty collection. ReadData then always finds a list to read.
		/// </summary>
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			LiteElement.Write(writer, TypeArgumentsList);
		}
		/// <summary>
		/// Private lazy accessor used by the add and write paths; the first call creates the list.
		/// </summary>
		LiteTypeReferenceExpressionCollection TypeArgumentsList { get { if (_TypeArgumentsList == null) _TypeArgumentsList = new LiteTypeReferenceExpressionCollection(); return _TypeArgumentsList; } }
		/// <summary>
		/// The public read path returns a shared empty collection instead of allocating, so reading
		/// the arguments never changes the node.
		/// </summary>
		public override ITypeReferenceExpressionCollection TypeArguments { get { if (_TypeArgumentsList == null) return EmptyLiteElements.EmptyITypeReferenceExpressionCollection; return _TypeArgumentsList; } }
	}
	/// <summary>
	/// Simple (unqualified) named reference with type arguments; it stores its arguments the same
	/// way as the qualified generic reference.
	/// </summary>
	[Serializable]
	class LiteMetaDataSimpleGenericTypeReferenceExpression : LiteMetaDataSimpleTypeReferenceExpression {
		LiteTypeReferenceExpressionCollection _TypeArgumentsList;
		public LiteMetaDataSimpleGenericTypeReferenceExpression()
			: base() {
		}
		public LiteMetaDataSimpleGenericTypeReferenceExpression(string name)
			: base(name) {
		}
		/// <summary>
		/// Visits only the type arguments and does not call base.Accept.
		/// </summary>
		protected override void Accept(IElementVisitor visitor) {
			if (_TypeArgumentsList != null) {
				LiteModelUtils.VisitNodeList(_TypeArgumentsList, visitor);
			}
		}
		/// <summary>
		/// Yields the type arguments in list order, and nothing when the list was never created.
		/// </summary>
		protected override System.Collections.Generic.IEnumerable<IElement> GetAllChildren() {
			if (_TypeArgumentsList != null) {
				foreach (IElement element in _TypeArgumentsList) {
					yield return element;
				}
			}
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null) return;
			base.CloneDataFrom(source, options);
			if (!(source is LiteMetaDataSimpleGenericTypeReferenceExpression)) return;
			LiteMetaDataSimpleGenericTypeReferenceExpression sourceExpression = (LiteMetaDataSimpleGenericTypeReferenceExpression)source;
			if (sourceExpression._TypeArgumentsList != null) {
				_TypeArgumentsList = sourceExpression._TypeArgumentsList.DeepClone(options) as LiteTypeReferenceExpressionCollection;
				SetParent(_TypeArgumentsList);
			}
		}
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if (LiteElementHelper.Contains(_TypeArgumentsList, oldElement))
				LiteElementHelper.Replace(_TypeArgumentsList, oldElement, newElement);
			else base.ReplaceChild(oldElement, newElement);
		}
		public override void AddTypeArgument(ITypeReferenceExpression argument) {
			AddTypeArgument(argument as LiteMetaDataTypeReferenceExpression);
		}
		public void AddTypeArgument(LiteMetaDataTypeReferenceExpression argument) {
			if (argument == null) return;
			LiteElementHelper.AddElement(this, TypeArgumentsList, argument);
		}
		public void RemoveTypeArgument(LiteMetaDataTypeReferenceExpression argument) {
			LiteElementHelper.RemoveElement(_TypeArgumentsList, argument);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteMetaDataSimpleGenericTypeReferenceExpression result = new LiteMetaDataSimpleGenericTypeReferenceExpression();
			result.CloneDataFrom(this, options);
			return result;
		}
		/// <summary>
		/// Must read in the same order as WriteData below: the base class data first, then the
		/// argument list.
		/// </summary>
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			ReadElements(ref _TypeArgumentsList, reader);
		}
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			LiteElement.Write(writer, TypeArgumentsList);
		}
		LiteTypeReferenceExpressionCollection TypeArgumentsList { get { if (_TypeArgumentsList == null) _TypeArgumentsList = new LiteTypeReferenceExpressionCollection(); return _TypeArgumentsList; } }
		public override ITypeReferenceExpressionCollection TypeArguments { get { if (_TypeArgumentsList == null) return EmptyLiteElements.EmptyITypeReferenceExpressionCollection; return _TypeArgumentsList; } }
	}
}
