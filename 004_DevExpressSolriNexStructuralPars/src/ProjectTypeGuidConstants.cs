/*
 * Holds project-type identifiers as braced GUID strings, grouped in regions by IDE generation and
 * by MVC version. The file also declares two delegates. One takes an anonymous method expression
 * and a delegate element and returns an IAnonymousMethodExpression. The other is an event handler
 * that passes a sender and a reference element.
 */
using EnvDTE;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.StructuralParser;
using VSLangProj;
using DevExpress.ZenmeRix.AssemblyResolver;

namespace DevExpress.SolriNex.StructuralParser
{
    internal delegate IAnonymousMethodExpression LambdaActivator(IAnonymousMethodExpression lambda, IDelegateElement delegateElement);

	#region ProjectTypeGuid
	/// <summary>
	/// Every member is a const string; C# copies const values into calling assemblies at compile
	/// time, so changing one here requires rebuilding those callers.
	/// </summary>
	public static class ProjectTypeGuidConstants
	{
		#region VS.Net IDE Defined Project Types
		/// <summary>
		/// Values are stored with braces and mostly uppercase hex, so comparing them with GUID text
		/// formatted another way needs a case-insensitive, brace-aware comparison.
		/// </summary>
		public const string WindowsCSharp = "{FAE04EC0-301F-11D3-BF4B-00C04F79EFBC}";
		public const string WindowsVisualBasic = "{F184B08F-C81C-45F6-A57F-5ABD9991F28F}";
		public const string WindowsVisualCPlusPlus = "{8BC9CEB8-8B4A-11D0-8D11-00A0C91BC942}";
		public const string WebApplication = "{349C5851-65DF-11DA-9384-00065B846F21}";
		public const string WebSite = "{E24C65DC-7377-472B-9ABA-BC803B73C61A}";
		public const string DistributedSystem = "{F135691A-BF7E-435D-8960-F99683D2D49C}";
		public const string WindowsCommunicationFoundation = "{3D9AD99F-2412-4246-B90B-4EAA41C64699}";
		public const string WindowsPresentationFoundation = "{60DC8134-EBA5-43B8-BCC9-BB4BC16C2548}";

		public const string VisualDatabaseTools = "{C252FEB5-A946-4202-B1D4-9916A0590387}";
		public const string Database = "{A9ACE9BB-CECE-4E62-9AA4-C7E7C5BD2124}";
		public const string DatabaseOtherProjectTypes = "{4F174C21-8C12-11D0-8340-0000F80270F8}";
		public const string Test = "{3AC096D0-A1C2-E12C-1390-A8335801FDAB}";
		#endregion

		#region VS.Net 2002/2003 SP1 Project Types
		public const string Legacy2003SmartDeviceCSharp = "{20D4826A-C6FA-45DB-90F4-C717570B9F32}";
		public const string Legacy2003SmartDeviceVisualBasic = "{CB4CE8C6-1BDB-4DC7-A4D3-65A1999772F8}";
		public const string SmartDeviceCSharp = "{4D628B5B-2FBC-4AA6-8C16-197242AEB884}";
		public const string SmartDeviceVisualBasic = "{68B1623D-7FB9-47D8-8664-7ECEA3297D4F}";
		#endregion

		#region VS.Net 2005 Project Types
		public const string WorkflowCSharp = "{14822709-B5A1-4724-98CA-57A101D1B079}";
		public const string WorkflowVisualBasic = "{D59BE175-2ED0-4C54-BE3D-CDAA9F3214C8}";

		public const string DeploymentMergeModule = "{06A35CCD-C46D-44D5-987B-CF40FF872267}";
		public const string DeploymentCab = "{3EA9E505-35AC-4774-B492-AD1749C4943A}";
		public const string DeploymentSetup = "{978C614F-708E-4E1A-B201-565925725DBA}";
		public const string DeploymentSmartDeviceCab = "{AB322303-2255-48EF-A496-5904EB18DA55}";

		public const string VisualStudioToolsForApplications = "{A860303F-1F3F-4691-B57E-529FC101A107}";
		public const string VisualStudioToolsForOffice = "{BAA0C2D2-18E2-41B9-852F-F413020CAA33}";
		#endregion

		#region VS.Net 2008 Project Types
		public const string SharePointWorkflow = "{F8810EC1-6754-47FC-A15F-DFABD2E3FA90}";
		/// <summary>
		/// These four values contain lowercase hex digits (for example 41b4), so an ordinal
		/// case-sensitive comparison with their uppercase form would not match.
		/// </summary>
		public const string XnaWindows = "{6D335F3A-9D43-41b4-9D22-F6F17C4BE596}";
		public const string XnaXBox = "{2DF5C3F4-5A5F-47a9-8E94-23B4456F55E2}";
		public const string XNAZune = "{D399B71A-8929-442a-A9AC-8BEC78BB2433}";
		public const string SharePointVisualBasic = "{EC05E597-79D4-47f3-ADA0-324C4F7C7484}";
		public const string SharePointCSharp = "{593B0543-81F6-4436-BA1E-4747859CAAE2}";
		#endregion

		#region VS.Net 2010 Project Types
		public const string Silverlight = "{A1591282-1198-4647-A2B1-27E5FF5F6F3B}";
		#endregion

		#region MVC
		public const string Mvc1Application = "{603C0E0B-DB56-11DC-BE95-000D561079B0}";
		public const string Mvc2Application = "{F85E285D-A4E0-4152-9332-AB1D724D3325}";
		public const string Mvc3Application = "{E53F8FEA-EAE0-44A6-8774-FFD645390401}";
		#endregion
	}
	#endregion

	#region ReferenceFoundEventHandler
	/// <summary>
	/// Handler signature carrying the sender and a reference as an IElement.
	/// </summary>
	public delegate void ReferenceFoundEventHandler(object sender, IElement reference);
	#endregion
}
