/*
 * Full type names for reflection lookups, grouped by the assembly they come from. TextSpanProxy
 * passes TextManager.TextSpan with AssemblyNames.Interops.TextManager to resolve the span type.
 * The private constructors stop the holders from being instantiated.
 */
namespace DevExpress.ZenmeRix.VisualStudio
{
	public sealed class TypeNames
	{
		private TypeNames()
		{
		}
		internal sealed class Interops
		{
			private Interops() { }
			internal sealed class TextManager
			{
				public const string IVsTextLines = "Microsoft.VisualStudio.TextManager.Interop.IVsTextLines";
				public const string IVsTextView = "Microsoft.VisualStudio.TextManager.Interop.IVsTextView";
				public const string TextSpan = "Microsoft.VisualStudio.TextManager.Interop.TextSpan";

				private TextManager() { }
			}
		}
		internal sealed class MPF
		{
			public const string EditArray = "Microsoft.VisualStudio.Package.EditArray";
			public const string LanguageService = "Microsoft.VisualStudio.Package.LanguageService";
			public const string Source = "Microsoft.VisualStudio.Package.Source";
			private MPF() { }
		}
	}
}
