/*
 * Models a constructor in the lightweight structural tree as a method element that can own one
 * optional initializer element. Every way of assigning the initializer goes through
 * SetInitializer, so its parent link points back to this constructor: the constructor, the
 * Initializer property, cloning and binary reading. Visiting and descendant enumeration yield the
 * inherited method content first and the initializer last. The binary form appends the initializer
 * after the base method data.
 */
using System.ComponentModel;
using System.Collections.Generic;
using DevExpress.SolriNex.Common;
using System;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	class LiteConstructorElement : LiteMethodElement, IMethodElement {

		LiteConstructorInitializerElement _Initializer;

		public LiteConstructorElement() {
		}
		public LiteConstructorElement(string name)
			: base(name) {
		}
		public LiteConstructorElement(string name, LiteConstructorInitializerElement initializer)
			: this(name) {
			SetInitializer(initializer);
		}

		/// <summary>
		/// Null clears the initializer, and a non-null initializer is re-parented to this
		/// constructor.
		/// </summary>
		protected void SetInitializer(LiteConstructorInitializerElement initializer) {
			_Initializer = initializer;
			if(_Initializer != null)
				_Initializer.SetParent(this);
		}

		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			// A source of another element type contributes only the inherited method data; the
			// initializer is copied through its own Clone rather than assigned directly.
			if(source is LiteConstructorElement) {
				LiteConstructorElement sourceElement = (LiteConstructorElement)source;
				if(sourceElement._Initializer != null)
					SetInitializer(sourceElement._Initializer.Clone(options) as LiteConstructorInitializerElement);
			}
		}
		protected override void Accept(IElementVisitor visitor) {
			base.Accept(visitor);
			if(_Initializer != null)
				visitor.Visit(_Initializer);
		}

		/// <summary>
		/// Keeps the base call out of the iterator below, because referring to base inside an
		/// iterator body produces unverifiable code.
		/// </summary>
		private IEnumerable<IElement> GetBaseDescendantChildrenOverride() {
			return base.GetDescendantChildrenOverride();
		}

		protected override IEnumerable<IElement> GetDescendantChildrenOverride() {
			foreach(IElement element in GetBaseDescendantChildrenOverride())
				yield return element;
			if(_Initializer != null)
				yield return _Initializer;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteConstructorElement result = new LiteConstructorElement();
			result.CloneDataFrom(this, options);
			return result;
		}
		public override void ReadData(System.IO.BinaryReader reader) {
			base.ReadData(reader);
			// Must mirror WriteData: the initializer is read directly after the base data, using
			// the first file as context.
			SetInitializer((LiteConstructorInitializerElement)LiteElement.Read(reader, FirstFile as SourceFile));
		}
		public override void WriteData(System.IO.BinaryWriter writer) {
			base.WriteData(writer);
			LiteElement.Write(writer, _Initializer);
		}

		public override bool IsConstructor { get { return true; } }
		public override MethodTypeEnum MethodType { get { return MethodTypeEnum.Constructor; } }
		public IConstructorInitializerElement Initializer {
			get { return _Initializer; }
			// A value that is not this concrete initializer type becomes null and clears the
			// initializer.
			set { SetInitializer(value as LiteConstructorInitializerElement); }
		}
	}
}
