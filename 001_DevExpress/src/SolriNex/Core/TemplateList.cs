/*
 * Builds a flat, sorted snapshot of the templates that a given trigger fires. The templates come
 * from a language-neutral category tree and an optional language-specific tree. The walk visits
 * each enabled category and its subcategories depth first, tags each collected template as
 * language-neutral or not, and sorts once at the end. FromName and ToArray then filter or copy
 * that snapshot.
 */
namespace DevExpress.SolriNex.Core
{
	using System;
	using System.Collections;
        using System.ComponentModel;

	[EditorBrowsable(EditorBrowsableState.Never)]
	public class TemplateList
	{
		private ArrayList _InnerList = new ArrayList();

		private TemplateList()
		{
		}

		private enum Trigger
		{
			Primary,
			Secondary,
		}

		/// <summary>
		/// neutralCollection is walked unconditionally, so it must not be null; collection may be
		/// null, which leaves only the neutral templates.
		/// </summary>
		private TemplateList(TemplateCategoryCollection neutralCollection, TemplateCategoryCollection collection, Trigger trigger)
		{
			WalkCollection(neutralCollection, trigger, true);
			if(collection != null)
				WalkCollection(collection, trigger, false);
			// Sorting relies on Template's own comparison, so neutral and language templates are
			// interleaved by that order rather than grouped by source.
			_InnerList.Sort();
		}
		
		public TemplateList(TemplateCategoryCollection neutralCollection, TemplateCategoryCollection collection, bool useSecondaryKey) :
		    this(neutralCollection, collection, useSecondaryKey ? Trigger.Secondary : Trigger.Primary)
		{
		}
		
		private void AddItem(Template template)
		    {
			    _InnerList.Add(template);
		}

			private void WalkCollection(TemplateCategoryCollection collection, Trigger trigger, bool langNeutral)
			{
				for(int i = 0; i < collection.Count; i++)
				{
					TemplateCategory templateCat = collection[i];
					if (templateCat.Enabled)
					{
						for(int j = 0; j < templateCat.Templates.Count; j++)
						{
							Template template = templateCat.Templates[j];
							if(((trigger == Trigger.Primary)   && template.IsPrimaryTriggered) ||
							   ((trigger == Trigger.Secondary) && template.IsSecondaryTriggered))
							{
							    // The flag is set on the shared Template object itself, so a
							    // template reached from both trees keeps the value from the later
							    // walk.
							    template.IsLangNeutral = langNeutral;
							    AddItem(template);
							}
						}
					// Subcategories are walked only inside the enabled branch, so disabling a
					// category hides its whole subtree.
					WalkCollection(templateCat.Categories, trigger, langNeutral);
					}
				}
			}

		public TemplateList	FromName(string templateName)
		{
			// The private constructor gives an empty list. Items are appended in this list's
			// sorted order, so the result needs no further sort.
			TemplateList result = new TemplateList();
			
			for(int i = 0; i < _InnerList.Count; i++)
			{
				Template template = (Template)_InnerList[i];
				if(template.NameMatches(templateName))
					result.AddItem(template);
			}
			return result;
		}
		
		public Template[] ToArray()
		{
			return (Template[])_InnerList.ToArray( typeof(Template) );
		}
		
		public Template[] ToArray(string templateName)
		{
			return this.FromName(templateName).ToArray();
		}
		
		public int Count
		{
			get{ return _InnerList.Count; }
		}
		
		public Template this[int index]
		{
			get{ return (Template)_InnerList[index]; }
		}
	}
}
