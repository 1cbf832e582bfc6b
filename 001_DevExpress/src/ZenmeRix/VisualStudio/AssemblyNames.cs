/*
 * Assembly names used for reflection-based type lookups, such as TextSpanProxy resolving TextSpan
 * from Interops.TextManager. The private constructors keep these constant holders from being
 * instantiated.
 */
namespace DevExpress.ZenmeRix.VisualStudio
{
	internal sealed class AssemblyNames
	{
		private AssemblyNames()
		{
		}
		internal sealed class Interops
		{
			public const string TextManager = "Microsoft.VisualStudio.TextManager.Interop";
			private Interops() { }
		}

		internal sealed class MPF
		{
			public const string LanguageService = "Microsoft.VisualStudio.Package.LanguageService";
			public const string LanguageService90 = "Microsoft.VisualStudio.Package.LanguageService.9.0";
			public const string LanguageService100 = "Microsoft.VisualStudio.Package.LanguageService.10.0";
			private MPF() { }
		}
	}
}
