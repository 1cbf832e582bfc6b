/*
 * Attaches the project's import and reference handlers, with _EventsHooked guarding against
 * attaching twice; UnhookEvents detaches them from the stored event objects and resets the flag,
 * so HookEvents can attach again later.
 */
using VSLangProj;

namespace DevExpress.SolriNex.Core
{
	public partial class VSProject
	{
		/// <summary>
		/// Listens to the project's import and reference events, once; a project whose Object isn't
		/// a VSLangProj.VSProject has none to listen to.
		/// </summary>
		void HookEvents()
		{
			if (_EventsHooked || _VSProjectObject == null || _VSProjectObject.Events == null)
				return;
			// The event objects are kept in fields so that UnhookEvents detaches from the same
			// objects that were hooked.
			_ImportsEvents = _VSProjectObject.Events.ImportsEvents;
			if (_ImportsEvents != null)
			{
				_ImportsEvents.ImportAdded += ehImportsEvents_ImportAdded;
				_ImportsEvents.ImportRemoved += ehImportsEvents_ImportRemoved;
			}
			_ReferencesEvents = _VSProjectObject.Events.ReferencesEvents;
			if (_ReferencesEvents != null)
			{
				_ReferencesEvents.ReferenceAdded += ehReferenceAdded;
				_ReferencesEvents.ReferenceChanged += ehReferenceChanged;
				_ReferencesEvents.ReferenceRemoved += ehReferenceRemoved;
			}
			// Set even when neither event object was available, so later calls return early.
			_EventsHooked = true;
		}

		void UnhookEvents()
		{
			if (!_EventsHooked)
				return;
			if (_ImportsEvents != null)
			{
				_ImportsEvents.ImportAdded -= ehImportsEvents_ImportAdded;
				_ImportsEvents.ImportRemoved -= ehImportsEvents_ImportRemoved;
			}
			if (_ReferencesEvents != null)
			{
				_ReferencesEvents.ReferenceAdded -= ehReferenceAdded;
				_ReferencesEvents.ReferenceChanged -= ehReferenceChanged;
				_ReferencesEvents.ReferenceRemoved -= ehReferenceRemoved;
			}
			_ImportsEvents = null;
			_ReferencesEvents = null;
			_EventsHooked = false;
		}
	}
}
