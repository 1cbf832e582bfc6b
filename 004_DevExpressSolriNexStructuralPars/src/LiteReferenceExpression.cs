/*
 * Adds an optional name qualifier and a multiplication-operator flag to generic expressions, and
 * builds a dotted full signature. The qualifier is always set through SetNameQualifier, which also
 * makes this element its parent. It is visited, listed as a child, cloned and serialized after the
 * base type-argument data. FullSignature joins the signature of Source with this element's own
 * part; Source is null here, so subclasses that override it decide whether any prefix appears.
 */
using DevExpress.SolriNex.StructuralParser.CodeAnalysis.Comparers;
namespace DevExpress.SolriNex.StructuralParser {
	using System;
	using System.IO;
	using System.Collections;
	using System.Collections.Generic;
	using DevExpress.SolriNex.StructuralParser.CodeAnalysis;
	using DevExpress.SolriNex.StructuralParser.BlockParsers;
	using DevExpress.SolriNex.StructuralParser.SourceNodes;

	[Serializable]
	internal abstract class LiteReferenceExpression : LiteGenericExpression, IReferenceExpression {
		private LiteExpression _NameQualifier;

		#region SolriNex interface implementation

		protected override void Accept(IElementVisitor visitor) {
			base.Accept(visitor);
			if (_NameQualifier != null)
				visitor.Visit(_NameQualifier);
		}

		private IEnumerable<IElement> GetBaseAllChildren() {
			return base.GetAllChildren();
		}

		protected override IEnumerable<IElement> GetAllChildren() {
			// Base children, the type arguments, come first and the qualifier comes last.
			foreach (IElement child in GetBaseAllChildren())
				yield return child;
			if (_NameQualifier != null)
				yield return _NameQualifier;
		}

		protected void SetNameQualifier(LiteExpression expression) {
			_NameQualifier = expression;
			// A null qualifier leaves the field null; a non-null one is reparented to this
			// element.
			if (_NameQualifier == null)
				return;
			_NameQualifier.SetParent(this);
		}

		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
			
			LiteReferenceExpression sourceExpression = source as LiteReferenceExpression;
			if (sourceExpression == null)
				return;
			IsMulOperator = sourceExpression.IsMulOperator;
			if (sourceExpression._NameQualifier != null)
				SetNameQualifier(sourceExpression._NameQualifier.Clone(options) as LiteExpression);
		}

		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			// The qualifier is replaced here; other children, such as type arguments, are
			// passed on to the base class.
			if (_NameQualifier == oldElement)
				SetNameQualifier(newElement as LiteExpression);
			else
				base.ReplaceChild(oldElement, newElement);
		}
		#endregion

		// for serialization support (C)
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);

			Write(writer, _NameQualifier);
		}

		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);

			// The qualifier is read after the base data, mirroring the order used by WriteData.
			SetNameQualifier((LiteExpression)Read(reader, FirstSourceFile));
		}

		#region IReferenceExpression members
		public virtual IExpression Source { get { return null; } }

		public IExpression NameQualifier {
			get { return _NameQualifier; }
			// A value that is not a LiteExpression becomes null through the as cast, which clears
			// the qualifier.
			set { SetNameQualifier(value as LiteExpression); }
		}

		public string QuaifiedName { get { return FullSignature; } }

		public bool IsMulOperator {
			get {
				return LiteElementHelper.BitIsSet(_Flags, 4);
			}
			set {
				LiteElementHelper.ChangeBit(ref _Flags, 4, value);
			}
		}

		public virtual string FullSignature {
			get {
				string signature = GetSignaturePart();
				if (Source == null)
					return signature;
				string sourceSignature = string.Empty;
				if (Source != null) {
					// Only reference, base and this expressions give a prefix; any other Source
					// kind, or an empty prefix, leaves the signature alone. For example, a Source
					// signature "a.b" and an own part "c" give "a.b.c".
					if (Source is IReferenceExpression)
						sourceSignature = ((IReferenceExpression)Source).FullSignature;
					else if (Source is IBaseReferenceExpression || Source is IThisReferenceExpression)
						sourceSignature = Source.Name;
				}
				if (string.IsNullOrEmpty(sourceSignature))
					return signature;
				return string.Format("{0}.{1}", sourceSignature, signature);
			}
		}
		#endregion
	}
}
