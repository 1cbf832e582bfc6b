using System;
using EnvDTE;

namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// The <see cref="DebuggerServices"/> class provides the foundation for debugger actions that perform system wide operations.
    /// </summary>
    public sealed class DebuggerServices : Service
    {
        /// <summary>
        /// Internal, so only code inside this assembly creates this service.
        /// </summary>
        internal DebuggerServices()
        {
        }
        protected internal override string Name { get { return "Debugger"; } }

        /// <summary>
        /// Suspends debugging operations on Debugger object's underlying native application and returns execution control to the Visual Studio debugger.
        /// </summary>
        public void Break()
        {
            ((_DTE)SolriNex.ApplicationObject).Debugger.Break(true);
        }

        /// <summary>
        /// Suspends debugging operations on Debugger object's underlying native application and returns execution control to the Visual Studio debugger, optionally blocking until all programs are in break mode.
        /// </summary>
        /// <param name="waitForBreakMode">Set to true to block until all programs are in break mode.</param>
        public void Break(bool waitForBreakMode)
        {
            ((_DTE)SolriNex.ApplicationObject).Debugger.Break(waitForBreakMode);
        }

        /// <summary>
        /// Stops debugging and detaches the Integrated Development Environment (IDE) from all processes being debugged.
        /// </summary>
        public void DetachAll()
        {
            ((_DTE)SolriNex.ApplicationObject).Debugger.DetachAll();
        }

        /// <summary>
        /// Gets one of the dbgDebugMode enumeration values depending on the debugger's current operating mode.
        /// </summary>
        public dbgDebugMode ActiveMode
        {
            // Every member reads the live debugger through the automation object. Nothing is
            // cached, so each call can return something different.
            get { return ((_DTE)SolriNex.ApplicationObject).Debugger.CurrentMode; }
        }

        /// <summary>
        /// Gets the Process object for the process that is currently being debugged.
        /// </summary>
        public Process ActiveProcess
        {
            // When nothing is being debugged, the automation debugger may return null here and in
            // the other Current members below.
            get { return ((_DTE)SolriNex.ApplicationObject).Debugger.CurrentProcess; }
        }

        /// <summary>
        /// Gets a Program representing the program that is currently being debugged.
        /// </summary>
        public Program ActiveProgram
        {
            get { return ((_DTE)SolriNex.ApplicationObject).Debugger.CurrentProgram; }
        }

        /// <summary>
        /// Gets a StackFrame object representing the current debugger stack frame.
        /// </summary>
        public StackFrame ActiveStackFrame
        {
            get { return ((_DTE)SolriNex.ApplicationObject).Debugger.CurrentStackFrame; }
        }

        /// <summary>
        /// Gets a Thread object representing the currently selected thread in the debugger.
        /// </summary>
        public Thread ActiveThread
        {
            get { return ((_DTE)SolriNex.ApplicationObject).Debugger.CurrentThread; }
        }

        /// <summary>
        /// Indicates whether or not the IDE is in break mode.
        /// </summary>
        public bool InBreakMode
        {
            // InBreakMode, InDesignMode and InRunMode each read the mode anew. At most one of them
            // is true at a given moment.
            get { return ActiveMode == dbgDebugMode.dbgBreakMode; }
        }

        /// <summary>
        /// Indicates whether or not the IDE is in design mode.
        /// </summary>
        public bool InDesignMode
        {
            get { return ActiveMode == dbgDebugMode.dbgDesignMode; }
        }

        /// <summary>
        /// Indicates whether or not the IDE is in run mode.
        /// </summary>
        public bool InRunMode
        {
            get { return ActiveMode == dbgDebugMode.dbgRunMode; }
        }
    }
}
