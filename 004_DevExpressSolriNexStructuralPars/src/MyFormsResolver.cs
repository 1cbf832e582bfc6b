/*
 * Resolves a member access on the project's generated forms class into a property named after a
 * form. ResolveMyFormsProperty first checks that the class's full name, with the project root
 * namespace prepended, matches the forms class. It then searches the project symbol table for a
 * class with that name which derives from the Windows Forms Form type. Only when both checks pass
 * does it build a single property element. Any missing project, source model cache or match gives
 * null, so the caller falls back to ordinary resolution.
 */
namespace DevExpress.SolriNex.StructuralParser {
  internal class MyFormsResolver {
    private const string STR_MyFormsName = "My.MyProject.MyForms";
    private const string STR_WinFormTypeFullName = "System.Windows.Forms.Form";
    internal static IElementCollection ResolveMyFormsProperty(ISourceTreeResolver resolver, IElement type, string name) {
      if (type == null || resolver == null)
        return null;
      // Is this "Global.MyForms"?
      if (!IsMyForms(type))
        return null;
      // Create proper property for a form named Name.
      IClassElement form = FindForm(resolver, type, name);
      if (form == null)
        return null;
      ITypeElement inType = type as ITypeElement;
      // The property takes the form's name for both its own name and its type name, so for a form
      // Form1 the access resolves to a property Form1 of type Form1.
      IElement property = LiteModelUtils.CreateProperty(inType, name, name);
      return new IElementCollection() { property };
    }
    private static bool IsMyForms(IElement type) {
      IClassElement c = type as IClassElement;
      if (c == null)
        return false;
      IProjectElement p = c.Project;
      if (p == null)
        return false;
      ProjectSourceModelCache cache = p.SourceModel as ProjectSourceModelCache;
      if (cache == null)
        return false;
      // The constant is relative, so the project's root namespace must be prepended before the
      // comparison. Otherwise a project with a non-empty root namespace would never match.
      string fullName = cache.AddRootNamespace(STR_MyFormsName);
      return c.FullName == fullName;
    }
    private static IClassElement FindForm(ISourceTreeResolver resolver, IElement type, string name) {
      if (resolver == null)
        return null;
      IClassElement c = type as IClassElement;
      if (c == null)
        return null;
      IProjectElement p = c.Project;
      if (p == null)
        return null;
      ProjectSourceModelCache cache = p.SourceModel as ProjectSourceModelCache;
      if (cache == null)
        return null;
      bool ignoreCase = ParserServices.LanguageService.IsLanguageCaseSensitive(type);
      HybridObjectStorage symbols = cache.ProjectSymbols;
      IElement element;
      // The search is linear over every project symbol, and the first element whose name matches
      // and which is a Form wins.
      foreach (string key in symbols.Keys) {
        element = symbols[key] as IElement;
        if (LiteModelUtils.NamesMatch(element, name, ignoreCase) && IsForm(resolver, element)) {
          return element as IClassElement;
        }
      }
      return null;
    }
    private static bool IsForm(ISourceTreeResolver resolver, IElement element) {
      if (element == null || resolver == null)
        return false;
      IClassElement c = element as IClassElement;
      if (c == null)
        return false;
      // Is walks the base types through the resolver, so indirect subclasses of Form also qualify.
      return c.Is(resolver, STR_WinFormTypeFullName);
    }
  }
}
