/*
 * Represents a named code template that holds a list of TemplateData expansions, a category, a
 * trigger option and flags, and decides whether typed text matches its name. Names containing "?"
 * are matched dynamically. MatchType is computed lazily on first read, building a DynamicMatch
 * from the name, and is reset whenever Name or CaseSensitiveName changes. Templates serialize
 * their settings and items through ISerializable, sort through IComparable, and clone into copies
 * holding all items or one chosen item.
 */
using System;
using System.Runtime.Serialization;
using EnvDTE;

namespace DevExpress.SolriNex.Core
{
	[Serializable]
	[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
	public class Template : ISerializable, IComparable, ICloneable
	{
		private string _Name;
		private string _Comment;

		private bool _IsLangNeutral;
		private DynamicMatch _DynamicMatch;
		private TemplateMatchType _MatchType;
		private ExpansionTriggerOption _ExpansionTrigger;
		private bool _CaseSensitiveName;
		private TemplateCategory _Category;
		private TemplateDataCollection _Items;
		private int _OptSubIndex;
		private bool _IsMultiFile;
		private const string StrSuppressFormatting = "_SuppressFormatting";
		private bool _SuppressFormatting;

		public Template(string name)
		{
			if (name == null)
				throw new ArgumentNullException("name");
			_Name = name;
			_Comment = string.Empty;
			_ExpansionTrigger = ExpansionTriggerOption.Primary;
			_Items = new TemplateDataCollection();
			_OptSubIndex = -1;
		}

		/// <summary>
		/// Reads the keys written by GetObjectData. The multi-file and suppress-formatting flags
		/// are read only if present, so a stream without them leaves both false instead of
		/// throwing. Match type and dynamic match are not stored and are rebuilt on demand;
		/// IsLangNeutral is not stored either and comes back false.
		/// </summary>
		private Template(SerializationInfo info, StreamingContext context)
		{
			_Name = info.GetString("_Name");
			_Comment = info.GetString("_Comment");
			_ExpansionTrigger = (ExpansionTriggerOption)info.GetValue("_ExpansionTrigger", typeof(ExpansionTriggerOption));
			_CaseSensitiveName = info.GetBoolean("_CaseSensitiveName");
			_Category = info.GetValue("_Category", typeof(TemplateCategory)) as TemplateCategory;
			try
			{
				if (HasMember(info, "_IsMultiFile"))
					_IsMultiFile = info.GetBoolean("_IsMultiFile");
			}
			catch (SerializationException)
			{
				_IsMultiFile = false;
			}
			try
			{
				if (HasMember(info, StrSuppressFormatting))
					_SuppressFormatting = info.GetBoolean(StrSuppressFormatting);
			}
			catch (SerializationException)
			{
				_SuppressFormatting = false;
			}
			_Items = info.GetValue("_Items", typeof(TemplateDataCollection)) as TemplateDataCollection;
			_OptSubIndex = info.GetInt32("OptSubIndex");
		}

		/// <summary>
		/// Scans every stored entry and compares names case-sensitively.
		/// </summary>
		private bool HasMember(SerializationInfo info, string memberName)
		{
			SerializationInfoEnumerator iter = info.GetEnumerator();
			while (iter.MoveNext())
			{
				if (string.Compare(iter.Name, memberName) == 0)
					return true;
			}
			return false;
		}

		public override string ToString()
		{
			return _Name;
		}

		/// <summary>
		/// Removes as many characters left of the caret as the template name has, for example 3 for
		/// a template named "for".
		/// </summary>
		public void DeleteTemplateChars(EditPoint caret)
		{
			SolriNex.Documents.DeleteCharsLeft(caret, _Name.Length);
		}

		/// <summary>
		/// Returns the first item in collection order whose context matches, or null when none does
		/// or the list is empty.
		/// </summary>
		public TemplateData FirstItemInContext()
		{
			for (int i = 0; i < _Items.Count; i++)
			{
				TemplateData data = _Items[i];
				if (data.ContextMatches())
					return data;
			}
			return null;
		}

		public void PrepareForExpansion()
		{
			if (_MatchType == TemplateMatchType.Dynamic && _DynamicMatch != null)
				_DynamicMatch.PrepareForExpansion();
		}

		public void DeclareDynamicNamespaces()
		{
			if (_MatchType == TemplateMatchType.Dynamic && _DynamicMatch != null)
				_DynamicMatch.DeclareNamespaces();
		}

		private void BuildMatchSequence(int nextQuestionMark)
		{
			if (_DynamicMatch == null)
				_DynamicMatch = new DynamicMatch(_Name);
			_DynamicMatch.BuildMatchSequence(_Name, nextQuestionMark, _CaseSensitiveName);
		}

		/// <summary>
		/// An exact name match, ignoring case unless CaseSensitiveName is set, always succeeds, and
		/// for a dynamic template it also rebuilds the DynamicMatch from scratch. Otherwise a
		/// static template fails and a dynamic one defers to its DynamicMatch.
		/// </summary>
		public bool NameMatches(string name)
		{
			if (string.Compare(_Name, name, !_CaseSensitiveName) == 0)
			{
				if (MatchType == TemplateMatchType.Dynamic) // get a dynamic match
				{
					_DynamicMatch = null;
					BuildDynamicMatch();
				}
				return true;
			}
			if (MatchType == TemplateMatchType.Static)
				return false;
			return _DynamicMatch.Matches(name, _Name, _CaseSensitiveName);
		}

		public void SetName(string value)
		{
			Name = value;
		}

		/// <summary>
		/// A Primary template rejects a secondary trigger, and a Secondary template requires one.
		/// Both accepts either trigger. For example, a Secondary template returns false when
		/// isSecondaryTrigger is false.
		/// </summary>
		public bool TriggerMatches(bool isSecondaryTrigger)
		{
			if (ExpansionTrigger == ExpansionTriggerOption.Primary && isSecondaryTrigger != false ||
				ExpansionTrigger == ExpansionTriggerOption.Secondary && !isSecondaryTrigger)
				return false;
			return true;
		}

		public bool IsPrimaryTriggered
		{
			get { return ExpansionTrigger == ExpansionTriggerOption.Primary || ExpansionTrigger == ExpansionTriggerOption.Both; }
		}

		public bool IsSecondaryTriggered
		{
			get { return ExpansionTrigger == ExpansionTriggerOption.Secondary || ExpansionTrigger == ExpansionTriggerOption.Both; }
		}

		public string DescriptiveName
		{
			get
			{
				if (MatchType == TemplateMatchType.Dynamic)
					return MatchingName + " (" + Name + ")";
				return Name;
			}
		}
		/// <summary>
		/// For a dynamic template, joins the original name chunks and replaces each chunk that
		/// starts with "?" by the key sequence entry at the same index. An unbuilt match yields an
		/// empty string.
		/// </summary>
		public string MatchingName
		{
			get
			{
				if (MatchType == TemplateMatchType.Dynamic)
				{
					string sequence = string.Empty;
					if (_DynamicMatch != null && _DynamicMatch.OriginalSequence != null)
						for (int chunk = 0; chunk < _DynamicMatch.OriginalSequence.Length; chunk++)
						{
							if (_DynamicMatch.OriginalSequence[chunk].StartsWith("?"))
								sequence = sequence + _DynamicMatch.KeySequence[chunk];
							else
								sequence = sequence + _DynamicMatch.OriginalSequence[chunk];
						}
					return sequence;
				}
				return _Name;
			}
		}
		public string Name
		{
			get { return _Name; }
			// Discards the cached match type and dynamic match, so the next MatchType read
			// reclassifies the new name.
			set
			{
				_Name = value;
				_MatchType = TemplateMatchType.Unknown;
				_DynamicMatch = null;
			}
		}
		public string Comment
		{
			get { return _Comment; }
			set { _Comment = value; }
		}
		public ExpansionTriggerOption ExpansionTrigger
		{
			get { return _ExpansionTrigger; }
			set { _ExpansionTrigger = value; }
		}
		public bool CaseSensitiveName
		{
			get { return _CaseSensitiveName; }
			// Only a real change resets the match type. The existing DynamicMatch is kept and is
			// rebuilt in place with the new case setting on the next MatchType read.
			set
			{
				if (_CaseSensitiveName == value)
					return;
				// clear match type 
				_MatchType = TemplateMatchType.Unknown;
				_CaseSensitiveName = value;
			}
		}
		public TemplateCategory Category
		{
			get { return _Category; }
			set { _Category = value; }
		}
		public bool Enabled
		{
			// A template without a category counts as enabled; only a disabled category turns it
			// off.
			get
			{
				if ((_Category != null && !_Category.Enabled))
					return false;
				return true;
			}
		}
		public string ActionHint
		{
			get
			{
				if (_Category != null)
					return _Category.ActionHint;
				return "";
			}
		}
		public System.Drawing.Color ActionHintColor
		{
			get
			{
				if (_Category != null)
					return _Category.ActionHintColor;
				return System.Drawing.Color.Empty;
			}
		}
		public TemplateMatchType MatchType
		{
			get
			{
				// The result is classified once and cached. For example, "for?" has "?" at index
				// 3, so it builds a DynamicMatch and becomes Dynamic, while "for" stays Static.
				if (_MatchType == TemplateMatchType.Unknown)
				{
					BuildDynamicMatch();
					if (_DynamicMatch != null)
						_MatchType = TemplateMatchType.Dynamic;
					else
						_MatchType = TemplateMatchType.Static;
				}
				return _MatchType;
			}
		}
		public bool IsMultiFile
		{
			get { return _IsMultiFile; }
			set { _IsMultiFile = value; }
		}
		public bool SuppressFormatting
		{
			get { return _SuppressFormatting; }
			set { _SuppressFormatting = value; }
		}
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public DynamicMatch DynamicMatch
		{
			get
			{
				if (_DynamicMatch == null)
					BuildDynamicMatch();
				return _DynamicMatch;
			}
		}
		public int OptSubIndex
		{
			get { return _OptSubIndex; }
			set { _OptSubIndex = value; }
		}
		public TemplateDataCollection Items
		{
			get { return _Items; }
			set { _Items = value; }
		}
		public bool IsLangNeutral
		{
			get { return _IsLangNeutral; }
			set { _IsLangNeutral = value; }
		}

		private void BuildDynamicMatch()
		{
			int iqm = _Name.IndexOf("?");
			if (iqm >= 0)
				BuildMatchSequence(iqm);
		}

		/// <summary>
		/// Copies the name, the comment, the trigger and the language-neutral, multi-file and
		/// suppress-formatting flags. Category, case sensitivity and OptSubIndex keep their
		/// constructor values, and the item list starts empty.
		/// </summary>
		private Template MakeCopyWithoutData()
		{
			Template newTemplate = new Template(_Name);
			newTemplate.IsLangNeutral = _IsLangNeutral;
			newTemplate.Comment = _Comment;
			newTemplate.ExpansionTrigger = _ExpansionTrigger;
			newTemplate.IsMultiFile = _IsMultiFile;
			newTemplate.SuppressFormatting = _SuppressFormatting;
			return newTemplate;
		}

		private Template MakeCopyWithData(int dataIndex)
		{
			Template newTemplate = MakeCopyWithoutData();
			newTemplate.Items.Add(_Items[dataIndex].Clone());
			return newTemplate;
		}

		private Template MakeCopyWithAllData()
		{
			Template newTemplate = MakeCopyWithoutData();
			newTemplate.CopyExpansionsFrom(this);
			return newTemplate;
		}

		/// <summary>
		/// Appends clones of the other template's items after the existing ones; a null template
		/// adds nothing.
		/// </summary>
		public void CopyExpansionsFrom(Template template)
		{
			if (template == null)
				return;
			foreach (TemplateData data in template.Items)
			{
				_Items.Add(data.Clone());
			}
		}

		/// <summary>
		/// The keys must match those read by the serialization constructor. Resort is called on
		/// this instance's own item collection, not a copy, before it is written.
		/// </summary>
		void ISerializable.GetObjectData(SerializationInfo info, StreamingContext context)
		{
			info.AddValue("_Name", _Name);
			info.AddValue("_Comment", _Comment);
			info.AddValue("_ExpansionTrigger", _ExpansionTrigger);
			info.AddValue("_CaseSensitiveName", _CaseSensitiveName);
			info.AddValue("_Category", _Category);
			info.AddValue("_IsMultiFile", _IsMultiFile);
			info.AddValue(StrSuppressFormatting, _SuppressFormatting);
			_Items.Resort();
			info.AddValue("_Items", _Items);
			info.AddValue("OptSubIndex", _OptSubIndex);
		}

		/// <summary>
		/// Templates that are not language-neutral, not multi-file and not format-suppressing come
		/// first, checked in that order. Names that are equal ignoring case put the case-sensitive
		/// one first; otherwise names are compared with string.CompareTo. Null sorts after this
		/// instance, and any other type, including a subclass, throws.
		/// </summary>
		int IComparable.CompareTo(object obj)
		{
			if (obj == null)
				return -1;
			if (obj.GetType() != typeof(Template))
				throw new ArgumentException(string.Format("obj must be of type \"{0}\"", typeof(Template).FullName), "obj");
			Template target = (Template)obj;
			if (_IsLangNeutral && !target._IsLangNeutral)
				return 1;
			if (!_IsLangNeutral && target._IsLangNeutral)
				return -1;

			if (!_IsMultiFile && target._IsMultiFile)
				return -1;
			if (_IsMultiFile && !target._IsMultiFile)
				return 1;

			if (!_SuppressFormatting && target._SuppressFormatting)
				return -1;
			if (_SuppressFormatting && !target._SuppressFormatting)
				return 1;

			if (string.Compare(_Name, target._Name, true) == 0)
			{
				if (_CaseSensitiveName && !target._CaseSensitiveName)
					return -1;
				if (target._CaseSensitiveName && !_CaseSensitiveName)
					return 1;
				return _Name.CompareTo(target.Name);
			}
			return _Name.CompareTo(target.Name);
		}

		public Template Clone(int dataIndex)
		{
			return MakeCopyWithData(dataIndex);
		}

		public Template Clone()
		{
			return MakeCopyWithAllData();
		}

		#region ICloneable Members

		object ICloneable.Clone()
		{
			return Clone();
		}

		#endregion

		[ObsoleteAttribute("Use Template.Clone()")]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public Template Duplicate()
		{
			return Clone();
		}

		[ObsoleteAttribute("Use Template.Clone(Int32)")]
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public Template Duplicate(int dataIndex)
		{
			return Clone(dataIndex);
		}
	}
}
