// A plug-in's code metric ("Member count") made with 002's CodeMetricProvider: its events compute
// the value, and the metric is read the way 001's source model reads one (SourceModelServices.
// GetCodeMetricValue ends in ICodeMetricProvider.GetValue), then two classes are ordered with the
// provider's comparer. Prints each computed value.
using System;
using System.Collections;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.Extensions;
using DevExpress.SolriNex.StructuralParser;

static class Program
{
    static Class Type(string name, params string[] methods)
    {
        Class type = new Class(name);
        foreach (string methodName in methods)
        {
            Method method = new Method();
            method.Name = methodName;
            type.AddNode(method);
        }
        return type;
    }

    static int Main()
    {
        CodeMetricProvider metric = new CodeMetricProvider();
        metric.ProviderName = "Member count";
        metric.WarningValue = 3;
        metric.IsValidMetric += (sender, e) => e.IsValid = e.LanguageElement is Class;
        metric.GetMetricValue += (sender, e) => e.Value = e.LanguageElement.Nodes.Count;

        ICodeMetricProvider provider = metric;
        Class invoice = Type("Invoice", "Total", "Print", "Send");
        Class customer = Type("Customer", "Rename");
        foreach (Class type in new[] { customer, invoice })
            Console.WriteLine("{0} of {1}: {2} (valid: {3}, over the warning value {4}: {5})", provider.Name, type.Name,
                provider.GetValue(type), provider.IsValidMetric(type), provider.WarningValue, provider.GetValue(type) >= provider.WarningValue);

        ArrayList types = new ArrayList { customer, invoice };
        types.Sort(provider.Comparer);
        Console.Write("ordered by the metric:");
        foreach (Class type in types)
            Console.Write(" " + type.Name);
        Console.WriteLine();
        return 0;
    }
}
