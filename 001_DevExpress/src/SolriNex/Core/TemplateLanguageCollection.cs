/*
 * Maps string keys to TemplateCategoryCollection trees and persists the whole map as one
 * serialized entry named XTemplates.bin in a DecoupledStorage. The typed indexers, key and value
 * arrays, and add and remove methods wrap NameObjectCollectionBase. That base class supplies the
 * key lookup and, through the constructor taking SerializationInfo, the deserialization.
 */
namespace DevExpress.SolriNex.Core
{
	using System;
	using System.Collections.Specialized;
	using System.ComponentModel;
	using System.Runtime.Serialization;

	[Serializable]
        [EditorBrowsable(EditorBrowsableState.Never)]
	public class TemplateLanguageCollection : NameObjectCollectionBase, ISerializable
	{
		
		public TemplateLanguageCollection()
		{
			
		}

		public static TemplateLanguageCollection CreateFromStorage(DecoupledStorage aStorage)
		{
			object el = aStorage.LoadSerialized("XTemplates.bin");
			// Anything other than a stored collection of this type, including null, falls back to
			// an empty collection instead of failing.
			if (el is TemplateLanguageCollection)
			{
				return el as TemplateLanguageCollection;
			}
			return new TemplateLanguageCollection();
		}

		public void Save(DecoupledStorage aStorage)
		{
			aStorage.SaveSerialized(this, "XTemplates.bin");
		}

		#region Properties
		public TemplateCategoryCollection this[int index]
		{
			get
			{ 
				// The as cast returns null when the entry is absent or is not a category
				// collection, and the explicit cast after it does not change that.
				TemplateCategoryCollection result = BaseGet(index) as TemplateCategoryCollection;
				return (DevExpress.SolriNex.Core.TemplateCategoryCollection)result;
			}
		}

		public TemplateCategoryCollection this[string key]
		{
			get
			{ 
				// A missing key yields null. With the default constructor, key matching ignores
				// case.
				TemplateCategoryCollection result = BaseGet(key) as TemplateCategoryCollection;
				return (DevExpress.SolriNex.Core.TemplateCategoryCollection)result; 
			}
		}

		public string[] AllKeys
		{
			get
			{ 
				return BaseGetAllKeys();
			}
		}

		public TemplateCategoryCollection[] AllValues
		{
			get
			{
				return (DevExpress.SolriNex.Core.TemplateCategoryCollection[])BaseGetAllValues(typeof(DevExpress.SolriNex.Core.TemplateCategoryCollection));

			}
		}

		public bool HasKeys
		{
			get
			{ 
				return BaseHasKeys();
			}
		}

		#endregion

		#region Methods
		public void Add (string key, DevExpress.SolriNex.Core.TemplateCategoryCollection value)
		{
			// BaseAdd does not replace an existing key: a second Add with the same key stores
			// another entry, and lookup by key returns the first one.
			BaseAdd(key, value);
		}

		public void Remove(string key)
		{
			BaseRemove(key);
		}

		public void Remove(int index)
		{
			BaseRemoveAt(index);
		}

		public void Clear()
		{
			BaseClear();
		}
		#endregion

		#region ISerializable
		public TemplateLanguageCollection(SerializationInfo info, StreamingContext context) : base(info, context) {}
		#endregion
	}
}
