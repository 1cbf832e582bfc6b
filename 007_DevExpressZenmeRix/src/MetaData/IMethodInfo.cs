/*
 * Method member with visibility, return type, parameters and modifier flags, plus links to the
 * properties and events it serves as an accessor for. Low-level body data, such as code address,
 * local signatures, token, instructions and handler clauses, is hidden from editor completion, and
 * the raw signature is marked advanced.
 */
using System.Collections.Generic;
using System.ComponentModel;
using DevExpress.ZenmeRix.MetaData.Signatures;
using DevExpress.ZenmeRix.MetaData.Internal;
namespace DevExpress.ZenmeRix.MetaData {
	public interface IMethodInfo : IMemberInfo, IGenericsSupporter {
		Visibility Visibility { get; }
		ITypeInfo ReturnType { get; }
		IParameterInfo[] Parameters { get; }
		bool IsExtern { get; }
		bool IsStatic { get; }
		bool IsFinal { get; }
		bool IsVirtual { get; }
		bool IsNewSlot { get; }
		bool IsHideBySig { get; }
		bool IsAbstract { get; }
		bool IsConstructor { get; }
		bool IsTypeInitializer { get; }
		bool IsExtensionMethod { get; }
		/// <summary>
		/// Pairs with IsExtensionMethod, giving the type the method extends.
		/// </summary>
		ITypeInfo ExtensionType { get; }
		/// <summary>
		/// Arrays, so one method can be linked to several properties, and Events likewise to
		/// several events.
		/// </summary>
		IPropertyInfo[] Properties { get; }
		bool IsPropertyGetter { get; }
		bool IsPropertySetter { get; }
		IEventInfo[] Events { get; }
		bool IsEventAddOn { get; }
		bool IsEventRemoveOn { get; }
		bool IsEventFire { get; }
		[EditorBrowsable(EditorBrowsableState.Advanced)]
		IMethodSignature Signature { get; }
		[EditorBrowsable(EditorBrowsableState.Never)]
		int CodeRVA { get; }
		[EditorBrowsable(EditorBrowsableState.Never)]
		List<IMetaDataSignature> LocalVariables { get; }
		[EditorBrowsable(EditorBrowsableState.Never)]
		object Token { get; }
		[EditorBrowsable(EditorBrowsableState.Never)]
		List<Instruction> Instructions { get; }
		/// <summary>
		/// Each entry describes one handler clause as an ExceptionHandlerData value.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		List<ExceptionHandlerData> Handlers { get; }
	}
}
