/*
 * Describes a single test as a serializable value: a full name, optional parameter values and
 * types, a description, a category, a framework-specific key and flags. Equality first requires
 * the same FullName, then is decided by NativeKey when both sides have one, and otherwise by
 * parameter types and values. Hashing uses FullName alone, so equal objects share a hash. Static
 * helpers build a display name with a parameter list, split parameter values out of such a name
 * and look up parameter type names through reflection.
 */
using System;
using System.Collections.Generic;

namespace DevExpress.SolriNex.Core.Testing
{
	[Serializable]
	public class NativeTestMethod
	{
		public string FullName { get; set; }	// System.Xml.Ns.testMethod(testId, testName)

		#region Optional info
		public string Description { get; set; }	// description attribute value
		public string Category { get; set; }	// category attribute 
		public string[] Parameters { get; set; }// testcase attribute values: [TestCase(1, 55)]
		public string[] ParametersTypes { get; set; }// testcase attribute types: [TestCase(1, 55)]
		public string NativeKey { get; set; }// additional id's of tests for different frameworks
		public bool Explicit { get; set; }
		public bool ForceDinamic { get; set; }
		#endregion

		public NativeTestMethod(string fullName)
		{
			FullName = fullName;
		}

		public NativeTestMethod(string fullName, string[] parameters, string[] paramTypes)
			: this(fullName)
		{
			Parameters = parameters;
			ParametersTypes = paramTypes;
		}

		#region Equals Methods

		public static
		 bool operator ==(NativeTestMethod left, NativeTestMethod right)
		{
			// The object casts avoid recursing into this operator; two nulls are equal, and a null
			// never equals a non-null value.
			if ((object)left == null)
				return (object)right == null;
			return left.Equals(right);
		}

		public static
		 bool operator !=(NativeTestMethod left, NativeTestMethod right)
		{
			return !(left == right);
		}


		public override bool Equals(Object obj)
		{
			if (obj is NativeTestMethod)
				return Equals((NativeTestMethod)obj);

			return base.Equals(obj);
		}

		/// <summary>
		/// Parameter types are compared only when this instance has them. If this instance has no
		/// Parameters, the other side matches only when it has none either. Example: both named
		/// "Ns.T.M" with Parameters ["1","55"] on each side and no types give true.
		/// </summary>
		public bool Equals(NativeTestMethod test)
		{
			if (test == null)
				return false;

			if (String.Compare(FullName, test.FullName) != 0)
				return false;

			// When both sides have a non-empty NativeKey, it alone decides and the parameters are
			// not checked.
			if (!string.IsNullOrEmpty(NativeKey) && !string.IsNullOrEmpty(test.NativeKey))
				return String.Compare(NativeKey, test.NativeKey) == 0;

			if (ParametersTypes != null)
			{
				if (test.ParametersTypes == null || ParametersTypes.Length != test.ParametersTypes.Length)
					return false;

				for (int i = 0; i < ParametersTypes.Length; i++)
				{
					if (String.Compare(ParametersTypes[i], test.ParametersTypes[i]) != 0)
						return false;
				}
			}

			if (Parameters != null)
			{
				if (test.Parameters == null || Parameters.Length != test.Parameters.Length)
					return false;

				for (int i = 0; i < Parameters.Length; i++)
				{
					if (String.Compare(Parameters[i], test.Parameters[i]) != 0)
						return false;
				}
			}
			else
			{
				return test.Parameters == null || test.Parameters.Length == 0;
			}

			return true;
		}

		public override int GetHashCode()
		{
			// Only FullName is hashed; this stays consistent with Equals because objects with
			// different names never compare equal.
			return FullName == null ? 0 : StringComparer.CurrentCulture.GetHashCode(FullName);
		}
		
		#endregion

		public override string ToString()
		{
			if (string.IsNullOrEmpty(FullName))
				return base.ToString();

			return GetDisplayedName(FullName, ParametersTypes, Parameters);
		}

		public static string GetDisplayedName(string name, string[] parametersTypes, string[] parameters)
		{
			// A name that already contains "(" is returned unchanged. Example: "Ns.T.M" with
			// parameters ["1","55"] gives "Ns.T.M(1,55)"; with no values and no types it gives
			// "Ns.T.M()"; with types but no values it stays "Ns.T.M".
			int pos = name.IndexOf("(");
			if (pos >= 0)
				return name;
			if (parameters == null || parameters.Length == 0)
			{
				if (parametersTypes == null || parametersTypes.Length == 0)
					return name + "()";
				return name;
			}

			string p = string.Join(",", parameters);
			return name + "(" + p + ")";
		}
	
		public static string[] GetParamValues(string testName)
		{
			int pos = testName.IndexOf('(');
			if (pos < 0) return null;

			// Assumes the name ends with ")". Example: "M(1, 55)" gives the text "1, 55" and
			// values ["1","55"], while "M()" gives a single empty string. Commas inside a value
			// are not treated specially.
			string paramsList = testName.Substring(pos + 1, testName.Length - pos - 2);
			testName = testName.Remove(pos);
			string[] values = paramsList.Split(new string[] {","}, StringSplitOptions.None);
			for (int i = 0; i < values.Length; i++)
			{
				 values[i] = values[i].Trim();
			}
			return values;
		}

		/// <summary>
		/// Takes the first public method with this name and parameter count and returns its
		/// parameter types' full names; overloads with the same count are not told apart.
		/// </summary>
		public static string[] GetParamTypes(System.Reflection.Assembly assembly, string typeFullName, string methodName, int paramCount)
		{
			if (assembly == null || string.IsNullOrEmpty(typeFullName) || string.IsNullOrEmpty(methodName) || paramCount <= 0)
				return null;
			Type type = assembly.GetType(typeFullName);
			if (type == null)
				return null;

			foreach (System.Reflection.MethodInfo method in type.GetMethods())
			{
				if (method.Name != methodName)
					continue;
				System.Reflection.ParameterInfo[] ps = method.GetParameters();
				if (ps == null || ps.Length != paramCount)
					continue;
				List<string> result = new List<string>();
				foreach (System.Reflection.ParameterInfo p in ps)
				{
					result.Add(p.ParameterType.FullName);
				}
				return result.ToArray();
			}
			return null;
		}
	}
}
