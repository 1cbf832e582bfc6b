/*
 * Parses a typed-reference element, which is only its element-type value, and resolves it to
 * System.TypedReference found in mscorlib through the scope. The result is cached in a static
 * field shared by all instances until Clear resets it. The same type serves as the ILocalVariable
 * type.
 */
using System;
using DevExpress.ZenmeRix.MetaData.Internal.Info;

namespace DevExpress.ZenmeRix.MetaData.Internal.Signatures {
	/// <summary>
	/// Represents a type element that is a typed parameter reference.
	/// </summary>
	internal class TypedByRefElement : TypeInfoProxyElement, ILocalVariable {
		#region Constructors
		public TypedByRefElement(IMetaDataScopeItem owner, SignatureParser parser) : base(owner, parser) {
		}
		#endregion
		#region Overrides
		protected override ITypeInfo GetRealType() { 
			if(_RealType == null)
				_RealType = this.Scope.SearchForType("System.TypedReference", "mscorlib");
			return _RealType; 
		}
		protected override void Parse(SignatureParser parser) {
			parser.ReadValue();
		}
		#endregion

		#region Statics
		private static DevExpress.ZenmeRix.MetaData.Internal.Info.TypeInfo _RealType;
		public static void Clear() { _RealType = null; }
		#endregion

		#region ILocalVariable Members
		/// <summary>
		/// Calls GetRealType directly instead of the base RealType, relying on the static cache.
		/// </summary>
		ITypeInfo ILocalVariable.Type { get { return GetRealType(); } }
		#endregion
	}
}
