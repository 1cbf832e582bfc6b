/*
 * Tests a code metric provider through its interface, where value, validity and comparer each come
 * from an event handler. With no handler attached, the value is zero, no element is valid, and a
 * default comparer orders by value.
 */
using System;
using System.Collections;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.Extensions;
using DevExpress.SolriNex.StructuralParser;
using Xunit;
using Assert = Xunit.Assert;

// The code metric as the core's source model reads it: through ICodeMetricProvider.
public class CodeMetricProviderTests {
	/// <summary>
	/// Adds methods named M0, M1 and so on, so the class's Nodes.Count equals the count asked for.
	/// </summary>
	static Class Type(string name, int methods) {
		Class type = new Class(name);
		for (int i = 0; i < methods; i++) {
			Method method = new Method();
			method.Name = "M" + i;
			type.AddNode(method);
		}
		return type;
	}

	/// <summary>
	/// The metric's value is the element's node count, and it counts as valid only for a class.
	/// </summary>
	static CodeMetricProvider MemberCount() {
		CodeMetricProvider metric = new CodeMetricProvider();
		metric.GetMetricValue += (sender, e) => e.Value = e.LanguageElement.Nodes.Count;
		metric.IsValidMetric += (sender, e) => e.IsValid = e.LanguageElement is Class;
		return metric;
	}

	[Fact]
	public void ValueAndValidityComeFromTheHandlersAndAMissingValueHandlerMeasuresZero() {
		ICodeMetricProvider provider = MemberCount();
		Assert.Equal(3, provider.GetValue(Type("Invoice", 3)));
		Assert.True(provider.IsValidMetric(Type("Invoice", 3)));
		Assert.False(provider.IsValidMetric(new Method()));
		// With no GetMetricValue handler attached, the value stays 0.
		Assert.Equal(0, ((ICodeMetricProvider)new CodeMetricProvider()).GetValue(Type("Invoice", 3)));
		Assert.Throws<ArgumentNullException>(() => provider.GetValue(null));
	}

	[Fact]
	public void WithoutAValidityHandlerNoElementIsAValidMetric() {
		ICodeMetricProvider provider = new CodeMetricProvider();
		Assert.False(provider.IsValidMetric(Type("Invoice", 3)));
	}

	[Fact]
	public void DefaultComparerPutsNullAndHigherValuesFirstAndRejectsOtherObjects() {
		IComparer comparer = ((ICodeMetricProvider)MemberCount()).Comparer;
		// Sizes 1, null and 4 sort to null, then 4, then 1: null first, then higher values before
		// lower ones.
		ArrayList types = new ArrayList { Type("Small", 1), null, Type("Big", 4) };
		types.Sort(comparer);
		Assert.Null(types[0]);
		Assert.Equal("Big", ((Class)types[1]).Name);
		Assert.Equal(0, comparer.Compare(Type("A", 2), Type("B", 2)));
		ArgumentException e = Assert.Throws<ArgumentException>(() => comparer.Compare("text", Type("A", 1)));
		// A string as the first argument is rejected, and the exception names that parameter x.
		Assert.Equal("x", e.ParamName);
	}

	[Fact]
	public void AComparerFromItsHandlerReplacesTheDefaultOne() {
		CodeMetricProvider metric = MemberCount();
		IComparer mine = Comparer.Default;
		metric.GetMetricComparer += (sender, e) => e.Comparer = mine;
		Assert.Same(mine, ((ICodeMetricProvider)metric).Comparer);
	}
}
