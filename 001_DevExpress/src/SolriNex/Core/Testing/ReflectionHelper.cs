/*
 * Provides reflection utilities that find attributes, methods and properties by name strings
 * rather than by compile-time types. Attributes are matched by type name among custom attributes,
 * including inherited ones. Methods are matched by name and by their parameter types' full names,
 * and properties are looked up as public instance properties. Lookups return null or a default on
 * null or empty input or when nothing matches, and the attribute lookups swallow exceptions.
 */
using System;
using System.Collections.Generic;

using System.Reflection;
using DevExpress.SolriNex.StructuralParser;
using Attribute = System.Attribute;


namespace DevExpress.SolriNex.Core.Testing
{
	public static class ReflectionHelper
	{
		public static Type FindAttributeType(MethodInfo method, string attrName)
		{
			if (method == null || string.IsNullOrEmpty(attrName))
				return null;

			Attribute attr = FindAttribute(method, attrName);
			if (attr != null)
				return attr.GetType();

			return null;
		}

		/// <summary>
		/// Unlike GetAttribute, this also accepts the short type name, so "TestAttribute" and
		/// "Ns.TestAttribute" find the same attribute. The name is compared exactly, with no
		/// "Attribute" suffix added.
		/// </summary>
		public static Attribute FindAttribute(MethodInfo method, string attrName)
		{
			if (method == null || string.IsNullOrEmpty(attrName))
				return null;
			try
			{
				object[] customs = method.GetCustomAttributes(true);
				if (customs != null)
				{
					foreach (object c in customs)
					{
						if (c == null)
							continue;
						
						Type type = c.GetType();
						if (type == null)
							continue;

						if (type.Name == attrName || type.FullName == attrName)
						{
							return c as Attribute;
						}
					}
				}
			}
			catch
			{ }
			

			return null;
		}

		public static T GetPropertyValue<T>(object obj, string name)
		{
			object val = GetPropertyValue(obj, name);
			// A missing property and a value of another type both give default(T), for example 0
			// for int.
			if (val == null || !(val is T)) 
				return default(T);
			return (T)val;
		}

		public static object GetPropertyValue(object obj, string name)
		{
			if (obj == null || string.IsNullOrEmpty(name))
				return null;

			// Any Type object is rejected, so static properties cannot be read by passing a type.
			Type testType = obj as Type;
			if (testType != null)
				return null;

			Type type = obj.GetType();
			PropertyInfo pi = type.GetProperty(name, BindingFlags.Instance | BindingFlags.Public);
			if (pi == null)
				return null;
			
			return pi.GetValue(obj, null);
		}

		public static object CreateInstance(string assemlyFullName, string fullTypeName)
		{
			if (string.IsNullOrEmpty(assemlyFullName) || string.IsNullOrEmpty(fullTypeName))
				return null;

			// Loads the assembly by display name into the current AppDomain, runs the type's
			// public parameterless constructor, and returns the object instead of an ObjectHandle.
			return AppDomain.CurrentDomain.CreateInstanceAndUnwrap(assemlyFullName, fullTypeName);
		}

		public static MethodInfo GetMethodInfo(string typeFullName, string methodName, string[] paramTypes)
		{
			if (string.IsNullOrEmpty(typeFullName) || string.IsNullOrEmpty(methodName) || paramTypes == null)
				return null;

			// Type.GetType with a name that is not assembly-qualified searches only the calling
			// assembly and mscorlib.
			return GetMethodInfo(Type.GetType(typeFullName), methodName, paramTypes);
		}

		public static MethodInfo GetMethodInfo(object instance, string methodName, string[] paramTypes)
		{
			if (instance == null || string.IsNullOrEmpty(methodName) || paramTypes == null)
				return null;

			return GetMethodInfo(instance.GetType(), methodName, paramTypes);
		}

		/// <summary>
		/// Searches public and non-public, instance and static methods and returns the first
		/// overload whose parameter full names match in order, for example
		/// ["System.Int32","System.String"]. An empty array matches a parameterless method.
		/// </summary>
		public static MethodInfo GetMethodInfo(Type type, string methodName, string[] paramTypes)
		{
			if (type == null || string.IsNullOrEmpty(methodName) || paramTypes == null)
				return null;
			MethodInfo[] methods = type.GetMethods(BindingFlags.Instance |
													BindingFlags.Public | BindingFlags.NonPublic | 
													BindingFlags.Static);
			if (methods == null || methods.Length == 0)
				return null;

			foreach (MethodInfo method in methods)
			{
				if (method.Name != methodName)
					continue;
				ParameterInfo[] realParams = method.GetParameters();
				if (realParams.Length != paramTypes.Length)
					continue;

				if (realParams.Length == 0)
					return method;

				bool equal = true;
				for (int i = 0; i < realParams.Length; i++)
				{
					// Generic parameter types such as T have a null FullName, so they never match
					// a supplied string.
					if (realParams[i].ParameterType.FullName != paramTypes[i])
					{
						equal = false;
						break;
					}
				}

				if (equal)
					return method;
			}
			return null;
		}

		public static MethodInfo GetMethodWithAttribute(object instance, string attrFullName, bool searchInBaseTypes)
		{
			if (instance == null || string.IsNullOrEmpty(attrFullName))
				return null;

			return GetMethodWithAttribute(instance.GetType(), attrFullName, searchInBaseTypes);
		}

		/// <summary>
		/// Matches attributes by full name only. When no method matches and searchInBaseTypes is
		/// set, the search repeats on the base type, stopping before System.Object; this reaches
		/// private base-class methods that GetMethods does not return for a derived type.
		/// </summary>
		public static MethodInfo GetMethodWithAttribute(Type type, string attrFullName, bool searchInBaseTypes)
        {
			if (type == null || string.IsNullOrEmpty(attrFullName))
				return null;

			MethodInfo[] methods = type.GetMethods(BindingFlags.Instance |
													BindingFlags.Public | BindingFlags.NonPublic | 
													BindingFlags.Static);

			if (methods == null || methods.Length == 0)
				return null;

			foreach (MethodInfo method in methods)
			{
				if (MethodContainsAttribute(method, attrFullName))
					return method;
			}

			if (!searchInBaseTypes)
				return null;

			Type baseType = type.BaseType;
			if (baseType == null || baseType.FullName == "System.Object")
				return null;

			return GetMethodWithAttribute(baseType, attrFullName, searchInBaseTypes);
        }

		public static MethodInfo[] GetAllMethodsWithAttribute(object instance, string attrFullName)
		{
			if (instance == null || string.IsNullOrEmpty(attrFullName))
				return null;

			return GetAllMethodsWithAttribute(instance.GetType(), attrFullName);
		}
		
		/// <summary>
		/// Does not walk base types, and returns an empty array when methods exist but none carry
		/// the attribute.
		/// </summary>
		public static MethodInfo[] GetAllMethodsWithAttribute(Type type, string attrFullName)
		{
			if (type == null || string.IsNullOrEmpty(attrFullName))
				return null;

			MethodInfo[] methods = type.GetMethods(BindingFlags.Instance |
													BindingFlags.Public | BindingFlags.NonPublic | 
													BindingFlags.Static);

			if (methods == null || methods.Length == 0)
				return null;

			List<MethodInfo> result = new List<MethodInfo>();
			foreach (MethodInfo method in methods)
			{
				if (MethodContainsAttribute(method, attrFullName))
					result.Add(method);
			}
			return result.ToArray();
		}

		public static bool MethodContainsAttribute(MemberInfo member, string attrFullName)
		{
			return MemberContainsAttribute(member, attrFullName);
		}

		public static bool MemberContainsAttribute(MemberInfo member, string attrFullName)
		{
			return !(GetAttribute(member, attrFullName) == null);
		}

		public static Attribute GetAttribute(ICustomAttributeProvider member, string attrFullName)
		{
			if (member == null || string.IsNullOrEmpty(attrFullName))
				return null;
			try
			{
				// inherit is true, so attributes on overridden base members count too; any
				// exception is treated as not found.
				object[] attrs = member.GetCustomAttributes(true);
				foreach (object obj in attrs)
				{
					Type type = obj.GetType();
					if (type != null && type.FullName == attrFullName)
						return obj as Attribute;
				}
			}
			catch
			{ }
			return null;
		}
	}
}
