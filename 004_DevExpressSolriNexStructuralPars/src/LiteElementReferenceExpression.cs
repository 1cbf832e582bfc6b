/*
 * Holds a reference to an element by name together with a modified flag, and hands name resolution
 * to a resolver. The name lives in its own field and the flag in a bit of the shared _Flags word.
 * The qualifier, the type arguments and their serialization come from the base classes. Clone and
 * CloneDataFrom copy the name and flag on top of what the base copies.
 */
namespace DevExpress.SolriNex.StructuralParser {
	using System;
	using System.IO;
	using System.ComponentModel;
	using DevExpress.SolriNex.StructuralParser.CodeAnalysis;

	[Serializable]
	internal class LiteElementReferenceExpression : LiteReferenceExpression, IElementReferenceExpression {
		private string _Name;
		public LiteElementReferenceExpression() { }

		public LiteElementReferenceExpression(string name) : this(name, false) { }

		/// <summary>
		/// isModified is stored through IsModified, so it sets bit 3 of _Flags rather than a field.
		/// </summary>
		public LiteElementReferenceExpression(string name, bool isModified) {
			_Name = name;
			IsModified = isModified;
		}

		#region SolriNex interface implementation
		protected override void Accept(IElementVisitor visitor) {
			base.Accept(visitor);
		}

		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null)
				return;
			base.CloneDataFrom(source, options);

			LiteElementReferenceExpression sourceExpression = source as LiteElementReferenceExpression;
			// The name and flag are copied only when the source is of this class or derived from
			// it; for other sources only the base data is taken.
			if (sourceExpression == null)
				return;
			_Name = sourceExpression._Name;
			IsModified = sourceExpression.IsModified;
		}

		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			// we don't need to replace any child here
		}
		#endregion

		#region IElement interface
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteElementReferenceExpression element = new LiteElementReferenceExpression();
			element.CloneDataFrom(this, options);
			return element;
		}
		#endregion

		public override IElement Resolve(ISourceTreeResolver resolver) {
			if (resolver == null)
				return null;
			// The cast picks the resolver overload for element references; a null resolver gives
			// null.
			return resolver.Resolve((IElementReferenceExpression)this);
		}

		#region LiteExpression members

		// for serialization support (C)

		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
		}

		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
		}
		#endregion

		public override LanguageElementType ElementType { get { return LanguageElementType.ElementReferenceExpression; } }
		public override int ImageIndex { get { return 96; } }

		#region IElementReferenceExpression members

		public override string Name {
			get { return _Name; }
			set { _Name = value; }
		}

		public bool IsModified {
			get {
				// This is bit 3 of _Flags; IsMulOperator in the base uses bit 4 of the same word,
				// so the two flags sit side by side.
				return LiteElementHelper.BitIsSet(_Flags, 3);
			}
			set {
				LiteElementHelper.ChangeBit(ref _Flags, 3, value);
			}
		}
		#endregion

	}
}
