/*
 * Models an object creation expression built from three optional child parts: the created type, an
 * object initializer and an argument list. The setters store each part and link it back to this
 * node through SetParent, and the argument list is created lazily on the first AddArgument. Accept
 * and GetAllChildren walk the parts in the order type, initializer, arguments. Serialization
 * writes them as arguments, initializer, type, and ReadData must read them back in that same
 * order.
 */
using System;
using System.Collections.Generic;
namespace DevExpress.SolriNex.StructuralParser {
	using System.IO;

	[Serializable()]
	internal class LiteObjectCreationExpression : LiteExpression, IObjectCreationExpression {
		/// <summary>
		/// Stays null until an argument is added. Arguments hides that behind a shared empty
		/// collection, while IWithArguments.Args returns the null as it is.
		/// </summary>
		private LiteExpressionCollection _ArgumentsList;

		private LiteTypeReferenceExpression _ObjectType;
		private LiteObjectInitializerExpression _ObjectInitializer;

		public LiteObjectCreationExpression()
			: base() {
		}
		public LiteObjectCreationExpression(LiteTypeReferenceExpression objectType) {
			SetObjectType(objectType);
		}

		#region LiteElement overrides
		protected override void Accept(IElementVisitor visitor) {
			if (_ObjectType != null)
				visitor.Visit(_ObjectType);
			if (_ObjectInitializer != null)
				visitor.Visit(_ObjectInitializer);
			if (_ArgumentsList != null)
				LiteModelUtils.VisitNodeList(_ArgumentsList, visitor);
		}

		protected override IEnumerable<IElement> GetAllChildren() {
			if (_ObjectType != null) yield return _ObjectType;
			if (_ObjectInitializer != null) yield return _ObjectInitializer;
			if (_ArgumentsList != null)
				foreach (IElement element in _ArgumentsList)
					yield return element;
		}

		protected void SetObjectType(LiteTypeReferenceExpression objectType) {
			_ObjectType = objectType;
			if (_ObjectType == null) return;
			_ObjectType.SetParent(this);
		}

		/// <summary>
		/// Public, unlike SetObjectType, so the initializer can be attached after construction.
		/// Passing null clears the field and sets no parent.
		/// </summary>
		public void SetObjectInitializer(LiteObjectInitializerExpression objectInitializer) {
			_ObjectInitializer = objectInitializer;
			if (_ObjectInitializer == null) return;
			_ObjectInitializer.SetParent(this);
		}
		protected override void CloneDataFrom(DevExpress.SolriNex.StructuralParser.LiteElement source, ElementCloneOptions options) {
			if (source == null) return;
			base.CloneDataFrom(source, options);
			if (!(source is LiteObjectCreationExpression)) return;
			LiteObjectCreationExpression src = (LiteObjectCreationExpression)source;

			// Each part is cloned with the same options rather than shared with the source.
			if (src._ObjectType != null)
				SetObjectType(src._ObjectType.Clone(options) as LiteTypeReferenceExpression);
			if (src._ObjectInitializer != null)
				SetObjectInitializer(src._ObjectInitializer.Clone(options) as LiteObjectInitializerExpression);
			if (src._ArgumentsList != null) {
				_ArgumentsList = src._ArgumentsList.DeepClone(options) as LiteExpressionCollection;
				SetParent(_ArgumentsList);
			}
		}
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			// The type is checked first and returns early; otherwise the argument list is searched
			// for oldElement.
			if (ReferenceEquals(_ObjectType, oldElement)) {
				SetObjectType(newElement as LiteTypeReferenceExpression);
				return;
			} else if (LiteElementHelper.Contains(_ArgumentsList, oldElement))
				LiteElementHelper.Replace(_ArgumentsList, oldElement, newElement);
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ObjectCreationExpression; }
		}
		public override int ImageIndex {
			get { return 91; }
		}
		#endregion

		public override IElement Resolve(ISourceTreeResolver resolver) {
			if (resolver == null) return null;
			return resolver.Resolve(this);
		}
		public void AddArgument(LiteExpression argument) {
			// Null arguments are dropped. Reading ArgumentsList creates the collection on first
			// use.
			if (argument == null) return;
			LiteElementHelper.AddElement((LiteElement)this, this.ArgumentsList, argument);
		}
		public void RemoveArgument(LiteExpression argument) {
			LiteElementHelper.RemoveElement(_ArgumentsList, argument);
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteObjectCreationExpression clone = new LiteObjectCreationExpression();
			clone.CloneDataFrom(this, options);
			return clone;
		}

		#region Serialization
		public override void WriteData(BinaryWriter writer) {
			// The order here is arguments, initializer, type. ReadData below reads in the same
			// order, and changing one without the other misaligns the stream.
			base.WriteData(writer);
			Write(writer, _ArgumentsList);
			Write(writer, _ObjectInitializer);
			Write(writer, _ObjectType);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			// ReadElements takes the field by ref so that it can assign the argument collection
			// directly.
			ReadElements(ref _ArgumentsList, reader, FirstSourceFile);
			SetObjectInitializer(Read(reader, FirstSourceFile) as LiteObjectInitializerExpression);
			SetObjectType(Read(reader, FirstSourceFile) as LiteTypeReferenceExpression);
		}
		#endregion
		/// <summary>
		/// Lazily creates the collection. Only AddArgument uses it, so reading Arguments never
		/// allocates.
		/// </summary>
		private LiteExpressionCollection ArgumentsList {
			get {
				if (_ArgumentsList == null) _ArgumentsList = new LiteExpressionCollection();
				return _ArgumentsList;
			}
		}

		public IExpressionCollection Arguments { get { return _ArgumentsList ?? EmptyLiteElements.EmptyIExpressionCollection; } }
		public ITypeReferenceExpression ObjectType { get { return _ObjectType; } }
		public IObjectInitializerExpression ObjectInitializer { get { return _ObjectInitializer; } }

		IExpressionCollection IWithArguments.Args { get { return _ArgumentsList; } }
	}
}
