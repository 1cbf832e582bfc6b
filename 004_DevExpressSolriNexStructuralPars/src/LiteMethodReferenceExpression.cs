/*
 * Represents a reference to a method by name on an optional source expression. The source is a
 * child node: SetSource links it back through SetParent. Visiting, child enumeration, replacement,
 * cloning and serialization all treat it as the one child this class adds, placed before whatever
 * the base class contributes.
 */
using System;
using System.Collections.Generic;
namespace DevExpress.SolriNex.StructuralParser {
	using System.IO;

	[Serializable()]
	internal class LiteMethodReferenceExpression : LiteReferenceExpression, IMethodReferenceExpression {
		/// <summary>
		/// May be null; SetSource, Accept and GetAllChildren all allow for that.
		/// </summary>
		private LiteExpression _Source;
		private string _Name;
		public LiteMethodReferenceExpression()
			: base() {
		}
		public LiteMethodReferenceExpression(LiteExpression source, string name)
			: base() {
			_Name = name;
			SetSource(source);
		}

		/// <summary>
		/// The field is stored before the null check, so passing null clears the source and sets no
		/// parent.
		/// </summary>
		protected void SetSource(LiteExpression source) {
			_Source = source;
			if (_Source == null) return;
			_Source.SetParent(this);
		}

		#region LiteElement overrides
		protected override void CloneDataFrom(DevExpress.SolriNex.StructuralParser.LiteElement source, ElementCloneOptions options) {
			if (source == null) return;
			base.CloneDataFrom(source, options);
			if (!(source is LiteMethodReferenceExpression)) return;
			LiteMethodReferenceExpression src = (LiteMethodReferenceExpression)source;
			_Name = src._Name;
			// The source is cloned rather than shared, so the copy owns its own subtree, parented
			// to the copy.
			if (src._Source != null)
				SetSource(src._Source.Clone(options) as LiteExpression);
		}
		protected override void Accept(IElementVisitor visitor) {
			if (_Source != null)
				visitor.Visit(_Source);
			base.Accept(visitor);
		}
		private IEnumerable<IElement> GetBaseAllChildren() { return base.GetAllChildren(); }
		/// <summary>
		/// Yields the source first, then the base children, matching the order in which Accept
		/// visits them.
		/// </summary>
		protected override IEnumerable<IElement> GetAllChildren() {
			if (_Source != null) yield return _Source;
			foreach (IElement element in GetBaseAllChildren())
				yield return element;
		}
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			// Only the source can be replaced, and any other oldElement is ignored. A newElement
			// that isn't a LiteExpression clears the source.
			if (ReferenceEquals(oldElement, _Source))
				SetSource(newElement as LiteExpression);
		}

		public override LanguageElementType ElementType {
			get { return LanguageElementType.MethodReferenceExpression; }
		}
		public override int ImageIndex {
			get { return 95; }
		}
		#endregion

		public override string Name {
			get { return _Name; }
			set { _Name = value; }
		}

		public override IExpression Source { get { return _Source; } }
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteMethodReferenceExpression clone = new LiteMethodReferenceExpression();
			clone.CloneDataFrom(this, options);
			return clone;
		}
		public override IElement Resolve(ISourceTreeResolver resolver) {
			if (resolver == null) return null;
			return resolver.Resolve(this);
		}
		#region Serialization
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			Write(writer, _Source);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			SetSource(Read(reader, FirstSourceFile) as LiteExpression);
		}
		#endregion
	}
}
