/*
 * Security entry exposing only the SecurityAction it applies.
 */
using System.Security.Permissions;
namespace DevExpress.ZenmeRix.MetaData {
	public interface IPermissionSetInfo {
		SecurityAction Action { get; }
	}
}
