/*
 * Represents a named element reference of the aggregate kind. It adds no state of its own, reuses
 * the name and modified flag of its base, and differs only in the element type it reports.
 */
namespace DevExpress.SolriNex.StructuralParser {
	using System;
	using System.ComponentModel;

	[Serializable]
	internal class LiteAggregateElementReferenceExpression : LiteElementReferenceExpression {
		public LiteAggregateElementReferenceExpression() { }

		public LiteAggregateElementReferenceExpression(string name) : this(name, false) { }

		public LiteAggregateElementReferenceExpression(string name, bool isModified)
			: base(name, isModified) {
		}

		#region IElement interface
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			// Cloning starts from an empty instance of this exact class, so the copy still reports
			// the aggregate element type; CloneDataFrom then fills in the inherited data.
			LiteAggregateElementReferenceExpression element = new LiteAggregateElementReferenceExpression();
			element.CloneDataFrom(this, options);
			return element;
		}
		#endregion

		#region LiteExpression members

		// for serialization support (C)

		public override void WriteData(System.IO.BinaryWriter writer) {
			base.WriteData(writer);
		}

		public override void ReadData(System.IO.BinaryReader reader) {
			base.ReadData(reader);
		}
		#endregion

		public override LanguageElementType ElementType { get { return LanguageElementType.AggregateElementReferenceExpression; } }
	}
}
