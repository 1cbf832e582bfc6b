/*
 * Base for expression nodes: it adds a statement flag and type tests that resolve the expression's
 * type and compare it by full type name. The flag lives in bit 2 of the flags byte inherited from
 * the solid element, so it is serialized and cloned with that byte and needs no data of its own.
 */
using System;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	internal abstract class LiteExpression : LiteSolidElement, IExpression {
		#region Abstract Methods
		public abstract IElement Resolve(ISourceTreeResolver resolver);
		#endregion
		#region Properties
		public bool IsStatement { get { return LiteElementHelper.BitIsSet(_Flags, 2); } set { LiteElementHelper.ChangeBit(ref _Flags, 2, value); } }
		#endregion
		#region Overrides
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			if(!(source is LiteExpression))
				return;
			LiteExpression expression = (LiteExpression)source;
			this.IsStatement = expression.IsStatement;
		}
		public override void WriteData(BinaryWriter writer) {
			base.WriteData(writer);
		}
		public override void ReadData(BinaryReader reader) {
			base.ReadData(reader);
		}
		#endregion
		#region Methods
		public virtual bool Is(string fullTypeName) {
			// A new resolver is built on every call; the overload that takes a resolver lets
			// callers reuse one.
			SourceTreeResolver resolver = new SourceTreeResolver();
			return Is(resolver, fullTypeName);
		}
		public virtual bool Is(ITypeElement type) {
			if(type == null)
				return false;
			return Is(type.FullName);
		}
		public virtual bool Is(Type type) {
			if(type == null)
				return false;
			return Is(type.FullName);
		}
		public virtual bool Is(ISourceTreeResolver resolver, string fullTypeName) {
			if(resolver == null)
				return false;
			// When the expression does not resolve to a type element, the result is false.
			ITypeElement type = resolver.ResolveExpression(this) as ITypeElement;
			if(type == null)
				return false;
			return type.Is(resolver, fullTypeName);
		}
		#endregion
	}
}
