/*
 * Builds the state handed to Intellassist suggestion handlers and the notice sent when a
 * suggestion is accepted. CaretContext snapshots comment, string, method and class flags once.
 * GetIntellassistSuggestionsEventArgs stores that snapshot with the text around the caret and
 * exposes two suggestion lists for handlers to fill. The args object is reset with ClearValues and
 * then filled with SetValues, since SetValues leaves the lists and SuppressLastSuggestion
 * untouched.
 */
using System;
using EnvDTE;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using System.ComponentModel;

namespace DevExpress.SolriNex.Extensions
{
	public struct CaretContext
	{
		/// <summary>
		/// The default struct value, with every flag false.
		/// </summary>
		public static readonly CaretContext Empty;

		public readonly bool InComment;
		public readonly bool InString;
		public readonly bool InMethod;
		public readonly bool InClass;

		/// <summary>
		/// InComment and InString come from the given location. InMethod and InClass come from the
		/// current SolriNex source state, so they match only when location is the active caret.
		/// </summary>
		public CaretContext(CaretLocation location)
		{
			InComment = DevExpress.SolriNex.Core.SolriNex.Language.IsComment(location);
			InString = DevExpress.SolriNex.Core.SolriNex.Language.IsString(location);
			InMethod = DevExpress.SolriNex.Core.SolriNex.Source.InsideMethodOrPropertyAccessor;
			InClass = DevExpress.SolriNex.Core.SolriNex.Source.InsideClassInterfaceOrStruct;
		}
	}

	/// <summary>
	/// Provides all information about current location in text
	/// </summary>
	public class GetIntellassistSuggestionsEventArgs : EventArgs
	{
		#region Private  Members...

		string _ValueToMatch;
		string _TextToRight;
		string _TextToLeft;
		CaretContext _Context;

		bool _CaseSensitive = false;
		bool _SuppressLastSuggestion = false;
		IntellassistSuggestionCollection _StandardPriorityList = null;
		IntellassistSuggestionCollection _HighPriorityList = null;

		#endregion

		public GetIntellassistSuggestionsEventArgs()
		{
			// The lists must exist before ClearValues, which calls Clear on both.
			_StandardPriorityList = new IntellassistSuggestionCollection();
			_HighPriorityList = new IntellassistSuggestionCollection();
			ClearValues();
		}

		/// <summary>
		/// Resets text to empty, flags to false and empties both lists, but keeps the last
		/// CaretContext. The In* properties therefore still report the previous location until
		/// SetValues runs.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ClearValues()
		{
			_ValueToMatch = string.Empty;
			_TextToRight = string.Empty;
			_TextToLeft = string.Empty;
			_CaseSensitive = false;
			_SuppressLastSuggestion = false;

			_StandardPriorityList.Clear();
			_HighPriorityList.Clear();
		}

		/// <summary>
		/// Overwrites text, case sensitivity and context only; suggestions already in the lists
		/// remain.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void SetValues(string valueToMatch, string textToLeft, string textToRight, bool caseSensitive, CaretContext context)
		{
			_ValueToMatch = valueToMatch;
			_TextToRight = textToRight;
			_TextToLeft = textToLeft;
			_CaseSensitive = caseSensitive;
			_Context = context;
		}
		public string ValueToMatch
		{
			get { return _ValueToMatch; }
		}

		/// <summary>
		/// Read from the stored CaretContext; all four In* properties are false until SetValues
		/// supplies one.
		/// </summary>
		public bool InComment
		{
			get { return _Context.InComment; }
		}

		public bool InString
		{
			get { return _Context.InString; }
		}

		public bool InMethod
		{
			get { return _Context.InMethod; }
		}

		public bool InClass
		{
			get { return _Context.InClass; }
		}

		public bool CaseSensitive
		{
			get { return _CaseSensitive; }
		}

		/// <summary>
		/// Reset to false by ClearValues but not by SetValues.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool SuppressLastSuggestion
		{
			get{return _SuppressLastSuggestion;}
			set{_SuppressLastSuggestion = value;}
		}

		public string TextToRight
		{
			get { return _TextToRight; }
		}

		public string TextToLeft
		{
			get { return _TextToLeft; }
		}

		/// <summary>
		/// Handlers add entries to these lists. The same instances survive resets and are only
		/// emptied by ClearValues.
		/// </summary>
		public IntellassistSuggestionCollection StandardPriorityList
		{
			get{return _StandardPriorityList;}
		}

		public IntellassistSuggestionCollection HighPriorityList
		{
			get{return _HighPriorityList;}
		}
	}

	public class SuggestionAcceptedEventArgs : EventArgs
	{
		private IntellassistSuggestion _AcceptedSuggestion;
		private AcceptKey _AcceptKey;

		/// <summary>
		/// Without a key, AcceptKey is Unknown.
		/// </summary>
		public SuggestionAcceptedEventArgs(IntellassistSuggestion acceptedSuggestion)
		{
			_AcceptedSuggestion = acceptedSuggestion;
			_AcceptKey = AcceptKey.Unknown;
		}

		public SuggestionAcceptedEventArgs(IntellassistSuggestion acceptedSuggestion, AcceptKey acceptKey)
		{
			_AcceptedSuggestion = acceptedSuggestion;
			_AcceptKey = acceptKey;
		}

		public IntellassistSuggestion AcceptedSuggestion
		{
			get{return _AcceptedSuggestion;}
		}

		public AcceptKey AcceptKey
		{
			get { return _AcceptKey; }
		}
	}
}
