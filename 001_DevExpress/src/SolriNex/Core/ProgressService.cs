/*
 * Forwards progress-visualizer requests to a single static engine behind the "ProgressService"
 * name. Every member returns false or null when no engine can be obtained; otherwise it passes its
 * arguments through unchanged.
 */
using System;
using EnvDTE;
using DevExpress.ZenmeRix.ZenmeRixAddIn;
using DevExpress.ZenmeRix.PlugInCore;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.Diagnostics;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Common.Processing;


namespace DevExpress.SolriNex.Core
{
	public class ProgressService : Service, IProgressService
	{
	  public ProgressService()
	  {
	  }

	  protected internal override string Name
	  {
		get { return "ProgressService"; }
	  }
	  private static IProgressService _Engine = null;
	  internal static IProgressService Engine
	  {
		get
		{
		  // While no engine is set, every read demands the service again, so the demand can
		  // repeat. When the result carries ShouldDisableFeatures, the failure is logged and
		  // _Engine is returned as is, which may still be null.
		  if (_Engine == null)
		  {
			DemandResult result = SolriNex.LoaderEngine.DemandService("ProgressService");
			if ((result & DemandResult.ShouldDisableFeatures) == DemandResult.ShouldDisableFeatures)
			{
			  DevExpress.SolriNex.Diagnostics.General.Log.SendErrorWithStackTrace("Attempt to demand ProgressService has failed.");
			}
		  }
		  return _Engine;
		}
		set
		{
		  // Only a non-null engine replacing another non-null engine throws; assigning null clears
		  // it.
		  if (_Engine != null && value != null)
			throw new InvalidOperationException("ProgressService.Engine is already set.");

		  _Engine = value;
		}
	  }

	  public bool SetActive(IProgressVisualizer visualizer)
	  {
		if (Engine == null)
		  return false;
		return Engine.SetActive(visualizer);
	  }
	  public bool IsActive(IProgressVisualizer visualizer)
	  {
		if (Engine == null)
		  return false;
		return Engine.IsActive(visualizer);
	  }
	  public IProgressVisualizer GetProgressVisualizer(VisualizerType visualizerType)
	  {
		if (Engine == null)
		  return null;
		return Engine.GetProgressVisualizer(visualizerType);
	  }
	  public IProgressVisualizer GetProgressVisualizer(VisualizerType visualizerType, bool inBackground)
	  {
		if (Engine == null)
		  return null;
		return Engine.GetProgressVisualizer(visualizerType, inBackground);
	  }
	  public IProgressVisualizer GetProgressVisualizer(VisualizerType visualizerType, bool inBackground, bool setActive)
	  {
		if (Engine == null)
		  return null;
		return Engine.GetProgressVisualizer(visualizerType, inBackground, setActive);
	  }
		public IProgressVisualizer GetProgressVisualizer(Type visualizerType, object[] args, bool inBackground, bool setActive) {
			if (Engine == null)
				return null;
			return Engine.GetProgressVisualizer(visualizerType, args, inBackground, setActive);
		}
	}
}
