/*
 * Carries one source line to duplicate-line handlers and their answer back. The constructors
 * differ only in where the line text comes from, and handlers fill in Found, Result, the hint text
 * and the description.
 */
namespace DevExpress.SolriNex.Extensions
{
	using System;
	using DevExpress.SolriNex.Core;

	public class DuplicateLineEventArgs
	{
		private string _Statement;
		private string _Result;
		private bool _Found;
		private string _ActionHintText;
		private string _Description;

		[Obsolete("Use DuplicateLineEventArgs(DevExpress.SolriNex.Core.TextViewSelection textSelection) instead.")]
		public DuplicateLineEventArgs(TextSelection textSelection)
		{
			// Both edit points start at the selection's top; moving them to the line's start and
			// end captures that whole line.
			EnvDTE.EditPoint start = textSelection.TopPoint.CreateEditPoint();
			EnvDTE.EditPoint end = textSelection.TopPoint.CreateEditPoint();
			start.StartOfLine();
			end.EndOfLine();
			_Statement = start.GetText(end);
		}

		public DuplicateLineEventArgs(TextViewSelection textSelection)
		{
			// Only the start line of the selection is used, whatever its extent.
			int line = textSelection.LogicalRange.Start.Line;
			_Statement = textSelection.TextDocument.GetText(line);
		}

		/// <summary>
		/// Reads from the active document; with none open, Statement stays null.
		/// </summary>
		public DuplicateLineEventArgs(int line)
		{
			TextDocument document = SolriNex.Documents.ActiveTextDocument;
			if(document != null)
				_Statement = document.GetLine(line);
		}

		public DuplicateLineEventArgs(string statement)
		{
			_Statement = statement;
		}

		public string Statement
		{
			get{return _Statement;}
		}

		public string Result
		{
			get{return _Result;}
			set{_Result = value;}
		}

		public bool Found
		{
			get{return _Found;}
			set{_Found = value;}
		}

		public string ActionHintText
		{
			get
			{
				return _ActionHintText;
			}
			set
			{
				_ActionHintText = value;
			}
		}
		public string Description
		{
			get
			{
				return _Description;
			}
			set
			{
				_Description = value;
			}
		}
	}
}
