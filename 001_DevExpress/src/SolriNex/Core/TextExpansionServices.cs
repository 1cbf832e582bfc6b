/*
 * Hands expansion inserts to an engine held in a static field, shared by every instance, and keeps
 * this instance's own variables store. Reading Engine while no engine is set asks the loader to
 * demand the "Expansions" service and logs a demand that failed. Every single-point Insert
 * overload ends in the five-argument one, which returns SourceRange.Empty when there is no engine;
 * the multi-point form returns an empty array instead.
 */
using System;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Diagnostics.Core;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// Inserts expansions (text with template fields) into documents through the expansion engine
	/// the host registers (InterfaceRegistration.RegisterExpansionEngine), and holds the variables
	/// that expansions substitute (SolriNex.TextExpansions).
	/// </summary>
	public sealed class TextExpansionServices : Service
	{
		private static ITextExpansionEngine _Engine;
		internal static ITextExpansionEngine Engine
		{
			get
			{
				if (_Engine == null)
				{
					DemandResult result = SolriNex.LoaderEngine.DemandService("Expansions");
					// The getter then returns whatever _Engine holds after the demand, which may
					// still be null.
					if ((result & DemandResult.Failed) == DemandResult.Failed)
						Log.SendErrorWithStackTrace("Attempt to demand TextExpansionServices has failed.");
				}
				return _Engine;
			}
			set
			{
				// The engine can be set only once: replacing one engine with another throws, while
				// assigning null is always allowed and clears the engine so a new one can be set.
				if (_Engine != null && value != null)
					throw new InvalidOperationException("TextExpansionServices.Engine is already set.");
				_Engine = value;
			}
		}

		private readonly VariableSubServices _Variables = new VariableSubServices();

		internal TextExpansionServices()
		{
		}

		protected internal override string Name { get { return "Expansions"; } }

		/// <summary>Inserts the expansion at the caret of the active document, formatted.</summary>
		public SourceRange Insert(string expansion)
		{
			return Insert(expansion, true);
		}
		public SourceRange Insert(string expansion, bool format)
		{
			TextDocument document = SolriNex.Documents.ActiveTextDocument;
			if (document == null)
				return SourceRange.Empty;
			// Expands at the active document's caret with allowCancel false; when no document is
			// active, nothing is inserted.
			return Insert(document, SolriNex.Caret.SourcePoint, expansion, false, format);
		}
		public SourceRange Insert(TextDocument textDoc, SourcePoint insertionPos, string expansion)
		{
			return Insert(textDoc, insertionPos, expansion, false, true);
		}
		public SourceRange Insert(TextDocument textDoc, SourcePoint insertionPos, string expansion, bool allowCancel, bool format)
		{
			if (Engine == null)
				return SourceRange.Empty;
			return Engine.Insert(textDoc, insertionPos, expansion, allowCancel, format);
		}
		public SourceRange[] Insert(TextDocument document, SourcePoint[] insertionPoints, string[] expansions, bool allowCancel, bool format)
		{
			if (Engine == null)
				return new SourceRange[0];
			return Engine.Insert(document, insertionPoints, expansions, allowCancel, format);
		}

		public bool IsExpanding
		{
			// Reads the field rather than Engine, so asking never demand-loads the service.
			get { return _Engine != null && _Engine.IsExpanding; }
		}

		public TextExpansionHelper CurrentHelper
		{
			get { return Engine == null ? null : Engine.CurrentHelper; }
		}

		/// <summary>The named values that expansions substitute.</summary>
		public VariableSubServices Variables
		{
			get { return _Variables; }
		}
	}
}
