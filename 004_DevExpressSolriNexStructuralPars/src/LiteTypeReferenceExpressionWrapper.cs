/*
 * Wraps another element, the resolve point, and forwards every query about it to that element when
 * it is an ITypeReferenceExpression. The forwarded queries cover name, ranges, array shape, flags,
 * type arguments, visiting and child enumeration. With no usable resolve point, these answer with
 * an empty string, false, 0, null, an empty range collection or TypeReferenceType.Unknown. Resolve
 * stores the resolver's answer in ResolvedType and returns that stored value on later calls once
 * it is non-null. WriteData and ReadData handle the resolve point after the base data.
 */
namespace DevExpress.SolriNex.StructuralParser
{
	using System;
	using System.ComponentModel;
	using System.Collections.Generic;
	using System.IO;

	[Serializable]
	class LiteTypeReferenceExpressionWrapper : LiteTypeReferenceExpression, IHasResolvePoint
	{
		/// <summary>
		/// The wrapped element. Neither the constructor nor the setter makes this wrapper its
		/// parent, so its own parent link is left as it was.
		/// </summary>
		IElement _ResolvePoint;
		/// <summary>
		/// Filled by Resolve or by the ResolvedType setter. CloneDataFrom does not copy it and
		/// WriteData does not write it, so a clone or a read instance resolves again.
		/// </summary>
		IElement _ResolvedType;
		public LiteTypeReferenceExpressionWrapper()
			: base()
		{
		}
		/// <summary>
		/// Stores the given reference itself as the resolve point, so the wrapper and its caller
		/// share one object.
		/// </summary>
		public LiteTypeReferenceExpressionWrapper(ITypeReferenceExpression typeReference)
			: base()
		{
			this.ResolvePoint = typeReference;
		}
		/// <summary>
		/// Returns null both when there is no resolve point and when the resolve point is not an
		/// ITypeReferenceExpression; every forwarding member below depends on this.
		/// </summary>
		private ITypeReferenceExpression GetTypeReference()
		{
			return this.ResolvePoint as ITypeReferenceExpression;
		}

        public override void WriteData(BinaryWriter writer)
        {
            base.WriteData(writer);
            LiteElement.Write(writer, this._ResolvePoint as LiteElement);
        }

        public override void ReadData(BinaryReader reader)
        {
            base.ReadData(reader);
            // Reads the resolve point using this element's first file as the source file, after
            // the base data, matching the order WriteData uses.
            this._ResolvePoint = LiteElement.Read(reader, this.FirstFile as SourceFile) as LiteElement;
        }

		#region IHasResolvePoint Members
		private ITypeReferenceExpression SourceType
		{
			get { return GetTypeReference(); }
		}
		IElement IHasResolvePoint.ResolvePoint
		{
			get
			{
				return this.ResolvePoint;
			}
			set
			{
				this.ResolvePoint = value;
			}
		}
		#endregion
		#region ITypeReferenceExpressionModifier Members
		/// <summary>
		/// Hands the visitor to the wrapped reference's own Accept; the wrapper adds no visit of
		/// itself.
		/// </summary>
		protected override void Accept(IElementVisitor visitor) {
			ITypeReferenceExpression typeReference = GetTypeReference();
			if (typeReference != null)
				typeReference.Accept(visitor);
		}
		protected override IEnumerable<IElement> GetAllChildren() {
		    ITypeReferenceExpression typeRef = GetTypeReference();
			if (typeRef != null)
				yield return typeRef;
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
			if (!(source is LiteTypeReferenceExpressionWrapper))
				return;
			LiteTypeReferenceExpressionWrapper _source = (LiteTypeReferenceExpressionWrapper)source;
			// Copies the source's resolve point with the parameterless Clone, not with options.
			// The copy is then given the original's parent, so it points to the same parent rather
			// than to this wrapper.
			IElement resolvePoint = _source._ResolvePoint;
			if (resolvePoint != null)
			{
				this._ResolvePoint = resolvePoint.Clone();
				if (this._ResolvePoint is IElementModifier)
					((IElementModifier)this._ResolvePoint).SetParent(resolvePoint.Parent);
			}
		}
		/// <summary>
		/// Passes the replacement down to the wrapped element, so oldElement is looked for among
		/// its children. The resolve point itself is never swapped here, and a resolve point that
		/// is not an IElementModifier makes this a no-op.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
		    IElementModifier modifier = this._ResolvePoint as IElementModifier;
            if(modifier == null)
                return;
            modifier.ReplaceChild(oldElement, newElement);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override LiteElement Clone(ElementCloneOptions options) {
			LiteTypeReferenceExpressionWrapper clone = new LiteTypeReferenceExpressionWrapper();
			clone.CloneDataFrom(this, options);
			return clone;
		}
		/// <summary>
		/// A non-null cached ResolvedType is returned at once. Otherwise the wrapped reference goes
		/// to resolver.ResolveType and the result is cached even when null, so a null result is
		/// retried on the next call. With no wrapped reference, null is returned and the cache is
		/// untouched.
		/// </summary>
		public override IElement Resolve(ISourceTreeResolver resolver) {
			if(ResolvedType != null)
				return ResolvedType;
			ITypeReferenceExpression typeReference = GetTypeReference();
			if (typeReference == null)
				return null;
			IElement result = resolver.ResolveType(typeReference);
			_ResolvedType = result;
			return result;
		}
		public override string ToString() {
			ITypeReferenceExpression typeReference = GetTypeReference();
			if (typeReference != null)
				return typeReference.ToString();
			return string.Empty;
		}
		/// <summary>
		/// Type arguments cannot be added to the wrapper. The call is ignored, and TypeArguments is
		/// read from the wrapped reference.
		/// </summary>
		public override void AddTypeArgument(ITypeReferenceExpression argument) {
		}
		public override string Name {
			get {
				ITypeReferenceExpression typeReference = GetTypeReference();
				if (typeReference != null)
					return typeReference.Name;
				return string.Empty;
			}
		}
		/// <summary>
		/// Ranges falls back to the shared empty collection rather than null, while BaseType,
		/// ArrayBounds and TypeArguments fall back to null.
		/// </summary>
		public override ITextRangeCollection Ranges {
			get {
				ITypeReferenceExpression typeReference = GetTypeReference();
				if (typeReference != null)
					return typeReference.Ranges;
				return EmptyLiteElements.EmptyTextRangeCollection;
			}
		}
		public override ITypeReferenceExpression BaseType {
			get {
				ITypeReferenceExpression typeReference = GetTypeReference();
				if (typeReference != null)
					return typeReference.BaseType;
				return null;
			}
		}
		public override int Rank {
			get {
				ITypeReferenceExpression typeReference = GetTypeReference();
				if (typeReference != null)
					return typeReference.Rank;
				return 0;
			}
		}
		public override IExpressionCollection ArrayBounds {
			get {
				ITypeReferenceExpression typeReference = GetTypeReference();
				if (typeReference != null)
					return typeReference.ArrayBounds;
				return null;
			}
		}
		public override bool IsArrayType {
			get {
				ITypeReferenceExpression typeReference = GetTypeReference();
				return typeReference != null && typeReference.IsArrayType;
			}
		}
		public override bool IsPointerType {
			get {
				ITypeReferenceExpression typeReference = GetTypeReference();
				return typeReference != null && typeReference.IsPointerType;
			}
		}
		public override bool IsConst {
			get {
				ITypeReferenceExpression typeReference = GetTypeReference();
				return typeReference != null && typeReference.IsConst;
			}
		}
		public override bool IsVolatile {
			get {
				ITypeReferenceExpression typeReference = GetTypeReference();
				return typeReference != null && typeReference.IsVolatile;
			}
		}
		public override bool IsReferenceType {
			get {
				ITypeReferenceExpression typeReference = GetTypeReference();
				return typeReference != null && typeReference.IsReferenceType;
			}
		}
		public override bool IsManaged {
			get {
				ITypeReferenceExpression typeReference = GetTypeReference();
				return typeReference != null && typeReference.IsManaged;
			}
		}
		public override TypeReferenceType TypeReferenceType {
			get {
				ITypeReferenceExpression typeReference = GetTypeReference();
				if (typeReference != null)
					return typeReference.TypeReferenceType;
				return TypeReferenceType.Unknown;
			}
		}
		public override bool IsNullable {
			get {
				ITypeReferenceExpression typeReference = GetTypeReference();
				return typeReference != null && typeReference.IsNullable;
			}
		}
		public override bool IsGeneric {
			get {
				ITypeReferenceExpression typeReference = GetTypeReference();
				return typeReference != null && typeReference.IsGeneric;
			}
		}
		public override bool IsDynamic {
			get {
				ITypeReferenceExpression typeReference = GetTypeReference();
				return typeReference != null && typeReference.IsDynamic;
			}
		}
		public override ITypeReferenceExpressionCollection TypeArguments {
			get {
				ITypeReferenceExpression typeReference = GetTypeReference();
				if (typeReference != null)
					return typeReference.TypeArguments;
				return null;
			}
		}
		#endregion
        /// <summary>
        /// With no resolve point, wraps this wrapper in a new one. Otherwise the resolve point
        /// creates its own, and the cast throws InvalidCastException if it is not an
        /// ITypeReferenceExpressionModifier.
        /// </summary>
        public override ITypeReferenceExpression CreateResolvePoint()
        {
            if(this.ResolvePoint == null)
                return new LiteTypeReferenceExpressionWrapper(this);
		    return ((ITypeReferenceExpressionModifier) this.ResolvePoint).CreateResolvePoint();
		}
		#region IHasResolvePoint Members
		public IElement ResolvedType
		{
			get
			{
				return _ResolvedType;
			}
			set
			{
				_ResolvedType = value;
			}
		}
		public IElement ResolvePoint
		{
			get
			{
				if(_ResolvePoint == null)
					return null;
				return _ResolvePoint;
			}
			set
			{
				_ResolvePoint = value;
			}
		}
		#endregion
	}
}
