/*
 * Captures a type reference that comes from a referenced assembly, together with a signature
 * string built once at creation. Instances are made only through GetMetaDataTypeRef, which accepts
 * an expression only when it is flagged as being in a referenced assembly and is itself an
 * ITypeReferenceExpression. The constructor joins the assembly cookie text and the type signature
 * with no separator. FullSignature can still be overwritten afterwards.
 */
namespace DevExpress.SolriNex.StructuralParser {
    using System.Reflection;
    using DevExpress.SolriNex.StructuralParser.MetaData;
    
    
    internal class ExpressionCacheInfo {
        private IExpression _Expression;
        
        private ITypeReferenceExpression _TypeRef;
        
        private string _FullSignature;
        
        private bool _IsMetaDataTypeRef;
        
        private ExpressionCacheInfo(IExpression expression, ITypeReferenceExpression typeRef, bool inReferencedAssembly) {
            this._Expression = expression;
            this._TypeRef = typeRef;
            // A null type reference is never marked as metadata, whatever flag is passed;
            // GetMetaDataTypeRef only passes true together with a non-null reference.
            this._IsMetaDataTypeRef = ((typeRef == null) ? false : inReferencedAssembly);
            string assemblyPart = string.Empty;
            if (this._IsMetaDataTypeRef)
                assemblyPart = this.GetAssemblyName(typeRef);
            LiteMetaDataQualifiedTypeReferenceExpression literQualifiedRef = typeRef as LiteMetaDataQualifiedTypeReferenceExpression;
            // Qualified lite metadata references supply their own FullSignature; every other
            // reference goes through LiteModelUtils.GetSignaturePart.
            string mainPart = ((literQualifiedRef == null) ? LiteModelUtils.GetSignaturePart(typeRef) : literQualifiedRef.FullSignature);
            this._FullSignature = (assemblyPart + mainPart);
        }
        
        /// <summary>
        /// Returns empty when the reference does not implement IHasTypeAssemblyCookie, so the
        /// signature then has no assembly part.
        /// </summary>
        private string GetAssemblyName(ITypeReferenceExpression typeRef) {
            IHasTypeAssemblyCookie cookied = typeRef as IHasTypeAssemblyCookie;
            if ((cookied != null))
                return cookied.TypeAssemblyCookie.ToString();
            return string.Empty;
        }
        
        public static ExpressionCacheInfo GetMetaDataTypeRef(IExpression expression) {
            bool referenced = expression.InReferencedAssembly;
            if ((referenced == false))
                return null;
            ITypeReferenceExpression typeRef = expression as ITypeReferenceExpression;
            if ((typeRef == null))
                return null;
            return new ExpressionCacheInfo(expression, typeRef, referenced);
        }
        
        public DevExpress.SolriNex.StructuralParser.IExpression Expression {
            get {
                return this._Expression;
            }
        }
        
        public DevExpress.SolriNex.StructuralParser.ITypeReferenceExpression TypeRef {
            get {
                return this._TypeRef;
            }
        }
        
        public string FullSignature {
            get {
                return this._FullSignature;
            }
            set {
                this._FullSignature = value;
            }
        }
        
        public bool IsMetaDataTypeRef {
            get {
                return this._IsMetaDataTypeRef;
            }
        }
        
        /// <summary>
        /// Recomputed from the stored reference on each read, and not limited to metadata
        /// references the way the prefix in FullSignature is.
        /// </summary>
        public string AssemblyName {
            get {
                return this.GetAssemblyName(this._TypeRef);
            }
        }
    }
}
