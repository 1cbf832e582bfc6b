/*
 * Type reference that carries a plain name and no type arguments. AddTypeArgument discards its
 * input, so the base AddTypeArguments adds nothing here, and the name is the only data this class
 * copies on clone.
 */
namespace DevExpress.SolriNex.StructuralParser {
	using System;
	using System.ComponentModel;
	using System.IO;

	[Serializable]
	internal class LiteSimpleTypeReferenceExpression : LiteTypeReferenceExpression {
		private string _Name;

		public LiteSimpleTypeReferenceExpression() { }

		public LiteSimpleTypeReferenceExpression(string name) {
			_Name = name;
		}

		#region SolriNex interface implementation

		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null)
				return;
			base.CloneDataFrom(source, options);

			LiteSimpleTypeReferenceExpression sourceExpression = source as LiteSimpleTypeReferenceExpression;
			if (sourceExpression == null)
				return;
			_Name = sourceExpression._Name;
		}

		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			// we don't need to replace any child
		}

	   #endregion

		public override IElement Resolve(ISourceTreeResolver resolver) {
			if (resolver == null)
				return null;
			// The cast selects the resolver overload for type references; a null resolver gives
			// null.
			return resolver.Resolve((ITypeReferenceExpression)this);
		}

		#region IElement interface
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			// Always builds this exact class, so subclasses that must keep their kind, such as the
			// dynamic reference, override Clone themselves.
			LiteSimpleTypeReferenceExpression element = new LiteSimpleTypeReferenceExpression();
			element.CloneDataFrom(this, options);
			return element;
		}

		public override void AddTypeArgument(ITypeReferenceExpression argument) {
			// nothing to do here.
		}
		#endregion

		#region ISerializable Members

		public override void WriteData(BinaryWriter writer) {
			// Adds nothing to the stream beyond the base data.
			base.WriteData(writer);
		}

		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
		}

		#endregion

		#region ITypeReferenceExpression Members

		public override string Name { 
			get { return _Name; }
			set { _Name = value; }
		}

		#endregion
	}
}
