/*
 * Custom modifier in a signature, pairing a modifier type with its kind, optional or required, as
 * CustomModifierKind.
 */
using System.ComponentModel;
namespace DevExpress.ZenmeRix.MetaData.Signatures {
	[EditorBrowsable(EditorBrowsableState.Advanced)]
	public interface ICustomModifier {
		CustomModifierKind Kind { get; }
		ITypeInfo Type { get; }
	}

	[EditorBrowsable(EditorBrowsableState.Advanced)]
	public enum CustomModifierKind {
		Optional,
		Required
	}
}
