/*
 * Describes a type reference built on another type reference. It has a kind held in _Type, which
 * IsPointerType and IsReferenceType test, plus const, volatile and managed flags. The base type is
 * a required child: SetBaseType rejects null and links it back through SetParent. Visiting and
 * child enumeration take the base class first and then the base type. Cloning copies the base type
 * as a new subtree along with the kind and flags. Serialization writes the base type, a kind byte
 * and three flags in a fixed order that ReadData mirrors.
 */
using System;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	using System.IO;

	[Serializable()]
	internal class LitePointerTypeReferenceExpression : LiteTypeReferenceExpression {
		private LiteTypeReferenceExpression _BaseType;
		/// <summary>
		/// ReferenceType and TypeReferenceType both read and write this field.
		/// </summary>
		private TypeReferenceType _Type;
		private bool _IsConst;
		private bool _IsVolatile;
		private bool _IsManaged;

		public LitePointerTypeReferenceExpression()
			: base() {
		}
		public LitePointerTypeReferenceExpression(LiteTypeReferenceExpression baseType) {
			SetBaseType(baseType);
		}

		#region LiteElement overrides
		protected override void Accept(IElementVisitor visitor) {
			base.Accept(visitor);
			if (_BaseType != null)
				visitor.Visit(_BaseType);
		}
		private IEnumerable<IElement> GetBaseAllChildren() { return base.GetAllChildren(); }
		protected override IEnumerable<IElement> GetAllChildren() {
			foreach (IElement element in GetBaseAllChildren())
				yield return element;
			if (_BaseType != null) yield return _BaseType;
		}

		protected void SetBaseType(LiteTypeReferenceExpression baseType) {
			// Null throws ArgumentNullException; only the parameterless constructor leaves the
			// base type null.
			if (baseType == null) throw new ArgumentNullException("baseType");
			_BaseType = baseType;
			_BaseType.SetParent(this);
		}

		protected override void CloneDataFrom(DevExpress.SolriNex.StructuralParser.LiteElement source, ElementCloneOptions options) {
			if (source == null) return;
			base.CloneDataFrom(source, options);
			if (!(source is LitePointerTypeReferenceExpression)) return;
			LitePointerTypeReferenceExpression src = (LitePointerTypeReferenceExpression)source;

			if (src._BaseType != null)
				SetBaseType(src._BaseType.Clone(options) as LiteTypeReferenceExpression);
			this.ReferenceType = src.ReferenceType;
			this.IsConst = src.IsConst;
			this.IsVolatile = src.IsVolatile;
			this.IsManaged = src.IsManaged;
		}
		#endregion

		public override IElement Resolve(ISourceTreeResolver resolver) {
			if (resolver == null) return null;
			return resolver.Resolve(this);
		}
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
			if (ReferenceEquals(_BaseType, oldElement)) {
				// A newElement that isn't a LiteTypeReferenceExpression becomes null through the
				// as cast, and SetBaseType then throws.
				SetBaseType(newElement as LiteTypeReferenceExpression);
				return;
			}
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LitePointerTypeReferenceExpression clone = new LitePointerTypeReferenceExpression();
			clone.CloneDataFrom(this, options);
			return clone;
		}

		public override void AddTypeArgument(ITypeReferenceExpression argument) {
			return;
		}
		public override ITypeReferenceExpression BaseType { get { return _BaseType; } }

		public TypeReferenceType ReferenceType {
			get { return _Type; }
			set { _Type = value; }
		}
		public override TypeReferenceType TypeReferenceType {
			get { return this.ReferenceType; }
			set { this.ReferenceType = value; }
		}
		/// <summary>
		/// For example, a _Type of Reference makes IsReferenceType true and IsPointerType false;
		/// any other kind besides Pointer makes both false.
		/// </summary>
		public override bool IsPointerType { get { return _Type == TypeReferenceType.Pointer; } }
		public override bool IsConst {
			get { return _IsConst; }
			set { _IsConst = value; }
		}
		public override bool IsVolatile {
			get { return _IsVolatile; }
			set { _IsVolatile = value; }
		}
		public override bool IsReferenceType { get { return _Type == TypeReferenceType.Reference; } }
		public override bool IsManaged {
			get { return _IsManaged; }
			set { _IsManaged = value; }
		}
		#region Serialization
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
			Write(writer, _BaseType);
			writer.Write((byte)_Type);
			writer.Write(_IsConst);
			// The flags go out as const, managed, volatile, which is not their declaration order.
			// ReadData reads them in the same sequence.
			writer.Write(_IsManaged);
			writer.Write(_IsVolatile);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
			// A null result reaches SetBaseType, which throws. The direct cast throws if the
			// element read isn't a LiteTypeReferenceExpression.
			SetBaseType((LiteTypeReferenceExpression)Read(reader, FirstSourceFile));
			_Type = (TypeReferenceType)reader.ReadByte();
			_IsConst = reader.ReadBoolean();
			_IsManaged = reader.ReadBoolean();
			_IsVolatile = reader.ReadBoolean();
		}
		#endregion
	}
}
