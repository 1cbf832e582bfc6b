using System;
using DevExpress.ZenmeRix.MetaData;

// Prints the types of an assembly file and the signatures of their methods, read by 007's
// metadata reader: MetaData.Example.exe ASSEMBLY.dll
static class Program {
	static int Main(string[] args) {
		if (args.Length != 1) {
			Console.Error.WriteLine("usage: MetaData.Example.exe ASSEMBLY.dll");
			return 2;
		}
		IMetaDataScope scope = ScopeManager.FromFile(args[0], ScopeOptions.LoadInternalElements | ScopeOptions.LoadPrivateElements | ScopeOptions.LoadAssemblyReferences);
		Console.WriteLine(scope.Assembly != null ? scope.Assembly.FullName : scope.Module.Name);
		foreach (ITypeInfo type in scope.Module.Types) {
			Console.WriteLine(type.FullName);
			foreach (IMethodInfo method in type.Methods)
				Console.WriteLine("    " + method.GetDisplayText());
		}
		return 0;
	}
}
