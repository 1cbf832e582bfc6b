using System;
using System.IO;
using DevExpress.SolriNex.StructuralParser;

// Builds two versions of a small class with 004's element tree, turns each into its lite form
// (LiteConverter), writes that to a stream and reads it back (ProjectSourceModelCache, over
// LiteDataWriter/LiteDataReader), and prints what SourceTreeComparer finds different between the
// members of the two trees read back.
class Program
{
    static Class Invoice(params Member[] members)
    {
        Class type = new Class("Invoice");
        foreach (Member member in members)
            type.AddNode(member);
        return type;
    }

    static Method Procedure(string name)
    {
        Method method = new Method();
        method.Name = name;
        method.MethodType = MethodTypeEnum.Procedure;
        method.Visibility = MemberVisibility.Public;
        return method;
    }

    static Method Function(string type, string name)
    {
        Method method = new Method(type, name);
        method.MethodType = MethodTypeEnum.Function;
        method.Visibility = MemberVisibility.Public;
        return method;
    }

    static IElement RoundTrip(string version, Class type)
    {
        IElementCollection lite = new IElementCollection();
        lite.Add(new LiteConverter().ConvertElement(type));
        MemoryStream stream = new MemoryStream();
        ProjectSourceModelCache.Write(new BinaryWriter(stream), lite);
        Console.WriteLine("  " + version + ": " + stream.Length + " bytes in the lite form");
        stream.Position = 0;
        return ProjectSourceModelCache.Read(stream, null, null)[0];
    }

    static void Main()
    {
        Class before = Invoice(Function("int", "Total"), Procedure("Print"), Procedure("Send"));
        // A method renamed is the same member to the comparer; one whose return type changed, or that
        // became a field, is not.
        Variable archived = new Variable("bool", "Archived");
        archived.Visibility = MemberVisibility.Public;
        Class after = Invoice(Function("decimal", "Total"), Procedure("PrintAll"), archived);
        Console.WriteLine("written and read back:");
        IElement first = RoundTrip("before", before);
        IElement second = RoundTrip("after", after);
        Console.WriteLine("before: " + Describe(first));
        Console.WriteLine("after:  " + Describe(second));
        CodeDifferenceCollection differences = new SourceTreeComparer().FindCodeDifferences(first, second);
        Console.WriteLine(differences.Count + " difference(s):");
        foreach (CodeDifference difference in differences)
            Console.WriteLine("  " + difference.Difference + ": " + (difference.Element ?? difference.NewElement).FullName);
    }

    static string Describe(IElement type)
    {
        string text = type.GetType().Name + " " + type.Name + " {";
        foreach (IElement member in type.Children)
        {
            IHasType typed = member as IHasType;
            text += " " + ((IMemberElement)member).Visibility.ToString().ToLower() + " " + (typed != null && typed.Type != null ? typed.Type.Name : "void")
                + " " + member.Name + (member is IMethodElement ? "();" : ";");
        }
        return text + " }";
    }
}
