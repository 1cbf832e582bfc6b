/*
 * Tracks the RTF parser's current destination as a stack. Entering a group saves the current
 * destination and continues on a clone one group level deeper. Leaving a group restores the saved
 * destination and hands it the nested one that just finished. Every destination change also points
 * the importer's position at that destination's character formatting. Subclasses choose the
 * starting destination through an overridable factory.
 */
using System;
using System.Collections.Generic;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region RtfParserStateManager
	public class RtfParserStateManager : IDisposable {
		Stack<DestinationBase> savedStates;
		RtfParsingState parsingState;
		RtfImporter rtfImporter;
		DestinationBase destination;
		public RtfParserStateManager(RtfImporter rtfImporter) {
			this.rtfImporter = rtfImporter;
			// The importer must be assigned first, because the overridable factory may read it and
			// runs before any subclass constructor body.
			this.destination = CreateDefaultDestination();
			this.savedStates = new Stack<DestinationBase>();
			// The stack is seeded with the default destination, so a pop with no matching push
			// still restores it.
			this.savedStates.Push(destination);
			this.rtfImporter.Position.CharacterFormattingInfo = destination.CharacterFormattingInfo;
		}
		internal Stack<DestinationBase> SavedStates { get { return savedStates; } }
		protected RtfImporter Importer { get { return rtfImporter; } }
		public RtfParsingState ParsingState { get { return parsingState; } set { parsingState = value; } }
		public DestinationBase Destination {
			get { return destination; }
			set {
				destination = value; rtfImporter.Position.CharacterFormattingInfo = destination.CharacterFormattingInfo;
			}
		}
		protected internal virtual DestinationBase CreateDefaultDestination() {
			return new DefaultDestination(Importer);
		}
		public void PushState() {
			savedStates.Push(Destination);
			Destination = Destination.Clone();
			Destination.IncreaseGroupLevel();
		}
		public void PopState() {
			DestinationBase destination = Destination;
			Destination = savedStates.Pop();
			// The restored outer destination is given the inner destination of the group that just
			// closed.
			Destination.NestedGroupFinished(destination); 
		}
		protected virtual void Dispose(bool disposing) {
			if (disposing) {
				if (destination != null) {
					destination.Dispose();
					destination = null;
				}
			}
		}
		#region IDisposable Members
		public void Dispose() {
			Dispose(true);
			GC.SuppressFinalize(this);
		}
		~RtfParserStateManager() {
			Dispose(false);
		}
		#endregion
	}
	#endregion
	#region MailMergeRtfParserStateManager
	public class MailMergeRtfParserStateManager : RtfParserStateManager {
		public MailMergeRtfParserStateManager(MailMergeRtfImporter rtfImporter)
			: base(rtfImporter) {
		}
		protected internal override DestinationBase CreateDefaultDestination() {
			return new MailMergeDefaultDestination(Importer);
		}
	}
	#endregion
}
