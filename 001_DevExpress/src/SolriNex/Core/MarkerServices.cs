using System;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Diagnostics.Core;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// The markers service (SolriNex.Markers): drops markers and reads the top one through the
	/// marker engine the host registers (InterfaceRegistration.RegisterMarkerEngine).
	/// </summary>
	public sealed class MarkerServices : Service
	{
		private static IMarkerEngine _Engine;
		internal static IMarkerEngine Engine
		{
			get
			{
				if (_Engine == null)
				{
					DemandResult result = SolriNex.LoaderEngine.DemandService("Markers");
					if ((result & DemandResult.Failed) == DemandResult.Failed)
						Log.SendErrorWithStackTrace("Attempt to demand MarkerServices has failed.");
				}
				return _Engine;
			}
			set
			{
				if (_Engine != null && value != null)
					throw new InvalidOperationException("MarkerServices.Engine is already set.");
				_Engine = value;
			}
		}

		internal MarkerServices()
		{
		}

		protected internal override string Name { get { return "Markers"; } }

		/// <summary>
		/// Drops a marker at the caret of the active document, with no limit on its life.
		/// </summary>
		public IMarker Drop(MarkerStyle style, bool undoable)
		{
			TextDocument document = SolriNex.Documents.ActiveTextDocument;
			if (document == null || Engine == null)
				return null;
			SourcePoint caret = SolriNex.Caret.SourcePoint;
			return Engine.Drop(document, caret.Line, caret.Offset, style, 0, false, undoable);
		}

		/// <summary>The marker dropped last, null when there is none.</summary>
		public IMarker Top
		{
			get { return Engine == null ? null : Engine.Top; }
		}
	}
}
