/*
 * Field member with its type, visibility and flags such as init-only, literal, static and
 * not-serialized.
 */
using System.ComponentModel;
using DevExpress.ZenmeRix.MetaData.Signatures;
namespace DevExpress.ZenmeRix.MetaData {
	public interface IFieldInfo : IMemberInfo {
		ITypeInfo Type { get; }
		Visibility Visibility { get; }
		bool IsInitOnly { get; }
		bool IsLiteral { get; }
		bool IsNotSerialized { get; }
		bool IsStatic { get; }
		/// <summary>
		/// Advanced state: shown in editor completion only when advanced members are enabled.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Advanced)]
		IFieldSignature Signature { get; }
		/// <summary>
		/// Hidden from editor completion, like Value below, though both stay callable.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		bool IsConst { get; }
		[EditorBrowsable(EditorBrowsableState.Never)]
		object Value { get; }
	}
}
