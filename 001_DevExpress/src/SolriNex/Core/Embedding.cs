namespace DevExpress.SolriNex.Core
{
	using System;
	using DevExpress.SolriNex.StructuralParser;

	/// <summary>
	/// Embedding is used to specify patterns for embedding into the code.
	/// A simple example of embedding
	/// would be to specify "System.Windows.Forms.MessageBox.Show(" and ");
	/// as the left and right side embedding.
	///
	///
	/// The Embeddings.Current array contains the available embeddings.
	///
	/// </summary>
	/// <example>
	/// <code>
	/// [C#]
	/// public void Surround(string Caption)
	/// {
	///		TextDocument textDoc = ActiveTextDocument;
	///		foreach(Embedding element in Embeddings.Current)
	///		{
	///			if(!(element.Caption == Caption))
	///				continue;
	///
	///			textDoc.EmbedSelection(element);
	///			break;
	///	}
	/// }
	/// </code>
	/// </example>
	public class Embedding : ICloneable
	{
		/// <summary>
		/// Both constants share -2, so a column and an indent use the same marker value.
		/// </summary>
		public const int AfterLongestLine = -2;
		public const int UseIndentFromFirstLine = -2;

		/// <summary>
		/// These keys are the storage names. Changing one orphans settings already saved, and
		/// "CursorPosition" feeds CaretPosition.
		/// </summary>
		const string STR_AdjustSelection = "AdjustSelection";
		const string STR_CaretPosition   = "CursorPosition";
		const string STR_Name            = "Name";
		const string STR_Type            = "Type";
		const string STR_Bottom          = "Bottom";
		const string STR_IndentSelection = "IndentSelection";
		const string STR_Top             = "Top";
		const string STR_BeginGroup      = "BeginGroup";
		const string STR_Caption         = "Caption";
		const string STR_VisibleOnMenu   = "VisibleOnMenu";
		const string STR_Left            = "Left";
		const string STR_Right           = "Right";
		const string STR_RightColumn     = "RightColumn";
		const string STR_LeftColumn      = "LeftColumn";
		const string STR_ModifyEmptyLines = "ModifyEmptyLines";
		const string STR_Style           = "Style";
		const string STR_FormatStyle     = "FormatStyle";

		EmbeddingCollection         _Collection;
		FormatStyle                 _FormatStyle;
		PostEmbeddingSelectionAdjustment _AdjustSelection      = 0;
		PostEmbeddingCaretPosition   _CaretPosition            = 0;
		string                      _Left;
		string                      _Right;
		int                         _LeftColumn                = 0;
		int                         _RightColumn               = 0;
		EmbeddingStyle              _Style;
		bool                        _ModifyEmptyLines          = false;
		string                      _Name                      = "";
		bool                        _IndentSelection           = true;
		string[]                    _Bottom                    = null;
		string[]                    _Top                       = null;
		string                      _Caption                   = null;
		bool                        _BeginGroup                = false;
		bool                        _VisibleOnMenu             = true;

		/// <summary>
		/// Initializes a new instance of the <see cref="Embedding"/> class.
		/// </summary>
		public Embedding()
		{}

		/// <summary>
		/// Initializes a new instance of the <see cref="Embedding"/> class.
		/// </summary>
		/// <param name="aName">The name of the new embedding.</param>
		public Embedding(string aName)
		{
			_Name    = aName;
			_Caption = _Name;
		}

		/// <summary>
		/// Call when the embedding changes.
		/// </summary>
		protected void OnChanged()
		{
			if(_Collection != null)
				_Collection.OnEmbeddingChanged(this);
		}

		/// <summary>
		/// Call by the <see cref="EmbeddingCollection"/> when this <see cref="Embedding"/> is added to the collection.
		/// </summary>
		/// <param name="collection">The collection this <see cref="Embedding"/> is a member of.</param>
		protected internal void SetCollection(EmbeddingCollection collection)
		{
			_Collection = collection;
		}

		/// <summary>
		/// Loads an <see cref="Embedding"/> from the given <see cref="DecoupledStorage"/>.
		/// </summary>
		/// <param name="storage">The storage containing the <see cref="Embedding"/> data.</param>
		/// <param name="section">The storage section from which to load the embedding.</param>
		public virtual void LoadFromStorage(DecoupledStorage storage, string section)
		{
			// Defaults apply when a key is missing. IndentSelection loads as false even though a
			// new instance starts true.
			_Left                = storage.ReadString( section, STR_Left,                 "");
			_Right               = storage.ReadString( section, STR_Right,                "");
			_LeftColumn          = storage.ReadInt32(  section, STR_LeftColumn,            0);
			_RightColumn         = storage.ReadInt32(  section, STR_RightColumn,           0);
			_FormatStyle         = (FormatStyle)storage.ReadEnum(section, STR_FormatStyle, typeof(FormatStyle),
												FormatStyle.Default);
			_ModifyEmptyLines    = storage.ReadBoolean(section, STR_ModifyEmptyLines,     false);
			_Style               = (EmbeddingStyle)storage.ReadEnum(section, STR_Style, typeof(EmbeddingStyle),
												   EmbeddingStyle.TopBottom);
			_Bottom              = storage.ReadStrings(section, STR_Bottom,    new string[] {});
			// The enums are stored as raw integers, so reordering PostEmbeddingSelectionAdjustment
			// or PostEmbeddingCaretPosition changes what saved settings mean.
			_AdjustSelection     = (PostEmbeddingSelectionAdjustment)storage.ReadInt32(section, STR_AdjustSelection, 0);
			_CaretPosition       = (PostEmbeddingCaretPosition)storage.ReadInt32(section, STR_CaretPosition, 0);
			_IndentSelection     = storage.ReadBoolean(section, STR_IndentSelection, false);
			// Name is read before Caption so that a missing caption falls back to the loaded name.
			_Name                = storage.ReadString( section, STR_Name,  "");
			_Top                 = storage.ReadStrings(section, STR_Top,   new string[] {});
			_BeginGroup          = storage.ReadBoolean(section, STR_BeginGroup,       false);
			// The caption defaults to the name just read, which matches the Embedding(string)
			// constructor.
			_Caption             = storage.ReadString( section, STR_Caption, _Name);
			_VisibleOnMenu       = storage.ReadBoolean(section, STR_VisibleOnMenu,        true);
		}

		/// <summary>
		/// Save an <see cref="Embedding"/> to the given <see cref="DecoupledStorage"/>
		/// </summary>
		/// <param name="storage">The storage to save the <see cref="Embedding"/> information.</param>
		/// <param name="section">The storage section to which to save the embedding.</param>
		/// <seealso>Class EmbeddingCollection</seealso>
		public virtual void SaveToStorage(DecoupledStorage storage, string section)
		{
			// This writes the same keys LoadFromStorage reads. A new field needs both sides, plus
			// Clone.
			storage.WriteString( section, STR_Left, _Left);
			storage.WriteString( section, STR_Right, _Right);
			storage.WriteStrings(section, STR_Bottom, _Bottom);
			storage.WriteInt32(  section, STR_LeftColumn, _LeftColumn);
			storage.WriteInt32(  section, STR_RightColumn, _RightColumn);
			storage.WriteEnum(   section, STR_FormatStyle, _FormatStyle);
			storage.WriteBoolean(section, STR_ModifyEmptyLines, _ModifyEmptyLines);
			storage.WriteEnum(   section, STR_Style, _Style);
			storage.WriteInt32(  section, STR_AdjustSelection, (int)_AdjustSelection);
			storage.WriteInt32(  section, STR_CaretPosition, (int)_CaretPosition);
			storage.WriteBoolean(section, STR_IndentSelection, _IndentSelection);
			storage.WriteString( section, STR_Name, _Name);
			storage.WriteStrings(section, STR_Top, _Top);
			storage.WriteBoolean(section, STR_BeginGroup, _BeginGroup);
			storage.WriteString( section, STR_Caption, _Caption);
			storage.WriteBoolean(section, STR_VisibleOnMenu, _VisibleOnMenu);
		}

		/// <summary>
		/// Embeds the code using this <see cref="Embedding"/> as the template.
		/// </summary>
		public void Embed()
		{
			// With no active text document, nothing is embedded.
			TextDocument d = SolriNex.Documents.ActiveTextDocument;

			if(d == null)
				return;

			d.EmbedSelection(this);
		}

		/// <summary>
		/// Converts the embedding to a string representation.
		/// </summary>
		/// <returns>The embedding as a string.</returns>
		public override string ToString()
		{
			return _Caption;
		}

		/// <summary>
		/// Returns the owner of this embedding if there is one.
		/// </summary>
		/// <returns>The <see cref="EmbeddingCollection"/> which contains this <see cref="Embedding"/>.</returns>
		public EmbeddingCollection Collection
		{
			get { return _Collection; }
		}

		/// <summary>
		/// Gets or sets how the text selection will be adjusted after the <see cref="Embedding"/> is applied.
		/// </summary>
		/// <returns>One of the <see cref="PostEmbeddingSelectionAdjustment"/> values.</returns>
		public PostEmbeddingSelectionAdjustment AdjustSelection
		{
			get { return _AdjustSelection; }
			set
			{
				if(_AdjustSelection != value)
				{
					_AdjustSelection = value;
					OnChanged();
				}
			}
		}

		/// <summary>
		/// Gets or sets whether a line divider should be drawn above this embedding in the Embedding Menu.
		/// Only used for top level embeddings (e.g. Surround Menu items).
		/// </summary>
		/// <value><c>true</c> if a separator is drawn above this embedding; otherwise, <c>false</c>.</value>
		public bool BeginGroup
		{
			get { return _BeginGroup; }
			set
			{
				if(_BeginGroup != value)
				{
					_BeginGroup = value;
					OnChanged();
				}
			}
		}

		/// <summary>
		/// Gets or sets the extra lines to embed below the selected text.
		/// </summary>
		/// <returns>The lines that are embedded below the selection.</returns>
		public string[] Bottom
		{
			get { return _Bottom; }
			set
			{
				// Arrays are compared by reference, so editing elements in place raises no change
				// notification.
				if(_Bottom != value)
				{
					_Bottom = value;
					OnChanged();
				}
			}
		}

		/// <summary>
		/// Gets or sets the embedding name shown in designers and the IDE.
		/// </summary>
		/// <returns>The embedding name.</returns>
		public string Caption
		{
			get { return _Caption; }
			set
			{
				if(_Caption != value)
				{
					_Caption = value;
					OnChanged();
				}
			}
		}

		/// <summary>
		/// Gets or sets where the caret should go after the embedding is applied.
		/// </summary>
		/// <returns>One of the <see cref="PostEmbeddingCaretPosition"/> values.</returns>
		public PostEmbeddingCaretPosition CaretPosition
		{
			get { return _CaretPosition; }
			set
			{
				if(_CaretPosition != value)
				{
					_CaretPosition = value;
					OnChanged();
				}
			}
		}

		/// <summary>
		/// Gets or sets how the text will be surrounded by the embedding.
		/// </summary>
		/// <returns>The <see cref="EmbeddingStyle"/> to use.</returns>
		public EmbeddingStyle Style
		{
			get { return _Style; }
			set
			{
				if(_Style == value)
					return;
                _Style = value;
				OnChanged();
			}
		}

		/// <summary>
		/// Gets or sets the style to use when formatting the <see cref="Embedding"/>.
		/// </summary>
		/// <returns>FormatStyle value</returns>
		public FormatStyle FormatStyle
		{
			get { return _FormatStyle; }
			set
			{
				if(_FormatStyle == value)
					return;
				_FormatStyle = value;
				OnChanged();
			}
		}

		/// <summary>
		/// Determines whether [has left right support].
		/// </summary>
		/// <returns>
		/// 	<c>true</c> if [has left right support]; otherwise, <c>false</c>.
		/// </returns>
		public bool HasLeftRightSupport
		{
			get
			{
				return(Style == EmbeddingStyle.LeftRight) ||
					(Style == EmbeddingStyle.LeftRightWithStartEnd) ||
					(Style == EmbeddingStyle.Surround);
			}
		}

		/// <summary>
		/// Determines whether [has start end support].
		/// </summary>
		/// <returns>
		/// 	<c>true</c> if [has start end support]; otherwise, <c>false</c>.
		/// </returns>
		public bool HasStartEndSupport
		{
			get { return (Style == EmbeddingStyle.LeftRightWithStartEnd) || (Style == EmbeddingStyle.StartEnd); }
		}

		/// <summary>
		/// Determines whether this instance has top bottom or start end support.
		/// </summary>
		/// <value><c>true</c> if this instance has top bottom or start end support; otherwise, <c>false</c>.</value>
		public bool HasTopBottomOrStartEndSupport
		{
			get
			{
                return (Style == EmbeddingStyle.Surround)               ||
                       (Style == EmbeddingStyle.TopBottom)              ||
					   (Style == EmbeddingStyle.LeftRightWithStartEnd)  ||
					   (Style == EmbeddingStyle.StartEnd);
			}
		}

		/// <summary>
		/// Determines whether [has top bottom support].
		/// </summary>
		/// <returns>
		/// 	<c>true</c> if [has top bottom support]; otherwise, <c>false</c>.
		/// </returns>
		public bool HasTopBottomSupport
		{
			get { return(Style == EmbeddingStyle.Surround) || (Style == EmbeddingStyle.TopBottom); }
		}

		/// <summary>
		/// Gets or sets whether all selected lines of text will get the same indent as the first selected line of text.
		/// </summary>
		/// <value><c>true</c> if selection indent should be adjusted; otherwise, <c>false</c>.</value>
		public bool IndentSelection
		{
			get { return _IndentSelection; }
			set
			{
				if(_IndentSelection == value)
					return;
				_IndentSelection = value;
				OnChanged();
			}
		}

		/// <summary>
		/// Gets or sets the left side embedding to insert.
		/// </summary>
		/// <returns>The left side embedding.</returns>
		public string Left
		{
			get { return _Left; }
			set
			{
				if(_Left == value)
					return;
				_Left = value;
				OnChanged();
			}
		}
		/// <summary>
		/// Gets or sets the column at which a <see cref="Left"/> embedding will be placed.
		/// </summary>
		/// <returns>
		/// The left column.
		/// </returns>
		public int LeftColumn
		{
			get { return _LeftColumn; }
			set
			{
				if(_LeftColumn == value)
					return;
				_LeftColumn = value;
				OnChanged();
			}
		}

		/// <summary>
		/// Gets or sets whether empty lines should be modified by embedding extra lines or indents.
		/// </summary>
		/// <value><c>true</c> if empty lines should be modified; otherwise, <c>false</c>.</value>
		public bool ModifyEmptyLines
		{
			get { return _ModifyEmptyLines; }
			set
			{
				if(_ModifyEmptyLines == value)
					return;
				_ModifyEmptyLines = value;
				OnChanged();
			}
		}

		/// <summary>
		/// Gets or sets embedding name used to identify embedding in Code and in Embedding Manager.
		/// </summary>
		/// <returns>The name.</returns>
		public string Name
		{
			get { return _Name; }
			set
			{
				// A caption that still equals the old name follows the rename. A caption set on
				// purpose is left alone. This can raise two change notifications.
				if(_Name != value)
				{
					string oldName = _Name;
					_Name = value;
					OnChanged();
					if(_Caption == oldName)
					{
						_Caption = _Name;
						OnChanged();
					}
				}
			}
		}

		/// <summary>
		/// Gets or sets the right side embedding to insert.
		/// </summary>
		/// <returns>The right side embedding.</returns>
		public string Right
		{
			get { return _Right; }
			set
			{
				if(_Right == value)
					return;
                _Right = value;
				OnChanged();
			}
        }

		/// <summary>
		/// Gets or sets the column at which a <see cref="Right"/> embedding will be placed.
		/// </summary>
		/// <returns>
		/// The right column.
		/// </returns>
		public int RightColumn
		{
			get { return _RightColumn; }
			set
			{
				if(_RightColumn == value)
					return;
				_RightColumn = value;
				OnChanged();
			}
		}

		/// <summary>
		/// Gets or sets the extra lines to embed above the selected text.
		/// </summary>
		/// <returns>The lines to embed above the selected text.</returns>
		public string[] Top
		{
			get { return _Top; }
			set
			{
				if(_Top != value)
				{
					_Top = value;
					OnChanged();
				}
			}
		}

		/// <summary>
		/// Gets or sets whether embedding will be displayed in the Embedding Menu.
		/// </summary>
		/// <value><c>true</c> if shown on menu; otherwise, <c>false</c>.</value>
		public bool VisibleOnMenu
		{
			get { return _VisibleOnMenu; }
			set
			{
				// There is no equality check, so every assignment notifies the collection.
				_VisibleOnMenu = value;
				OnChanged();
			}
		}

		/// <summary>
		/// Gets a new <see cref="Embedding"/> by reading the data from a given <see cref="DecoupledStorage"/> class.
		/// </summary>
		/// <param name="aStorage">The storage.</param>
		/// <param name="aSection">The section.</param>
		/// <returns>The loaded embedding.</returns>
		public static Embedding FromStorage(DecoupledStorage aStorage, string aSection)
		{
			Embedding result = new Embedding();
			result.LoadFromStorage(aStorage, aSection);
			return  result;
		}

		/// <summary>
		/// Duplicates this <see cref="Embedding"/>.
		/// </summary>
		/// <returns>The duplicated Embedding object.</returns>
		public Embedding Clone()
		{
			Embedding result = new Embedding();
			result._AdjustSelection     = _AdjustSelection;
			result._BeginGroup          = _BeginGroup;
			result._Left                = _Left;
			result._Right               = _Right;
			result._LeftColumn          = _LeftColumn;
			result._RightColumn         = _RightColumn;
			result._ModifyEmptyLines    = _ModifyEmptyLines;
			result._Style               = _Style;
			// The line arrays are duplicated so that edits to the copy's lines do not share
			// storage with the original.
			result._Bottom              = SolriNex.StrUtil.DuplicateArray(_Bottom);
			result._Caption             = _Caption;
			result._CaretPosition       = _CaretPosition;
			result._IndentSelection     = _IndentSelection;
            string name = _Name;
            if(_Collection != null)
                name = _Collection.GetUniqueName(name);
			result._Name                = name;
			result._Top                 = SolriNex.StrUtil.DuplicateArray(_Top);
			result._FormatStyle         = _FormatStyle;
			result._VisibleOnMenu       = _VisibleOnMenu;
			return result;
		}
		object ICloneable.Clone()
		{
			return Clone();
		}
	}
}
