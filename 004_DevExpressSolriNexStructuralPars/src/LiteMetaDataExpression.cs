/*
 * Adds type tests to metadata expressions: every Is overload given non-null arguments ends by
 * resolving the expression to an ITypeElement and asking that element whether it is the named
 * type.
 */
using System;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    abstract class LiteMetaDataExpression : LiteMetaDataElement, IExpression {
        public LiteMetaDataExpression() { }

        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null)
                return;

            base.CloneDataFrom(source, options);

            // The class has no fields of its own, so nothing is copied beyond the base data.
            LiteMetaDataExpression expression = source as LiteMetaDataExpression;
            if (expression == null)
                return;
        }

        public abstract IElement Resolve(ISourceTreeResolver resolver);

        public virtual bool Is(string fullTypeName) {
            // A new SourceTreeResolver is created on each call.
            ISourceTreeResolver resolver = new SourceTreeResolver();
            return Is(resolver, fullTypeName);
        }

        public virtual bool Is(ITypeElement type) {
            if (type == null)
                return false;
            return Is(type.FullName);
        }

        public virtual bool Is(Type type) {
            if (type == null)
                return false;
            return Is(type.FullName);
        }

        public virtual bool Is(ISourceTreeResolver resolver, string fullTypeName) {
            if (resolver == null)
                return false;
            // Uses ResolveExpression, whereas type references override this to use ResolveType.
            ITypeElement type = resolver.ResolveExpression(this) as ITypeElement;
            if (type == null)
                return false;
            return type.Is(resolver, fullTypeName);
        }

        public bool IsStatement {
            get { return false; }
        }
    }
}
