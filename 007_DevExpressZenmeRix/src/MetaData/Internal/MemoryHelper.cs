/*
 * Keeps two lock-guarded pools of reusable ArrayList and StringBuilder instances, and estimates an
 * object's memory size by reflecting over its instance fields. An instance returns to a pool only
 * through its Release method, which clears it before queueing it. Request hands out a queued
 * instance, growing its capacity if needed, or creates a new one when the pool is empty. The size
 * estimate starts at GetObjectFieldSize, which sums GetFieldSize over fields cached per type;
 * nested structs and arrays recurse through GetObjectFieldSize, GetArraySize and GetSize. Shared
 * read-only empty arrays are exposed as well.
 */
using System;
using System.Text;
using System.Reflection;
using System.Collections;

using DevExpress.ZenmeRix.MetaData.Internal.Info;
using DevExpress.SolriNex.Struct;
using FieldInfo = System.Reflection.FieldInfo;
using TypeInfo = DevExpress.ZenmeRix.MetaData.Internal.Info.TypeInfo;

namespace DevExpress.ZenmeRix.MetaData.Internal
{
	internal sealed class MemoryHelper
	{
		private MemoryHelper()
		{}

		/// <summary>
		/// Released instances wait here in first-in, first-out order, and each queue object is also
		/// the lock for every access to it.
		/// </summary>
		private static Queue g_ArrayLists = new Queue();
		private static Queue g_StringBuilders = new Queue();

		public static ArrayList RequestArrayList()
		{
			return RequestArrayList(0);
		}

		/// <summary>
		/// A new list starts with minCapacity; a pooled list is grown to minCapacity but never
		/// shrunk, so it may have more capacity than asked for.
		/// </summary>
		public static ArrayList RequestArrayList(int minCapacity)
		{
			lock (g_ArrayLists)
			{
				if (g_ArrayLists.Count == 0)
					return new ArrayList(minCapacity);
				
				ArrayList list = (ArrayList)g_ArrayLists.Dequeue();
				if (list.Capacity < minCapacity)
					list.Capacity = minCapacity;
				return list;
			}
		}

		public static void ReleaseArrayList(ArrayList list)
		{
			if (list == null)
				throw new ArgumentNullException("list");
			
			// Clearing runs outside the lock, before the list can be handed to another requester.
			list.Clear();

			lock (g_ArrayLists)
			{
				g_ArrayLists.Enqueue(list);
			}
		}

		public static StringBuilder RequestStringBuilder()
		{
			// New builders get a starting capacity of 256 unless the caller asks for another.
			return RequestStringBuilder(256);
		}

		public static StringBuilder RequestStringBuilder(int minCapacity)
		{
			lock (g_StringBuilders)
			{
				if (g_StringBuilders.Count == 0)
					return new StringBuilder(minCapacity);
				
				StringBuilder builder = (StringBuilder)g_StringBuilders.Dequeue();
				if (builder.Capacity < minCapacity)
					builder.Capacity = minCapacity;
				return builder;
			}
		}

		public static void ReleaseStringBuilder(StringBuilder builder)
		{
			if (builder == null)
				throw new ArgumentNullException("builder");
			
			// Setting Length to 0 empties the builder but keeps its allocated capacity for the
			// next user.
			builder.Length = 0;
			
			lock (g_StringBuilders)
			{
				g_StringBuilders.Enqueue(builder);
			}
		}

		/// <summary>
		/// Estimates the bytes for one array element of the given type. Primitives and enums use
		/// their primitive width, and structs sum their fields. Reference types count a 4-byte
		/// header plus two bytes per string character or the summed element sizes of an array; null
		/// values and other reference types count only the header. Example: "abc" gives 4 + 3*2 =
		/// 10.
		/// </summary>
		private static int GetSize(Type type, object value)
		{
			int m_HeaderSize = 4;
			if (type.IsPrimitive)
			{
				return GetPrimitiveSize(type);
			}
			else if (type.IsEnum)
			{
				return GetPrimitiveSize(Enum.GetUnderlyingType(type));
			}
			else if (type.IsValueType)
			{
				// Here value is the boxed struct element, so its fields are summed recursively.
				return GetObjectFieldSize(value);
			}
			else
			{
				int size = m_HeaderSize;
				if (type.FullName == "System.String")
				{
					if (value != null)
					{
						size += ((string)value).Length * 2;
					}
				}
				else if (type.IsArray)
				{
					if (value != null)
					{
						size += GetArraySize((Array)value);
					}
				}
				return size;
			}
		}

		/// <summary>
		/// Uses the same rules as GetSize, but reads the field's value from obj only when it is
		/// needed: for structs, strings and arrays.
		/// </summary>
		private static int GetFieldSize(FieldInfo field, object obj)
		{
			int m_HeaderSize = 4;
			if (field == null)
				throw new ArgumentNullException("field");
			
			if (obj == null)
				throw new ArgumentNullException("obj");
			
			Type type = field.FieldType;
			if (type.IsPrimitive)
			{
				return GetPrimitiveSize(type);
			}
			else if (type.IsEnum)
			{
				return GetPrimitiveSize(Enum.GetUnderlyingType(type));
			}
			else if (type.IsValueType)
			{
				return GetObjectFieldSize(field.GetValue(obj));
			}
			else
			{
				int size = m_HeaderSize;
				// Reference fields of any other type add only the 4-byte header; the referenced
				// object is not followed.
				if (type.FullName == "System.String" || type.IsArray)
				{
					object value = field.GetValue(obj);
					if (value != null)
					{
						if (type.FullName == "System.String")
						{
							size += ((string)value).Length * 2;
						}
						else
						{
							size += GetArraySize((Array)value);
						}
					}
				}
				return size;
			}
		}

		/// <summary>
		/// Sums GetSize over every element using the array's element type. Example: new int[3]
		/// gives 12, and new string[] { "ab", null } gives (4 + 2*2) + 4 = 12.
		/// </summary>
		private static int GetArraySize(Array array)
		{
			if (array == null)
				throw new ArgumentNullException("array");
			
			int size = 0;

			int count = array.Length;
			Type elementType = array.GetType().GetElementType();

			for (int i = 0; i < count; i++)
			{
				size += GetSize(elementType, array.GetValue(i));
			}
			
			return size;
		}

		private static int GetPrimitiveSize(Type type)
		{
			if (type == null)
				throw new ArgumentNullException("type");
			
			if (type.IsPrimitive == false)
				throw new ArgumentException("type is not primitive.", "type");

			// Primitives that match no case, such as IntPtr and UIntPtr, fall through to the
			// default and count as 0.
			switch (type.FullName)
			{
				case "System.Boolean":
				case "System.SByte":
				case "System.Byte":
					return 1;
				case "System.Char":
				case "System.Int16":
				case "System.UInt16":
					return 2;
				case "System.Int32":
				case "System.UInt32":
				case "System.Single":
					return 4;
				case "System.Int64":
				case "System.UInt64":
				case "System.Double":
					return 8;
				default:
					return 0;
			}
		}

		/// <summary>
		/// Caches each type's public and non-public instance fields, so reflection runs once per
		/// type. Lookup and insertion share one lock, so a type is never added twice.
		/// </summary>
		private static Hashtable g_FieldsByType = new Hashtable();
		private static FieldInfo[] GetObjectFields(object obj)
		{
			if (obj == null)
				throw new ArgumentNullException("obj");
			
			Type type = obj.GetType();

			FieldInfo[] fields;
			lock (g_FieldsByType)
			{
				fields = (FieldInfo[])g_FieldsByType[type];
				if (fields == null)
				{
					fields = type.GetFields(BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic);
					g_FieldsByType.Add(type, fields);
				}
			}
			return fields;
		}

		/// <summary>
		/// Null gives 0. Otherwise the result is the sum of the field estimates; no header for obj
		/// itself is added. Example: a struct holding an int and a double gives 4 + 8 = 12.
		/// </summary>
		public static int GetObjectFieldSize(object obj)
		{
			if (obj == null)
				return 0;
			
			int size = 0;

			FieldInfo[] fields = GetObjectFields(obj);
			foreach (FieldInfo field in fields)
			{
				size += GetFieldSize(field, obj);
			}
			return size;
		}

		/// <summary>
		/// Shared zero-length arrays. They have no elements to change, so one instance can serve
		/// every caller.
		/// </summary>
		public static readonly CustomAttributeInfo[] EmptyCustomAttributeArray = new CustomAttributeInfo[0];
		public static readonly TypeInfo[] EmptyTypeArray = new TypeInfo[0];
		public static readonly DevExpress.ZenmeRix.MetaData.Internal.Info.FieldInfo[] EmptyFieldArray = new DevExpress.ZenmeRix.MetaData.Internal.Info.FieldInfo[0];
		public static readonly DevExpress.ZenmeRix.MetaData.Internal.Info.MethodInfo[] EmptyMethodArray = new DevExpress.ZenmeRix.MetaData.Internal.Info.MethodInfo[0];
		public static readonly DevExpress.ZenmeRix.MetaData.Internal.Info.PropertyInfo[] EmptyPropertyArray = new DevExpress.ZenmeRix.MetaData.Internal.Info.PropertyInfo[0];
		public static readonly DevExpress.ZenmeRix.MetaData.Internal.Info.EventInfo[] EmptyEventArray = new DevExpress.ZenmeRix.MetaData.Internal.Info.EventInfo[0];
		public static readonly DevExpress.ZenmeRix.MetaData.Internal.Info.ParameterInfo[] EmptyParameterArray = new DevExpress.ZenmeRix.MetaData.Internal.Info.ParameterInfo[0];
		public static readonly string[] EmptyStringArray = new string[0];
		public static readonly uint[] EmptyUint32Array = new uint[0];
	}
}
