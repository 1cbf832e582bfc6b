/*
 * Forwards feature queries and updates to one static engine set through the internal Engine
 * setter, and returns a fixed answer when no engine is present. Reading Engine while it is null
 * asks the loader to demand the "FeatureUI" service and logs an error if the result includes
 * CantSatisfy; the getter itself never assigns the field. With no engine, the three CanExecute
 * methods return true, VSBindingHasMachesFirstKey returns false, GetFeatureState returns None, and
 * the other methods do nothing.
 */
using System;
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.Core {
	public class FeatureService : Service, IFeatureService
	{
		/// <summary>
		/// Shared by all instances; it is changed only through the Engine setter.
		/// </summary>
		private static IFeatureService _Engine;

		internal FeatureService() {
		}

		protected internal override string Name
		{
			// This is the same name that the Engine getter passes to DemandService.
			get { return "FeatureUI"; }
		}

		internal static IFeatureService Engine {
			get {
				// While the field is null, every read demands the service again and may log again,
				// and each wrapper method reads Engine twice.
				if (_Engine == null) {
					DemandResult result = SolriNex.LoaderEngine.DemandService("FeatureUI");
					if ((result & DemandResult.CantSatisfy) == DemandResult.CantSatisfy)
						DevExpress.SolriNex.Diagnostics.General.Log.SendErrorWithStackTrace("Attempt to demand FeatureServices has failed.");
				}
				return _Engine;
			}
			set {
				// Only replacing one non-null engine with another throws; setting null is always
				// allowed, so the engine can be cleared and set again.
				if (_Engine != null && value != null) {
					throw new InvalidOperationException("FeatureServices.Engine is already set.");
				}
				_Engine = value;
			}
		}

		public void Enable(string featureName)
		{
			if (Engine == null)
				return;
			Engine.Enable(featureName);
		}

		public void Disable(string featureName)
		{
			if (Engine == null)
				return;
			Engine.Disable(featureName);
		}

		public bool CanExecuteShortcut(ShortcutBase firstKey, ShortcutBase secondKey, string actionName, string description, string optionPage) {
			// Without an engine, shortcuts are allowed rather than blocked.
			if (Engine == null)
				return true;
			return Engine.CanExecuteShortcut(firstKey, secondKey, actionName, description, optionPage);
		}

		public bool CanExecuteTemplate(string templateName, string expansionText, string comments, string optionPage)
		{
			if (Engine == null)
				return true;
			return Engine.CanExecuteTemplate(templateName, expansionText, comments, optionPage);
		}

		public bool CanExecuteFeature(IFeature feature)
		{
			if (Engine == null)
				return true;
			return Engine.CanExecuteFeature(feature);
		}

		public void IncreaseQuery(ProviderBase provider)
		{
			if (Engine == null)
				return;
			Engine.IncreaseQuery(provider);
		}

		public FeatureState GetFeatureState(string featureName)
		{
			if (Engine == null)
				return FeatureState.None;
			return Engine.GetFeatureState(featureName);
		}

		public bool VSBindingHasMachesFirstKey(ShortcutBase firstKey)
		{
			if (Engine == null)
				return false;
			return Engine.VSBindingHasMachesFirstKey(firstKey);
		}

		public void AddTemplate(string name)
		{
			if (Engine == null)
				return;
			Engine.AddTemplate(name);
		}

		public void AddShortcut(string name)
		{
			if (Engine == null)
				return;
			Engine.AddShortcut(name);
		}

		public void RemoveFeature(string name)
		{
			if (Engine == null)
				return;
			Engine.RemoveFeature(name);
		}

		public void AddFeature(string name)
		{
			if (Engine == null)
				return;
			Engine.AddFeature(name);
		}

		#region IFeatureService

		public void ShowHintWindow(ActionWindowHint hint) 
		{
			if (Engine != null)
				Engine.ShowHintWindow(hint);
		}

		#endregion
	}
}
