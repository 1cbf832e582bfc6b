using DevExpress.SolriNex.StructuralParser;
using System.Collections.Specialized;
using System.ComponentModel;
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// This interface defines an object that manages templates.
    /// It allows programmatic access to the full functionality of the SolriNex Templates feature.
    /// </summary>
    public interface ITemplateEngine
    {
        /// <summary>
        /// Adds a new Template.
        /// </summary>
        /// <param name="name">Template's name.</param>
        /// <param name="category">Category under which Template will be added.</param>
        /// <returns>New template object.</returns>
        Template AddTemplate(string name, string category);
        /// <summary>
        /// Each overload without a language parameter leaves the language choice to the engine.
        /// Pass a language ID to work on one language's template set.
        /// </summary>
        Template AddTemplate(string name, string category, string language);
        /// <summary>
        /// Removes an existing template.
        /// </summary>
        /// <param name="name">Name of the template.</param>
        /// <param name="category">Category of the template.</param>
        void RemoveTemplate(string name, string category);
        void RemoveTemplate(string name, string category, string language);
        /// <summary>
        /// The template is found by its old name within the given category.
        /// </summary>
        void RenameTemplate(string name, string newName, string category);
        void RenameTemplate(string name, string newName, string category, string language);
        Template FindTemplate(string name, string category);
        Template FindTemplate(string name, string category, string language);
        /// <summary>
        /// parent names the category under which the new one is created.
        /// </summary>
        TemplateCategory AddCategory(string name, string parent);
        TemplateCategory AddCategory(string name, string parent, string language);
        void RemoveCategory(string name, string parent);
        void RemoveCategory(string name, string parent, string language);
        void RenameCategory(string name, string newName, string parent);
        void RenameCategory(string name, string newName, string parent, string language);
        TemplateCategoryCollection GetCategories();
        TemplateCategoryCollection GetCategories(string language);
        TemplateCategory FindCategory(string name);
        TemplateCategory FindCategory(string name, string language);
        /// <summary>
        /// Saves template changes to storage. Changes made without calling this are not written.
        /// </summary>
        void Save();
        /// <summary>
        /// isSecondaryTrigger chooses the Secondary template list instead of the Primary one. The
        /// return value tells whether anything was expanded.
        /// </summary>
        bool ExpandAtCursor(bool isSecondaryTrigger);
        void ExpandTemplate(string name);
        void ExpandTemplate(string name, bool isSecondaryTrigger);
        void FilterTemplates(string language);
        TemplateList Find(string name, bool isSecondaryTrigger);
        string GetExpansion(TemplateData templateData, string templateName, bool isSecondaryTrigger);
        /// <summary>
        /// Returns both the template and its matching data through out parameters.
        /// </summary>
        void GetTemplateAtCursor(bool isSecondaryTrigger, out Template template, out TemplateData item);
        StringCollection GetPossibleTemplateNames(string text);
        /// <summary>
        /// Reloads templates from storage, which discards any changes that have not been saved.
        /// </summary>
        void Reload();
        bool ExpandingOnEmptyLine { get; }
        bool PossibleTemplateAtCursor { get; }
        /// <summary>
        /// LeftText and RightText are the text on each side of the caret that is used for matching.
        /// </summary>
        string LeftText { get; }
        TemplateList Primary { get; }
        string RightText { get; }
        TemplateList Secondary { get; }
        string TemplateStoragePath { get; }
    }
}
