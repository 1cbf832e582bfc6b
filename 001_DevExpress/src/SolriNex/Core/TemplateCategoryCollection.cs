/*
 * Holds one level of a tree of template categories, accepts only exact TemplateCategory instances,
 * and can merge another category tree into itself. ImportCategories walks the incoming level and
 * passes each category to ImportCategory. ImportCategory looks for a category with the same name.
 * An unmatched category is collapsed and attached as is. A matched one takes the incoming settings
 * and templates, then recurses into its subcategories through this same class, so the merge
 * descends the whole tree.
 */
namespace DevExpress.SolriNex.Core
{
	using System;
	using System.Collections;
        using System.ComponentModel;

	[Serializable]
        [EditorBrowsable(EditorBrowsableState.Never)]
	public class TemplateCategoryCollection : CollectionBase
	{
		
		/// <summary>
		/// CollectionBase calls this before items are added, inserted, set or removed through List.
		/// The exact type test rejects null and also rejects subclasses of TemplateCategory.
		/// </summary>
		protected override void OnValidate(Object value)
		{
			if(value == null)
				throw new ArgumentNullException("value");
			
			if(value.GetType() != typeof(TemplateCategory))
				throw new ArgumentException(string.Format("value must be of type \"{0}\"", typeof(TemplateCategory).FullName), "value");
		}
		
		public int Add(TemplateCategory value)
		{
			return List.Add(value);
		}
		
		public bool Contains(TemplateCategory value)
		{
			return List.Contains(value);
		}
		
		public int IndexOf(TemplateCategory value)
		{
			return List.IndexOf(value);
		}
		
		public void Insert(int index, TemplateCategory value)
		{
			List.Insert(index, value);
		}
		
        public TemplateCategory this[int index]
		{
            get
            {
                return (TemplateCategory)List[index];
            }
		}
		
		public void Remove(TemplateCategory value)
		{
			List.Remove(value);
		}

        public void CollapseAll()
        {
            foreach (TemplateCategory category in this)
                category.CollapseAll();
        }

        public TemplateCategory FindCategory(string name)
        {
            foreach (TemplateCategory category in this)
            {
                if (category.Name == name)
                    return category;
            }
            return null;
        }

        public void ImportCategories(TemplateCategoryCollection importCollection)
        {
            foreach (TemplateCategory category in importCollection)
                ImportCategory(category);
        }

        public void ImportCategory(TemplateCategory importCategory)
        {
            // Only this level is searched, so a category with the same name deeper in the tree is
            // not a match.
            TemplateCategory category = this.FindCategory(importCategory.Name);
            if (category == null)
            {
                // The unmatched category is added as the same object, so collapsing it here also
                // collapses it in the tree it came from.
                importCategory.CollapseAll();
                this.Add(importCategory);
                return;
            }
            category.ActionHint = importCategory.ActionHint;
            category.ActionHintColor = importCategory.ActionHintColor;
            category.Comments = importCategory.Comments;
            category.Enabled = importCategory.Enabled;
            TemplateCollection curTemplates = category.Templates;
            Template curTemplate;
            // Templates are replaced by name through Find. If the existing category has X and Y
            // and the incoming one has Y and Z, the result keeps X, drops the old Y and appends
            // the incoming Y and Z. Templates absent from the import are never removed.
            foreach (Template importTemplate in importCategory.Templates)
            {
                curTemplate = curTemplates.Find(importTemplate.Name);
                if (curTemplate != null)
                    curTemplates.Remove(curTemplate);
                curTemplates.Add(importTemplate);
            }
            category.Categories.ImportCategories(importCategory.Categories);
        }
	}

}
