/*
 * Declares Sample<T>, whose members each exercise one metadata feature read by MetaDataTests. The
 * assembly-level InternalsVisibleTo names the friend that test checks.
 */
using System.Collections.Generic;
using System.Runtime.CompilerServices;

[assembly: InternalsVisibleTo("DevExpressZenmeRix.Friend")]

namespace DevExpressZenmeRix.Tests.Data {
	// The assembly the tests read is this test assembly; Sample gives them known members.
	public class Sample<T> {
		/// <summary>
		/// The only field, as the field-list test requires.
		/// </summary>
		public T Value;
		public Sample() { }
		/// <summary>
		/// Covers a generic method parameter, a by-ref parameter and a params array.
		/// </summary>
		public static TResult Convert<TResult>(T item, ref int count, params string[] names) { return default(TResult); }
		public List<T> Wrap(int[,] grid, int? size, out long total) { total = 0; return null; }
		/// <summary>
		/// Covers a pointer and a nested generic instance built on T.
		/// </summary>
		public unsafe void Point(byte* data, Dictionary<string, List<T>> map) { }
		/// <summary>
		/// The switch and five ldstr strings give the instruction test its operands and jump
		/// targets.
		/// </summary>
		public string Greeting(int n) {
			switch (n) {
				case 0: return "zero";
				case 1: return "one";
				case 2: return "two";
				case 3: return "three";
			}
			return "many";
		}
		public int Guarded(string text) {
			try { return text.Length; }
			catch (System.NullReferenceException) { return -1; }
			catch (System.Exception e) when (e.Message != null) { return -2; }
		}
		public static string Show<TItem>(TItem item) where TItem : System.IComparable { return item.ToString(); }
		/// <summary>
		/// Loaded without LoadInternalElements because of the friend assembly; Secret needs
		/// LoadPrivateElements.
		/// </summary>
		internal void Hidden() { }
		private void Secret() { }
	}
}
