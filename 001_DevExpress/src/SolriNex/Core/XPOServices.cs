using DevExpress.SolriNex.Common;
using DevExpress.ZenmeRix.XPO;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
    /// <summary>
    ///  Provides information about existence of DX XPO features.
    /// </summary>
    internal sealed class XPOServices : Service, IXPOServices
    {
        /// <summary>
        /// Only code in this assembly can create the service.
        /// </summary>
        internal XPOServices()
        {
        }

        /// <summary>
        /// The same name is passed to DemandService by the Engine getter.
        /// </summary>
        protected internal override string Name { get { return "XPO"; } }

        /// <summary>
        /// Static, so all instances share one engine.
        /// </summary>
        static IXPOServices _Engine;
        internal static IXPOServices Engine
        {
            get
            {
                // Demanding the service is expected to set _Engine as a side effect; this getter
                // never assigns it.
                if (_Engine == null)
                {
                    DemandResult aDemandResult = SolriNex.LoaderEngine.DemandService("XPO");
                    // Only an error is logged, so the getter can still return null.
                    if ((aDemandResult & DemandResult.NotFound) == DemandResult.NotFound)
                        Diagnostics.Core.Log.SendErrorWithStackTrace("Attempt to demand IXPOServices has failed.");
                }
                return _Engine;
            }
            set
            {
                // Setting the engine to null is always allowed, but replacing an engine that is
                // already set with a non-null one throws.
                if ((_Engine != null) && (value != null))
                    throw new System.InvalidOperationException("IXPOServices.Engine is already set.");
                _Engine = value;
            }
        }

        /// <summary>
        /// Indicates whether a given type is persistant or not.
        /// </summary>
        /// <param name="type">A <see cref="TypeDeclaration"/> instance used to determine whether a class is persistent.</param>
        /// <returns>True, if the specified type is persistent, otherwise, false.</returns>
        public bool IsPersistent(TypeDeclaration type)
        {
            // Throws NullReferenceException if no engine has been set.
            return Engine.IsPersistent(type);
        }
    }
}
