using System;
using DevExpress.SolriNex.StructuralParser;

// Builds two versions of a small class with 004's element tree and prints what
// SourceTreeComparer finds different between their members. (Serializing to the lite form waits for
// LighterElementSerializer to come into the build; see the README.)
class Program
{
    static TypeDeclaration Class(string name, params string[] methods)
    {
        TypeDeclaration type = new TypeDeclaration();
        type.Name = name;
        foreach (string methodName in methods)
        {
            Method method = new Method();
            method.Name = methodName;
            type.AddNode(method);
        }
        return type;
    }

    static void Main()
    {
        TypeDeclaration before = Class("Invoice", "Total", "Print", "Send");
        // A method renamed is the same member to the comparer; a method that became a field is not.
        TypeDeclaration after = Class("Invoice", "Total", "PrintAll");
        Variable archived = new Variable();
        archived.Name = "Archived";
        after.AddNode(archived);
        Console.WriteLine("before: " + Describe(before));
        Console.WriteLine("after:  " + Describe(after));
        CodeDifferenceCollection differences = new SourceTreeComparer().FindCodeDifferences(before.Nodes, after.Nodes);
        Console.WriteLine(differences.Count + " difference(s):");
        foreach (CodeDifference difference in differences)
            Console.WriteLine("  " + difference.Difference + ": " + (difference.Element ?? difference.NewElement).FullName);
    }

    static string Describe(TypeDeclaration type)
    {
        string text = type.Name + " {";
        foreach (LanguageElement node in type.Nodes)
            text += " " + node.Name + (node is Method ? "()" : "");
        return text + " }";
    }
}
