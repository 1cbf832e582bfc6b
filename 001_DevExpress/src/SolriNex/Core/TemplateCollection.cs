/*
 * Stores Template objects in insertion order and loads and saves them through the program's
 * serialization helpers. It can also find the first template whose name matches, with an optional
 * check on the trigger.
 */
namespace DevExpress.SolriNex.Core
{
	using System;
	using System.Collections;
        using System.ComponentModel;

	[Serializable]
        [EditorBrowsable(EditorBrowsableState.Never)]
	public class TemplateCollection : System.Collections.CollectionBase
	{
		public TemplateCollection()
		{
		}

		public static TemplateCollection CreateFromFile(string aFileName)
		{
			// A null load result yields an empty collection, while a non-null result of another
			// type makes the cast below throw InvalidCastException.
			object el = SolriNex.Serialization.SmartLoad(aFileName);
			if (el == null)
				el = new DevExpress.SolriNex.Core.TemplateCollection();
		
			return (DevExpress.SolriNex.Core.TemplateCollection)el;
		}
		
		public void SaveToFile(string aFileName)
		{
			DevExpress.SolriNex.Core.SolriNex.Serialization.SmartSave(this, aFileName);
		}

		public void Add(Template aTemplate)
		{
			// Going through InnerList bypasses CollectionBase's OnValidate and change hooks, so no
			// type check is made on the added item.
			InnerList.Add(aTemplate);
		}

		public void Remove(Template aTemplate)
		{
			InnerList.Remove(aTemplate);
		}

		public Template Find(string aTemplateName, bool aIsSecondaryTrigger)
		{
			Template result = null;
			int i = 0;
			// This linear scan stops at the first template that passes both tests. It returns null
			// when none does or when the collection is empty.
			while ((result == null) && (i < Count))
			{
				Template el = this[i];
				if (el.NameMatches(aTemplateName) && el.TriggerMatches(aIsSecondaryTrigger))
					result = el;
				else
					i++;
			}
			return result;
		}
		
		public Template Find(string aTemplateName)
		{
			Template result = null;
			int i = 0;
			while ((result == null) && (i < Count))
			{
				Template el = this[i];
				if (el.NameMatches(aTemplateName))
					result = el;
				else
					i++;
			}
			return result;
		}

		public Template this[int aIndex]
		{
			get
			{
				return (Template)InnerList[aIndex];
			}
		}
	}

}
