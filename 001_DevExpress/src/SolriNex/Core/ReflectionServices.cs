using System;
using System.ComponentModel;
using System.Reflection;
using DevExpress.SolriNex.Common;
namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// A collection of static common .Net object manipulation routines for working with properties, methods, fields
	/// and so forth.
	/// </summary>
	public sealed class ReflectionServices : Service
	{
        /// <summary>
        /// Sentinel name that HasProperty treats as "any property". It is compared by value, so
        /// callers pass this exact text.
        /// </summary>
        internal static string STR_NoPropertyName = "($NONE$)";

		internal ReflectionServices()
		{
		}

		protected internal override string Name { get { return "Reflection"; } }
		
		/// <summary>
		/// Comparison of two types by their full name (namespace + type).
		/// </summary>
		/// <remarks>No parameters may be null</remarks>
		/// <param name="aType">Type that we retrieved via some means, e.g. Member.MemberType</param>
		/// <param name="aMatchType">Type must be equal to this type</param>
		/// <param name="aDescendantsAreValid">Should we search the type inheritance hierarchy looking for this type?</param>
		/// <returns>True if aType is an instance oj aMatchType.  When the aDescendantsAreValid parameter
		/// is false, this method will only return true if the two types match exactly.</returns>
		public bool TypesMatch(Type aType, string aMatchType, bool aDescendantsAreValid)
		{
			// An exact full-name match wins regardless of aDescendantsAreValid. Only when that
			// fails does the base-type chain get walked.
			if (aType.FullName == aMatchType)
				return true;
				
			return aDescendantsAreValid && InheritsFrom(aType, aMatchType);
		}
		
		/// <summary>
		/// Determine if an object has a property with the given name.
		/// </summary>
		/// <param name="aObject">Object that may have the property</param>
		/// <param name="aPropertyType">Type of the property being searched for; "" to search for any type</param>
		/// <param name="aPropertyName">Name of the property; $NONE$ to search for any property</param>
		/// <returns>True if a match is found</returns>
		public bool HasProperty(object aObject, string aPropertyType, string aPropertyName)
		{
			return HasProperty(aObject, aPropertyType, aPropertyName, true);
		}
		
		/// <summary>
		/// Determine if an object has a property with the given name.
		/// </summary>
		/// <param name="aObject">Object that may have the property</param>
		/// <param name="aPropertyType">Type of the property being searched for; "" to search for any type</param>
		/// <param name="aPropertyName">Name of the property; $NONE$ to search for any property</param>
		/// <param name="aDescendantsAreValid">When searching for a specific property type, do we accept a property
		///   property of a derived type?</param>
		/// <returns>True if a match is found</returns>
		public bool HasProperty(object aObject, string aPropertyType, string aPropertyName, bool aDescendantsAreValid)
		{
			return HasProperty(aObject, aPropertyType, aPropertyName, aDescendantsAreValid, false);
		}

		/// <summary>
		/// Determine if an object has a property with the given name.
		/// </summary>
		/// <param name="aObject">Object that may have the property</param>
		/// <param name="aPropertyType">Type of the property being searched for; "" to search for any type</param>
		/// <param name="aPropertyName">Name of the property; $NONE$ to search for any property</param>
		/// <param name="aDescendantsAreValid">When searching for a specific property type, do we accept a property
		///   property of a derived type?</param>
		/// <param name="aMustBeBrowsable">Object must be browsable</param>
		/// <returns>True if a match is found</returns>
		public bool HasProperty(object aObject, string aPropertyType, string aPropertyName, bool aDescendantsAreValid,
			bool aMustBeBrowsable)
		{
			if (aObject == null)
				return false;
				
			PropertyDescriptorCollection props = TypeDescriptor.GetProperties(aObject);
			// With the sentinel name, any property whose type matches is enough. Note that the
			// empty-type wildcard is not applied in this branch, so aPropertyType must name a real
			// type.
			if (aPropertyName == STR_NoPropertyName)
			{
				foreach (PropertyDescriptor prop in props)
				{
					if (TypesMatch(prop.PropertyType, aPropertyType, aDescendantsAreValid))
						if (!aMustBeBrowsable || prop.IsBrowsable)
							return true;
				}
				return false;
			}
			foreach (PropertyDescriptor prop in props)
			{
				if (prop.Name == aPropertyName)
				{
					// An empty type string accepts any type for the named property. A
					// non-browsable match is skipped with continue rather than returning false, so
					// a later property of the same name can still match.
					if (aPropertyType == "")
					{
						if (aMustBeBrowsable && !prop.IsBrowsable)
							continue;
						return true;
					}
					if (TypesMatch(prop.PropertyType, aPropertyType, aDescendantsAreValid))
						if (!aMustBeBrowsable || prop.IsBrowsable)
							return true;
				}
			}
			return false;
		}
		
		public bool HasBrowsableProperty(object aObject, string aPropName)
		{
			PropertyDescriptor prop = GetPropertyDescriptor(aObject, aPropName);
			if (prop == null)
				return false;
				
			return prop.IsBrowsable;
		}
		
		/// <summary>
		/// Scan the type inheritance hierarchy to determine if any type in the hierarchy matches a given type name.
		/// </summary>
		/// <remarks>No parameters may be null</remarks>
		/// <param name="aTestType">First type to test</param>
		/// <param name="aTypeName">TypeName to compare</param>
		/// <returns>True if any ancestor type has the given name</returns>
		public bool InheritsFrom(Type aTestType, string aTypeName)
		{
			// Walks BaseType until it reaches null past object, comparing full names, so generic
			// and nested names must match FullName exactly.
			if (aTestType == null) return false;
			if (aTestType.FullName == aTypeName) return true;
			return InheritsFrom(aTestType.BaseType, aTypeName);
		}

		/// <summary>
		/// Scan the type inheritance hierarchy to determine if any type in the hierarchy matches a given type.
		/// </summary>
		/// <remarks>No parameters may be null</remarks>
		/// <param name="aTestType">First type to test</param>
		/// <param name="aAncestorType">Ancestor type to compare</param>
		/// <returns>True if any ancestor type has the given name</returns>
		public bool InheritsFrom(Type aTestType, Type aAncestorType)
		{
			return InheritsFrom(aTestType, aAncestorType.FullName);
		}
	
		/// <summary>
		/// Searches public methods from aType up through its base types and invokes the first one
		/// whose name matches. The match is by name only, so among overloads, whichever GetMethods
		/// lists first is called. A method that is not found throws rather than returning null.
		/// </summary>
		public object CallStaticVirtualMethod(Type aType, string aMethodName, object[] aArgs)
		{
			if (aType == null)
				throw new ArgumentException("ReflectionServices.CallStaticVirtualMethod: aType == null.");

			string typeName = aType.FullName;
			while (aType != null)
			{
				MemberInfo[] mems = aType.GetMethods();
				foreach(MemberInfo mem in mems)
				{
					if (mem.Name == aMethodName)
						return CallStaticMethod(mem, aArgs);
				}

				aType = aType.BaseType;
			}
			// Method was not found, the user is checking for an unimplemented method and should
			// update their parser.
			throw new ZenmeRixException("CallStaticVirtualMethod: Static method \"{0}\" not found in {1}.", new object[] {aMethodName, typeName});
		}

		public object CallStaticVirtualMethod(Type aType, string aMethodName)
		{
			return CallStaticVirtualMethod(aType, aMethodName, new object[] {});
		}
		
		/// <summary>
		/// Starts the search at the base type, which skips any method of that name declared on
		/// aType itself.
		/// </summary>
		public object CallInheritedStaticMethod(Type aType, string aMethodName, object[] aArgs)
		{
			if (aType == null) throw new ArgumentException("ReflectionServices.CallInheritedStaticMethod: aType == null.");
			if (aType.BaseType == null) throw new ArgumentException("ReflectionServices.CallInheritedStaticMethod: aType.BaseType == null.");
			return CallStaticVirtualMethod(aType.BaseType, aMethodName, aArgs);
		}
		
		/// <summary>
		/// Call a static method with parameters
		/// </summary>
		/// <param name="aMemberInfo">MemberInfo that describes the the static method which should be called</param>
		/// <param name="aArgs">Arguments to pass to the static method</param>
		/// <returns>Object that the method returned</returns>
		public object CallStaticMethod(MemberInfo aMemberInfo, object[] aArgs)
		{
			object result = null;
			try
			{
				Type aType = aMemberInfo.ReflectedType;
				result = aType.InvokeMember(aMemberInfo.Name, BindingFlags.InvokeMethod, null, aType, aArgs);
			}
			catch(Exception ex)
			{
				DevExpress.SolriNex.Diagnostics.Core.Log.SendException(ex);
			}
			return result;
		}

		/// <summary>
		/// Call a static method with no parameters
		/// </summary>
		/// <param name="aMemberInfo">MemberInfo that describes the the static method which should be called</param>
		/// <returns>Object that the method returned</returns>
		public object CallStaticMethod(MemberInfo aMemberInfo)
		{
            // A zero-length array serves as an empty argument list, since an array of any element
            // type can be passed as object[].
            Array[] emptyArguments = new Array[]{};
			return CallStaticMethod(aMemberInfo, emptyArguments);
		}
		
		/// <summary>
		/// Call a method on a type.
		/// </summary>
		public object CallStaticMethod(Type aType, string aMethodName, object[] aArgs)
		{
			MemberInfo[] mems = aType.GetMethods();
			foreach(MemberInfo mem in mems)
			{
				if (mem.Name == aMethodName)
					return CallStaticMethod(mem, aArgs);
			}
			return null;
		}
		
		/// <summary>
		/// Call a method on a type.
		/// </summary>
		public object CallStaticMethod(Type aType, string aMethodName)
		{
		    Array[] emptyArguments = new Array[]{};
			return CallStaticMethod(aType, aMethodName, emptyArguments);
		}
		
		/// <summary>
		/// Returns the FieldInfo for the specified field name in the given object or null if field was not found.
		/// </summary>
		/// <remarks>
		/// This search is case sensitve.
		/// </remarks>
		/// <param name="aObject">Object</param>
		/// <param name="aFieldName">Field Name</param>
		/// <returns>FieldInfo indicating whether the named field was found.</returns>
		public FieldInfo GetFieldInfo(object aObject, string aFieldName)
		{
			// Only public fields are searched. A null aObject throws here rather than returning
			// null.
			FieldInfo[] fields = aObject.GetType().GetFields();
			if (fields != null)
			{
				for (int x=0;x<fields.Length;x++) 
				{
					if (fields[x].Name == aFieldName)
						return fields[x];
				}
			}
			return null;
		}

		/// <summary>
		/// Only non-public instance fields are searched. Fields declared privately on a base class
		/// are not returned by GetFields on the derived type.
		/// </summary>
		public FieldInfo GetNonPublicFieldInfo(object aObject, string aFieldName)
		{
			FieldInfo[] fields = aObject.GetType().GetFields(BindingFlags.Instance | BindingFlags.NonPublic);
			if (fields != null)
			{
				for (int x=0;x<fields.Length;x++) 
				{
					if (fields[x].Name == aFieldName)
						return fields[x];
				}
			}
			return null;
		}
		
		public MemberInfo[] GetDefaultMembers(object aObject)
		{
			if (aObject == null)
				return null;
			return aObject.GetType().GetDefaultMembers();
		}
		
		/// <summary>
		/// Returns the first default member that is a property, typically an indexer. A null object
		/// gives null.
		/// </summary>
		public PropertyInfo GetDefaultProperty(object aObject)
		{
			if (aObject == null)
				return null;
			MemberInfo[] Members = GetDefaultMembers(aObject);
			foreach (MemberInfo member in Members)
			{
				if (member.MemberType == MemberTypes.Property)
				{
					return (PropertyInfo) member;
				}
			}
			return null;
		}

		public PropertyInfo GetPropertyInfo(object aObject, string aPropName)
		{
			// The name match is case-sensitive and returns the first property with that name, so
			// on overloaded indexers it returns whichever GetProperties lists first.
			PropertyInfo[] properties = aObject.GetType().GetProperties();
			foreach (PropertyInfo info in properties)
			{
				if (info.Name == aPropName)
					return info;
			}
			return null;
		}

		public PropertyDescriptor GetPropertyDescriptor(object aObject, string aPropName)
		{
			return GetPropertyDescriptor(aObject, aPropName, false);
		}
		
		/// <summary>
		/// Exceptions from Find are turned into null, so a failed lookup and a missing property
		/// look the same to callers.
		/// </summary>
		public PropertyDescriptor GetPropertyDescriptor(object aObject, string aPropName, bool aIgnoreCase)
		{
			PropertyDescriptorCollection propDescs = TypeDescriptor.GetProperties(aObject);
			if (propDescs == null)
				return null;
			try
			{
				return propDescs.Find(aPropName, aIgnoreCase);
			}
			catch
			{
				return null;
			}
		}
		
		public PropertyInfo GetNonPublicPropertyInfo(object aObject, string aPropName)
		{
			PropertyInfo[] properties = aObject.GetType().GetProperties(BindingFlags.Instance | BindingFlags.NonPublic);
			foreach (PropertyInfo info in properties)
			{
				if (info.Name == aPropName)
					return info;
			}
			return null;
		}
		
		/// <summary>
		/// For targets that have a property that has a default property
		/// this routine will find and return the default for the property.
		/// </summary>
		/// <param name="aObject">Target Object</param>
		/// <param name="aPropName">Property that has default</param>
		/// <param name="aCollection">Property that has default</param>
		/// <example>GetDefaultPropertyInfo(Me, "Attributes", out Collection)
		/// Me.Attributes["SomeAttribute"] is equal to Collection("SomeAttribute");
		/// GetDefaultProperty(Collection) or GetDefaultProperty("Attributes") would return
		/// PropertyInfo "SomeAttribute"</example>
		/// <returns>Default Property as PropertyInfo</returns>
		public PropertyInfo GetDefaultPropertyInfo(object aObject, string aPropName, out object aCollection)
		{
			// Given an object, search for the given property
			// if the given property is found, the return
			// of that property is used to search for that property's default property.
			aCollection = null;
			// Reads the named property from aObject, then looks up the default property of that
			// value. aCollection receives the value, which is the target the returned PropertyInfo
			// must be invoked on. A missing name leaves aCollection null and returns null.
			PropertyInfo[] properties = aObject.GetType().GetProperties();
			foreach (PropertyInfo info in properties)
			{
				if (info.Name == aPropName)
				{
					aCollection = info.GetValue(aObject, new object[] {});
					return GetDefaultProperty(aCollection);
				}
			}
			return null;
		}
		
		/// <summary>
		/// Retrieve the value for a property with a given name from an Object.
		/// </summary>
		/// <param name="aObject">Object from which to retrieve the value</param>
		/// <param name="aFieldName">Name of the field whose value is to be retrieved</param>
		/// <returns>Value of the field</returns>
		public object GetFieldValue(object aObject, string aFieldName)
		{
			FieldInfo info = GetFieldInfo(aObject, aFieldName);
			return info == null ? null : info.GetValue(aObject);
		}

		public object GetNonPublicFieldValue(object aObject, string aFieldName)
		{
			FieldInfo info = GetNonPublicFieldInfo(aObject, aFieldName);
			return info == null ? null : info.GetValue(aObject);
		}

		/// <summary>
		/// Sets a field to a given value
		/// </summary>
		/// <param name="aObject">Object to change</param>
		/// <param name="aFieldName">Field to change</param>
		/// <param name="aValue">Value to assign to the field</param>
		public void SetFieldValue(object aObject, string aFieldName, object aValue)
		{
			FieldInfo info = GetFieldInfo(aObject, aFieldName);
			if (info != null)
				info.SetValue(aObject, aValue);
		}

		/// <summary>
		/// Sets a field to a given value
		/// </summary>
		/// <param name="aObject">Object to change</param>
		/// <param name="aFieldName">Field to change</param>
		/// <param name="aValue">Value to assign to the field</param>
		public void SetNonPublicFieldValue(object aObject, string aFieldName, object aValue)
		{
			FieldInfo info = GetNonPublicFieldInfo(aObject, aFieldName);
			if (info != null)
				info.SetValue(aObject, aValue);
		}

		/// <summary>
		/// Retrieve the value for a property with a given name from an Object.
		/// </summary>
		/// <param name="aObject">Object from which to retrieve the value</param>
		/// <param name="aPropName">Name of the property whose value is to be retrieved</param>
		/// <returns>Value of the property</returns>
		public object GetValue(object aObject, string aPropName)
		{
			PropertyInfo info = GetPropertyInfo(aObject, aPropName);
			return info == null ? null : info.GetValue(aObject, new object[] {});
		}
		
		/// <summary>
		///  Retrieve the value for the default property from an Object.
		/// </summary>
		/// <param name="aObject">Object from which to retrieve the value</param>
		/// <param name="aArrayIndexes">Index of object desired from the default.</param>
		/// <returns>Value of the property</returns>	
		/// <example>GetValue(Me, "", "SomeValesindex");
		/// Returns Me("SomeValesindex") </example>
		public object GetValue(object aObject, string aPropName, params object[] aIndexes)
		{
			object Collection;
			PropertyInfo info = GetDefaultPropertyInfo(aObject, aPropName, out Collection);
			if (info != null)
			{
				object[] indexes = new object[aIndexes.Length];
				int i=0;
				foreach (object index in aIndexes)
				{
					indexes[i] = index;
					i++;
				}
				return info.GetValue(Collection, indexes);
			}
			return null;
		}
		
		/// <summary>
		/// Retrieve the value for a property with a given name from an Object.
		/// </summary>
		/// <param name="aObject">Object from which to retrieve the value</param>
		/// <param name="aPropName">Name of the property whose value is to be retrieved</param>
		/// <returns>Value of the property</returns>
		public object GetNonPublicValue(object aObject, string aPropName)
		{
			PropertyInfo info = GetNonPublicPropertyInfo(aObject, aPropName);
			return info == null ? null : info.GetValue(aObject, new object[] {});
		}
		
		/// <summary>
		/// For debugging - get a list of properties for an object.
		/// </summary>
		/// <returns>List of properties/values for an object</returns>
		public string GetPropertyValueList(object aObject)
		{
		    string endl = "\r\n";            
			if (aObject == null)
				return "(Object is null)";

			string propList = String.Format("{0} Properties:", aObject.GetType().Name);
			propList += endl + "-------------------";
			
			PropertyInfo[] properties = aObject.GetType().GetProperties();
			object val;
			foreach (PropertyInfo info in properties)
			{
				if (info.GetIndexParameters().Length > 0)
					continue;
				val = info.GetValue(aObject, new object[] {});
				propList += endl + String.Format("{0} = \"{1}\"", info.Name, val);
			}
			return propList;
		}

		/// <summary>
		/// Sets a property to a given value
		/// </summary>
		/// <param name="aObject">Object to change</param>
		/// <param name="aPropName">Property to change</param>
		/// <param name="aValue">Value to assign to the property</param>
		public void SetProperty(object aObject, string aPropName, object aValue)
		{
			// Goes through TypeDescriptor, so type converters and change notifications of the
			// descriptor apply. SetValue uses plain reflection instead.
			PropertyDescriptor info = GetPropertyDescriptor(aObject, aPropName);
			if (info != null)
				info.SetValue(aObject, aValue);
		}

		/// <summary>
		/// Sets a property to a given value
		/// </summary>
		/// <param name="aObject">Object to change</param>
		/// <param name="aPropName">Property to change</param>
		/// <param name="aValue">Value to assign to the property</param>
		public void SetValue(object aObject, string aPropName, object aValue)
		{
			PropertyInfo info = GetPropertyInfo(aObject, aPropName);
			if (info != null)
				info.SetValue(aObject, aValue, new object[] {});
		}
		
		/// <summary>
		/// Set the default property.
		/// </summary>
		/// <param name="aObject">Object to change</param>
		/// <param name="aPropName">Property to change, assumed to be a collection</param>
		/// <param name="aValue">Value to assign to the property</param>
		/// <param name="aIndexes">Item in the collection</param>
		/// <example>SetValue(Me, "Attributes", "SomeAttribute", myMasterAttribute)
		/// Results in:  Attributes("SomeAttribute") = myMasterAttribute</example>

		public void SetValue(object aObject, string aPropName, object aValue, params object[] aIndexes)
		{
			object Collection;
			PropertyInfo info = GetDefaultPropertyInfo(aObject, aPropName, out Collection);

			if (info != null)
			{
				object[] indexes = new object[aIndexes.Length];
				int i=0;
				foreach (object index in aIndexes)
				{
					indexes[i] = index;
					i++;
				}
				info.SetValue(Collection, aValue, indexes);
			}
		}		
		
		public void SetNonPublicValue(object aObject, string aPropName, object aValue)
		{
			PropertyInfo info = GetNonPublicPropertyInfo(aObject, aPropName);
			if (info != null)
				info.SetValue(aObject, aValue, new object[] {});
		}
		
		/// <summary>
		/// Convert a given string into a specified enum value
		/// </summary>
		/// <param name="enumType">Specified enum type</param>
		/// <param name="value">string to convert</param>
		/// <returns>Enum of the specified type</returns>
		public object StringToEnum(Type enumType, string value)
		{
			return StringToEnum(enumType,value,false);
		}
		
		/// <summary>
		/// Convert a given string into a specified enum value
		/// </summary>
		/// <param name="enumType">Specified enum type</param>
		/// <param name="value">string to convert</param>
		/// <param name="ignoreCase">Ignore the case of the the string</param>
		/// <returns></returns>
		public object StringToEnum(Type enumType, string value, bool ignoreCase)
		{
			// Parse failures, such as an unknown name or an empty string, return null instead of
			// throwing. Only a non-enum type throws.
			if (!enumType.IsEnum) throw new ArgumentException("The passed object should be descendant of System.Enum", "enumType");
			try
			{
				return Enum.Parse(enumType, value,ignoreCase);
			}
			catch(Exception)
			{
				return null;
			}
		}
	}
}
