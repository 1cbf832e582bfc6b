/*
 * Four signature elements stand in for fixed runtime types: each reads its value from the
 * SignatureParser in Parse and resolves the real type through its Scope only when GetRealType is
 * called. Each lookup asks for the type in "mscorlib" first and falls back to a search without an
 * assembly name. Found types are kept in static fields shared by every instance of a class, so the
 * static Clear methods are needed to drop them; after that, the next GetRealType call searches
 * again.
 */
using System;
using DevExpress.ZenmeRix.MetaData.Internal.Bases;
using DevExpress.ZenmeRix.MetaData.Internal.Info;
namespace DevExpress.ZenmeRix.MetaData.Internal.Signatures {
	class ObjectTypeElement : TypeInfoProxyElement {
#region STATIC	
		private const string STR_SystemObject = "System.Object";
		/// <summary>
		/// Shared by all instances; while it stays null, a failed lookup is simply repeated on the
		/// next call.
		/// </summary>
		static TypeInfo _RealType;
		public static void Clear() {
			_RealType = null;
		}
#endregion
		public ObjectTypeElement(IMetaDataScopeItem owner, SignatureParser parser) : base(owner, parser) {
		}
		#region TypeInfoProxyElement implementation

		/// <summary>
		/// The second search runs only when the "mscorlib" search gave nothing, so a type found
		/// once is served from the cache afterwards.
		/// </summary>
		protected override ITypeInfo GetRealType() {
			if(_RealType == null)
				_RealType = Scope.SearchForType(STR_SystemObject,"mscorlib"); //no sence to search every times
			if (_RealType == null)
				_RealType = Scope.SearchForType(STR_SystemObject); //cann't found mscorlib so appling all assembly list
			return _RealType;
		}

		protected override void Parse(SignatureParser parser) {
			// The value is read and discarded only to move the parser past it, since the type here
			// is always System.Object.
			parser.ReadValue();
		}

		#endregion
		public override string FullName {
			get { return STR_SystemObject; }
		}
	}
	class StringTypeElement : TypeInfoProxyElement {
#region STATIC	
		private const string STR_SystemString = "System.String";
		static TypeInfo _RealType;
		public static void Clear() {
			_RealType = null;
		}
#endregion
		public StringTypeElement(IMetaDataScopeItem owner, SignatureParser parser) : base(owner, parser) {
		}
		#region TypeInfoProxyElement implementation

		protected override ITypeInfo GetRealType() {
			if(_RealType == null)
				_RealType = Scope.SearchForType(STR_SystemString,"mscorlib"); //no sence to search every times
			if (_RealType == null)
				_RealType = Scope.SearchForType(STR_SystemString); //cann't found mscorlib so appling all assembly list
			return _RealType;
		}

		protected override void Parse(SignatureParser parser) {
			// Read only to advance the parser; the type is fixed as System.String.
			parser.ReadValue();
		}

		#endregion
		public override string FullName {
			get { return STR_SystemString; }
		}
	}
	class PrimitiveTypeElement : TypeInfoProxyElement {
#region STATIC	
		/// <summary>
		/// Keyed by full type name; a failed search stores null, which reads back as missing, so
		/// that name is searched again later.
		/// </summary>
		static System.Collections.Hashtable _Infos;
		static PrimitiveTypeElement() {
			_Infos = new System.Collections.Hashtable();
		}
		public static void Clear() {
			_Infos.Clear();
		}
#endregion
		/// <summary>
		/// Set only by Parse; until then it is 0, which GetTypeFullName does not map.
		/// </summary>
		private uint m_ElementType; //brief type info
		public PrimitiveTypeElement(IMetaDataScopeItem owner, SignatureParser parser) : base(owner, parser) {
			
		}
		private string GetTypeFullName() {
			// Any code not listed falls through to null.
			switch(m_ElementType) {
				case 0x02: return "System.Boolean";
				case 0x03: return "System.Char";
				case 0x04: return "System.SByte";
				case 0x05: return "System.Byte";
				case 0x06: return "System.Int16";
				case 0x07: return "System.UInt16";
				case 0x08: return "System.Int32";
				case 0x09: return "System.UInt32";
				case 0x0a: return "System.Int64";
				case 0x0b: return "System.UInt64";
				case 0x0c: return "System.Single";
				case 0x0d: return "System.Double";
				case 0x18: return "System.IntPtr";
				case 0x19: return "System.UIntPtr";
			}
			return null;
		}
		#region TypeInfoProxyElement implementation

		protected override ITypeInfo GetRealType() {
			//take primitive type from mscorlib, all primitives there
			string typeFullName = GetTypeFullName();
			// An unmapped code from Parse, or a call before Parse, ends here with an exception
			// instead of a null lookup.
			if(typeFullName == null) {	
				throw new InvalidOperationException("Invalid primitive element type");
			}
			object value = _Infos[typeFullName];
			if(value == null) {
				value = Scope.SearchForType(typeFullName,"mscorlib");
				if(value == null) {
					value = Scope.SearchForType(typeFullName);
				}
				_Infos[typeFullName] = value;
			}
			return value as ITypeInfo;
		}

		protected override void Parse(SignatureParser parser) {
			m_ElementType = parser.ReadValue();
		}

		#endregion
		public override string FullName {
			// Yields null for an unmapped code rather than throwing, unlike GetRealType.
			get { return GetTypeFullName(); }
		}
	}
	class VoidElement : TypeInfoProxyElement {
#region STATIC	
		private const string STR_SystemVoid = "System.Void";
		static ITypeInfo _Info;
		public static void Clear() {
			_Info = null;
		}
#endregion
		public VoidElement(IMetaDataScopeItem owner, SignatureParser parser) : base(owner, parser) {
		}
		#region TypeInfoProxyElement implementation

		protected override ITypeInfo GetRealType() {
			if(_Info == null) 
				_Info = Scope.SearchForType(STR_SystemVoid,"mscorlib"); //no sence to search every times
			if (_Info == null) 
				_Info = Scope.SearchForType(STR_SystemVoid); //cann't found mscorlib so appling all assembly list
			return _Info;
		}

		protected override void Parse(SignatureParser parser) {
			// Consumed only to keep the parser in step with the signature.
			parser.ReadValue();
		}
		#endregion
		public override string FullName {
			get { return STR_SystemVoid; }
		}
	}
}
