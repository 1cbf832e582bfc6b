/*
 * Represents a node in a tree of template categories: each category carries display settings and
 * owns its child categories and templates. Template reads Enabled, ActionHint and ActionHintColor
 * from its category. State is persisted through ISerializable, with GetObjectData and the
 * serialization constructor using the same eight keys. CollapseAll clears the expanded flag on
 * this node and passes the call to the child collection.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.Serialization;

namespace DevExpress.SolriNex.Core
{
	[Serializable]
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class TemplateCategory : ISerializable
	{
		private string _Name;
		private string _Comments;
		private bool _Enabled;
		private string _ActionHint;
		private Color _ActionHintColor;
		private TemplateCategoryCollection _Categories;
		private TemplateCollection _Templates;
		private bool _OptExpanded;

		/// <summary>
		/// Starts enabled, with empty strings, an empty color and empty collections; OptExpanded
		/// starts false.
		/// </summary>
		public TemplateCategory()
		{
			_Name = string.Empty;
			_Comments = string.Empty;
			_Enabled = true;
			_ActionHint = string.Empty;
			_ActionHintColor = Color.Empty;
			_Categories = new TemplateCategoryCollection();
			_Templates = new TemplateCollection();
		}

		/// <summary>
		/// All eight keys are required, so a missing one makes SerializationInfo throw, unlike
		/// Template's optional flags. The collections are read with "as", so an entry of another
		/// type leaves them null.
		/// </summary>
		private TemplateCategory(SerializationInfo info, StreamingContext context)
		{
			_Name = info.GetString("Name");
			_Comments = info.GetString("Comments");
			_Enabled = info.GetBoolean("Enabled");
			_Categories = info.GetValue("Categories", typeof(TemplateCategoryCollection)) as TemplateCategoryCollection;
			_Templates = info.GetValue("Templates", typeof(TemplateCollection)) as TemplateCollection;
			_ActionHint = info.GetString("ActionHint");
			_ActionHintColor = (Color)info.GetValue("ActionHintColor", typeof(Color));
			_OptExpanded = info.GetBoolean("OptExpanded");
		}

		public string Name
		{
			get { return _Name; }
			set
			{
				if (_Name == value)
					return;
				_Name = value;
			}
		}
		public string Comments
		{
			get { return _Comments; }
			set
			{
				if (_Comments == value)
					return;
				_Comments = value;
			}
		}
		public bool Enabled
		{
			get { return _Enabled; }
			set
			{
				if (_Enabled == value)
					return;
				_Enabled = value;
			}
		}
		public string ActionHint
		{
			get { return _ActionHint; }
			set
			{
				if (_ActionHint == value)
					return;
				_ActionHint = value;
			}
		}
		public System.Drawing.Color ActionHintColor
		{
			get { return _ActionHintColor; }
			set
			{
				if (_ActionHintColor == value)
					return;
				_ActionHintColor = value;
			}
		}
		public TemplateCategoryCollection Categories
		{
			get { return _Categories; }
		}
		public TemplateCollection Templates
		{
			get { return _Templates; }
		}
		public bool OptExpanded
		{
			get { return _OptExpanded; }
			set
			{
				if (_OptExpanded == value)
					return;
				_OptExpanded = value;
			}
		}
		public void CollapseAll()
		{
			_OptExpanded = false;
			_Categories.CollapseAll();
		}
		/// <summary>
		/// Searches only the child category collection; this category's own name is not compared.
		/// </summary>
		public TemplateCategory FindCategory(string name)
		{
			return _Categories.FindCategory(name);
		}

		void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context)
		{
			info.AddValue("Name", _Name);
			info.AddValue("Comments", _Comments);
			info.AddValue("Enabled", _Enabled);
			info.AddValue("Categories", _Categories);
			info.AddValue("Templates", _Templates);
			info.AddValue("ActionHint", _ActionHint);
			info.AddValue("ActionHintColor", _ActionHintColor);
			info.AddValue("OptExpanded", _OptExpanded);
		}
	}
}
