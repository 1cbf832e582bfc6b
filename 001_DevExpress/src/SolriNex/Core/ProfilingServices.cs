/*
 * Exposes profiling as the service named "Profiling" and forwards every profiling call to one
 * static engine. Initializing the service registers it with ParserServices, and finalizing
 * unregisters it. The engine is filled in through the static Engine setter. Each forwarding member
 * checks it for null first and then returns false, null or nothing, so profiling calls have no
 * effect when no engine is present.
 */
using System;
using System.ComponentModel;

using EnvDTE;
using EnvDTE80;

using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.PlugInCore;
using DevExpress.ZenmeRix.ZenmeRixAddIn;


namespace DevExpress.SolriNex.Core
{
	public sealed class ProfilingServices : Service, IProfilingEngine, IProfilingService 
	{
    private static IProfilingEngine _Engine = null;
    private static bool _EngineWasChecked;

	  
    internal ProfilingServices()
		{  }

		protected internal override void InitializeService(InitializeCause cause)
        {
            ParserServices.RegisterProfilingService(this);
		}

		protected internal override void FinalizeService(FinalizeCause cause)
        {
            ParserServices.UnregisterProfilingService();
		}

		protected internal override string Name
		{ get { return "Profiling"; } }

    /// <summary>
    /// The first read made while a loader exists demands the "Profiling" service once. Because the
    /// flag is static, later reads never demand again, even if the engine is still null. Reads made
    /// while LoaderEngine is null return null and leave the flag unset, so a later read can still
    /// make the demand.
    /// </summary>
    internal static IProfilingEngine Engine {
      get {
        if ( SolriNex.LoaderEngine == null )
          return null;
        if ( !_EngineWasChecked ) {
          _EngineWasChecked = true;
          if ( _Engine == null )
            SolriNex.LoaderEngine.DemandService( "Profiling" );
        }
        return _Engine;
      }
      set {
        // Only replacing a set engine with another non-null one throws; assigning null is always
        // allowed, so an engine can be cleared and then set again.
        if (_Engine != null && value != null)
          throw new InvalidOperationException("IProfilingServices.Engine is already set.");

        _Engine = value;
      }
    }

    #region IProfilingEngine Members
    [ EditorBrowsable( EditorBrowsableState.Never ) ]
    public bool NeedProfileEvent( EventNexus.SolriNexEventKey key ) {
      if ( Engine == null ) return false;

      return Engine.NeedProfileEvent( key );
    }

    /// <summary>
    /// Forwards to the engine's StartTask; callers get null when there is no engine, so the result
    /// must be null-checked.
    /// </summary>
    public IProfilingTask Task( string name ) {
      if ( Engine == null ) return null;
      return Engine.StartTask( name );
    }

    [ EditorBrowsable( EditorBrowsableState.Never ) ]
    [ Obsolete( "Use Task method instead" ) ]
    public IProfilingTask StartTask( string name ) {
      return Task( name );
    }

    public void EndTask( IProfilingTask task )
    {
		if (Engine == null)
			return;

		Engine.EndTask( task );
    }
    [ EditorBrowsable( EditorBrowsableState.Never ) ]
    public bool NeedProfileContentProviders {
      get
      {
        return Engine != null && Engine.NeedProfileContentProviders;
      }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool NeedProfileParsing
    {
      get { return Engine != null && Engine.NeedProfileParsing; }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool NeedProfileResolving
    {
      get { return Engine != null && Engine.NeedProfileResolving; }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool NeedProfileTemplates
    {
      get { return Engine != null && Engine.NeedProfileTemplates; }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool NeedProfileDocumentClosing
    {
      get { return Engine != null && Engine.NeedProfileDocumentClosing; }
    }

    public bool LogToDisk
    {
      get { return Engine != null && Engine.LogToDisk; }
    }
    #endregion
  }
}
