// Does the host's part for three jobs of 001 that run without the code editor: settings written
// with DecoupledStorage and read back, a camel-case filter match, and %Alias% expansion in a text.
// The settings pages go to the user's settings folder (ZenmeRix/Settings/Example under the
// application data folder, ~/.config under Mono).
using System;
using DevExpress.SolriNex.Core;

static class Program {
	static int Main(string[] args) {
		// The host's loader sets up the services the core reaches through the SolriNex façade.
		SolriNex.SetupServiceManager(new ServiceManager());

		using (DecoupledStorage storage = new DecoupledStorage("Example", "Core")) {
			storage.WriteString("Editor", "Font", "Consolas");
			storage.WriteInt32("Editor", "TabSize", 4);
			storage.WriteBoolean("Editor", "ShowSpaces", true);
			storage.WriteStrings("Editor", "Recent", new string[] { "Program.cs", "Alias.cs" });
			storage.WriteEnum("Aliases", "Unknown", AliasReplaceOption.aroKeep);
		}	// disposing the storage writes its page
		using (DecoupledStorage storage = new DecoupledStorage("Example", "Core")) {
			Console.WriteLine("settings read back from {0}", storage.FileName);
			Console.WriteLine("  Editor/Font = {0}", storage.ReadString("Editor", "Font"));
			Console.WriteLine("  Editor/TabSize = {0}", storage.ReadInt32("Editor", "TabSize", 8));
			Console.WriteLine("  Editor/ShowSpaces = {0}", storage.ReadBoolean("Editor", "ShowSpaces", false));
			Console.WriteLine("  Editor/Recent = {0}", string.Join(", ", storage.ReadStrings("Editor", "Recent")));
			Console.WriteLine("  Aliases/Unknown = {0}", storage.ReadEnum<AliasReplaceOption>("Aliases", "Unknown", AliasReplaceOption.aroDiscard));
			Console.WriteLine("  Editor/Missing = {0} (the default)", storage.ReadInt32("Editor", "Missing", 8));
		}

		CamelCaseFilter filter = new CamelCaseFilter("GSI");
		foreach (string name in new string[] { "GetSmartInfo", "GetString", "GetSelectedItem", "SetGlobalIndex" })
			Console.WriteLine("camel case \"{0}\" {1} {2}", filter.UpperCaseMask, filter.Accept(name) ? "matches" : "doesn't match", name);

		// Aliases registered in a collection, kept on a settings page (IStorable) and loaded back.
		AliasCollection aliases = new AliasCollection();
		aliases.Add("Product", "SolriNex", "the product's name");
		aliases.Add("Greeting", "Hello from %Product%", "uses another alias");
		using (DecoupledStorage storage = new DecoupledStorage("Example", "Aliases"))
			aliases.Save(storage);
		aliases = new AliasCollection();
		using (DecoupledStorage storage = new DecoupledStorage("Example", "Aliases"))
			aliases.Load(storage);
		Console.WriteLine("aliases loaded: {0}", string.Join(", ", aliases.GetAllKeys()));
		AliasReplacer replacer = new AliasReplacer();
		replacer.Aliases = aliases;
		string text = "%Greeting%: 100\\% of %Product%, %Unknown% aside.";
		Console.WriteLine("aliases in \"{0}\"", text);
		Console.WriteLine("  expanded: \"{0}\"", replacer.ReplaceAliases(text));
		Console.WriteLine("  unknown kept: \"{0}\"", replacer.ReplaceAliases(text, AliasReplaceOption.aroKeep));
		return 0;
	}
}
