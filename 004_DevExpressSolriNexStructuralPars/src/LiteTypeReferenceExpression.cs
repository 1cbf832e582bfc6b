/*
 * Base for type references. It keeps a name qualifier, a type arity and two flag bits, nullable
 * and unbound, and supplies defaults for every other type property, most of them false, zero, null
 * or empty until a subclass overrides them. Is resolves this reference to a type element and asks
 * that element, while identity, element-type and type-parameter checks go to shared helpers. The
 * qualifier is visited, listed, cloned and serialized, with the arity written after it.
 */
namespace DevExpress.SolriNex.StructuralParser {
	using System;
	using System.Collections.Generic;
	using System.ComponentModel;
	using System.IO;
	using DevExpress.SolriNex.StructuralParser.CodeAnalysis;

	[Serializable]
	internal abstract class LiteTypeReferenceExpression : LiteExpression, ITypeReferenceExpression, ITypeReferenceExpressionModifier {
		/// <summary>
		/// Stored on its own and copied by SetTypeProperties; it is not tied to any argument count.
		/// </summary>
		private int _TypeArity;
		private LiteExpression _NameQualifier;

		/// <summary>
		/// Each subclass decides what to do with an argument; AddTypeArguments feeds this method
		/// one item at a time.
		/// </summary>
		public abstract void AddTypeArgument(ITypeReferenceExpression argument);

		public LiteTypeReferenceExpression() { }

		#region SolriNex interface implementation

		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null)
				return;
			base.CloneDataFrom(source, options);

			LiteTypeReferenceExpression sourceExpression = source as LiteTypeReferenceExpression;
			if (sourceExpression == null)
				return;
			// Properties are copied before the qualifier is cloned and reparented to this element.
			SetTypeProperties(sourceExpression);
			if (sourceExpression._NameQualifier != null)
				SetNameQualifier(sourceExpression._NameQualifier.Clone(options) as LiteExpression);
		}

		protected override void Accept(IElementVisitor visitor) {
			if (_NameQualifier != null)
				visitor.Visit(_NameQualifier);
		}

		protected override IEnumerable<IElement> GetAllChildren() {
			if (_NameQualifier != null)
				yield return _NameQualifier;
		}

		#endregion

		protected void SetNameQualifier(LiteExpression expression) {
			_NameQualifier = expression;
			if (_NameQualifier == null)
				return;
			_NameQualifier.SetParent(this);
		}

		/// <summary>
		/// Copies type properties from another reference, and null is ignored. The setters for
		/// TypeReferenceType, IsConst, IsVolatile and IsManaged are empty here, so only subclasses
		/// that store them keep those values. The type must also be an IGenericExpression, or the
		/// cast for TypeArity throws.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void SetTypeProperties(ITypeReferenceExpression type) {
			if (type == null)
				return;
			TypeReferenceType = type.TypeReferenceType;
			IsConst = type.IsConst;
			IsVolatile = type.IsVolatile;
			IsManaged = type.IsManaged;
			IsUnbound = type.IsUnbound;
			IsNullable = type.IsNullable;
			TypeArity = ((IGenericExpression)type).TypeArity;
		}

		#region ITypeReferenceExpression members

		public bool IsIdenticalTo(ITypeReferenceExpression typeRef) {
			// Compares through the shared resolver from ParserServices, not one passed by the
			// caller.
			return TypeComparer.TypesAreEqual(ParserServices.SourceTreeResolver, this, typeRef);
		}

		public ITypeReferenceExpression GetElementType() {
			return SourceModelUtils.GetInnerType(this);
		}

		public bool UsesTypeParameters(IGenericElement generic) {
			return ArgumentsHelper.UsesTypeParameters(this, generic);
		}

		public bool IsTypeParameter(IGenericElement generic) {
			return ArgumentsHelper.IsTypeParameter(this, generic);
		}

		public ITypeReferenceExpression CreateArrayReference(int rank) {
			// rank is narrowed to ushort, so callers must keep it between 0 and 65535.
			return new LiteArrayTypeReferenceExpression(this, (ushort)rank);
		}

		public virtual void AddTypeArguments(ITypeReferenceExpressionCollection arguments) {
			// Null is ignored; each item goes through AddTypeArgument in index order.
			if (arguments == null)
				return;
			int count = arguments.Count;
			for (int i = 0; i < count; i++)
				AddTypeArgument(arguments[i]);
		}

		#endregion

		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);

			Write(writer, _NameQualifier);
			// The arity follows the qualifier; ReadData reads in the same order after the base
			// data.
			writer.Write(_TypeArity);
		}

		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);

			SetNameQualifier((LiteExpression)Read(reader, FirstSourceFile));
			_TypeArity = reader.ReadInt32();
		}

		#region LiteExpression members

		public override bool Is(string fullTypeName) {
			// A new resolver is created for each call.
			SourceTreeResolver resolver = new SourceTreeResolver();
			return Is(resolver, fullTypeName);
		}

		public override bool Is(ITypeElement type) {
			if (type == null)
				return false;
			// This overload and the Type overload both reduce to the string overload, using the
			// type's full name.
			return Is(type.FullName);
		}

		public override bool Is(Type type) {
			if (type == null)
				return false;
			return Is(type.FullName);
		}

		public override bool Is(ISourceTreeResolver resolver, string fullTypeName) {
			if (resolver == null)
				return false;
			// If this reference cannot be resolved to a type element, the answer is false rather
			// than an error.
			ITypeElement typeElement = resolver.ResolveType(this) as ITypeElement;
			if (typeElement == null)
				return false;
			return typeElement.Is(resolver, fullTypeName);
		}
		#endregion

		public override LanguageElementType ElementType { get { return LanguageElementType.TypeReferenceExpression; } }
		public override int ImageIndex { get { return 94; } }

		#region ITypeReferenceExpression properties

		public virtual bool IsNullable {
			// This is bit 5 of _Flags; IsUnbound uses bit 6.
			get { return LiteElementHelper.BitIsSet(_Flags, 5); }
			set { LiteElementHelper.ChangeBit(ref _Flags, 5, value); }
		}
		public virtual bool IsDynamic { get { return false; } }

		public virtual bool IsGeneric {
			// TypeArguments is always empty in this class, so only a subclass that overrides it
			// can report true.
			get { return TypeArguments != null && TypeArguments.Count > 0; }
		}
		public virtual IExpression Source { get { return BaseType; } }
		public virtual ITypeReferenceExpression BaseType { get { return null; } }
		public virtual int Rank { get { return 0; } }
		public virtual IExpressionCollection ArrayBounds { get { return EmptyLiteElements.EmptyIExpressionCollection; } }
		public virtual bool IsArrayType { get { return false; } }
		public virtual bool IsPointerType { get { return false; } }
		public virtual bool IsConst { get { return false; } set { } }
		public virtual bool IsUnbound {
			get { return LiteElementHelper.BitIsSet(_Flags, 6); }
			set { LiteElementHelper.ChangeBit(ref _Flags, 6, value); }
		}
		public virtual bool IsReferenceType { get { return false; } }
		public virtual bool IsManaged { get { return false; } set { } }
		public virtual bool IsVolatile { get { return false; } set { } }
		public virtual TypeReferenceType TypeReferenceType { get { return TypeReferenceType.None; } set {  } }
		/// <summary>
		/// True only when a subclass returns a TypeReferenceType other than None, since the base
		/// property always returns None.
		/// </summary>
		public bool HasElementType { get { return TypeReferenceType != TypeReferenceType.None; } }
		public virtual ITypeReferenceExpressionCollection TypeArguments {
			get { return EmptyLiteElements.EmptyITypeReferenceExpressionCollection; }
		}
		public int TypeArity {
			get { return _TypeArity; }
			set { _TypeArity = value; }
		}

		#endregion

		#region IWithSource, IReferenceExpression properties

		public IExpression NameQualifier {
			get { return _NameQualifier; }
			set { SetNameQualifier(value as LiteExpression); }
		}

		public virtual string FullSignature {
			get {
				string signature = GetSignaturePart();
				if (Source == null)
					return signature;
				string sourceSignature = string.Empty;
				// Only a reference expression gives a prefix. An empty own part returns the prefix
				// alone; otherwise the two are joined, so a prefix "a.b" and a part "c" give
				// "a.b.c".
				if (Source != null && Source is IReferenceExpression)
					sourceSignature = ((IReferenceExpression)Source).FullSignature;
				if (sourceSignature == null || sourceSignature.Length == 0)
					return signature;
				if (signature == null || signature.Length == 0)
					return sourceSignature;
				return string.Format("{0}.{1}", sourceSignature, signature);
			}
		}

		#endregion

		public virtual ITypeReferenceExpression CreateResolvePoint() {
			// Returns a new wrapper around this reference on each call.
			return new LiteTypeReferenceExpressionWrapper(this);
		}

		public bool IsMulOperator {
			get {
				return false;        // we don't need additional info here!
			}
		}
	}
}
