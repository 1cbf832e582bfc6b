/*
 * Decides whether named contexts hold by finding the Context plug-in extension registered under
 * the name and asking it, falling back to a resolver for names no extension provides. A context
 * string is split into a name and parameters, and when a regex Match is supplied, each %group%
 * reference in the parameters is replaced by that group's captured text before lookup. BeginCheck
 * and EndCheck nest through a counter. While the counter is above zero, each provider result is
 * stored in a table keyed by name and filled-in parameters, so repeated checks skip the provider.
 * InitializeService must run before BeginCheck, since it creates that table.
 */
using System;
using System.Collections;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Text.RegularExpressions;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Core.Actions;
using DevExpress.SolriNex.Core.ContextAccessors;
using DevExpress.SolriNex.Core.PlugInCore;
using DevExpress.SolriNex.Core.Undo;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Structure.Tracking;
using DevExpress.SolriNex.VSCore;
using EnvDTE;
using EnvDTE80;
using VSLangProj;
using VSLangProj80;

using IComponent = System.ComponentModel.IComponent;


namespace DevExpress.SolriNex.Core {
    /// <summary>
    /// Answers whether named contexts apply. Between BeginCheck and EndCheck, results are cached by
    /// the context name and its parameters, with match values filled in.
    /// </summary>
    public class ContextServices : Service {
        /// <summary>
        /// Nesting depth of BeginCheck/EndCheck pairs; caching is active only while it is above
        /// zero.
        /// </summary>
        int _CheckCount;
        /// <summary>
        /// Maps a cache key to a boxed ContextResult; created in InitializeService and set to null
        /// in FinalizeService.
        /// </summary>
        Hashtable _CachedContexts;
        /// <summary>
        /// Fallback for context names with no matching extension; set through
        /// RegisterContextResolver and read by GetMissingContext.
        /// </summary>
        IContextResolver _IContextResolver;
        internal ContextServices() { }
        protected internal override void InitializeService(InitializeCause cause) {
            _CachedContexts = new Hashtable();
        }
        protected internal override void FinalizeService(FinalizeCause cause) {
            _CachedContexts = null;
        }
        protected internal override string Name { get { return "Context"; } }
        /// <summary>
        /// Replaces each %name% in parameters with the text the match captured in the group of that
        /// name, so "a%x%b" with group x capturing "1" becomes "a1b". An empty string returns
        /// before match is checked for null.
        /// </summary>
        void CheckParamsForMatches(ref string parameters, Match match) {
            if (parameters == null)
                throw new ArgumentNullException("parameters");
            if (parameters == string.Empty)
                return;
            if (match == null)
                throw new ArgumentNullException("match");
            // Each pass searches from the start of the rewritten string, so a '%' inside
            // substituted text is read as the start of another reference.
            for (int iBeginMatchRef = parameters.IndexOf('%'); iBeginMatchRef > -1; iBeginMatchRef = parameters.IndexOf('%')) {
                // A lone '%' with no closing one gives -1 here, and the loop then stops,
                // leaving it in place.
                int iEndMatchRef = parameters.IndexOf('%', iBeginMatchRef + 1);
                if (iEndMatchRef < 0)
                    break;
                string sBegin = string.Empty;
                if (iBeginMatchRef > 0)
                    sBegin = parameters.Substring(0, iBeginMatchRef);
                string sEnd = "";
                if (iEndMatchRef < parameters.Length - 1)
                    sEnd = parameters.Substring(iEndMatchRef + 1);
                // A name that is not a group of the regex yields an empty Value, so the reference
                // is simply removed.
                string sGroupName = parameters.Substring(iBeginMatchRef + 1, iEndMatchRef - iBeginMatchRef - 1);
                string sMatch = match.Groups[sGroupName].Value;
                parameters = sBegin + sMatch + sEnd;
            }
            // Only text containing the text-command marker is passed through the string expander,
            // after all substitutions.
            if (parameters.IndexOf(SolriNex.Constants.TextCommandBegin) >= 0)
                parameters = SolriNex.Strings.Expand(parameters);
        }
        /// <summary>
        /// Keeps names of Context extensions that implement IMultiLanguageExtension and report
        /// support for languageID; extensions without that interface are left out.
        /// </summary>
        public string[] GetAllContextPaths(string languageID) {
            PlugInExtension[] extensions = SolriNex.PlugInExtensions["Context"];
            ArrayList oList = new ArrayList();
            for (int i = 0; i < extensions.Length; i++) {
                PlugInExtension extension = extensions[i];
                if (extension is IMultiLanguageExtension && ((IMultiLanguageExtension)extension).IsLanguageSupported(languageID))
                    oList.Add(extension._Name);
            }
            string[] selected = new string[oList.Count];
            oList.CopyTo(selected);
            return selected;
        }
        public ContextProviderBase[] GetAllContexts(string languageID) {
            PlugInExtension[] extensions = SolriNex.PlugInExtensions["Context"];
            ArrayList oList = new ArrayList();
            for (int i = 0; i < extensions.Length; i++) {
                PlugInExtension extension = extensions[i];
                if (extension is IMultiLanguageExtension && ((IMultiLanguageExtension)extension).IsLanguageSupported(languageID))
                    oList.Add(extension);
            }
            ContextProviderBase[] selected = new ContextProviderBase[oList.Count];
            oList.CopyTo(selected);
            return selected;
        }
        public void PopulateContextPicker(IContextPicker contextPicker, string languageID) {
            ContextProviderBase[] contextProviders = GetAllContexts(languageID);
            for (int i = 0; i < contextProviders.Length; i++)
                contextPicker.Add(contextProviders[i]);
        }
        /// <summary>
        /// Returns the first extension found under the Context category with this name, or null
        /// when none is registered.
        /// </summary>
        public ContextProviderBase GetContextProvider(string context) {
            PlugInExtension[] contexts = SolriNex.PlugInExtensions.Find("Context", context);
            if (contexts.Length > 0)
                return (ContextProviderBase)(object)contexts[0];
            return null;
        }
        /// <summary>
        /// With no resolver set, the Context service is demanded from the loader and the field is
        /// read again; if it is still null, the result is DoesNotExist.
        /// </summary>
        private ContextResult GetMissingContext(string context, string parameters) {
            if (_IContextResolver == null) 
                SolriNex.LoaderEngine.DemandService("Context");

            if (_IContextResolver != null) 
                return _IContextResolver.Resolve(context, parameters);

            return ContextResult.DoesNotExist;
        }
        public bool Satisfied(string[] contexts, bool satisfy) {
            return Satisfied(contexts, null, satisfy);
        }
        public bool Satisfied(StringCollection contexts, bool satisfy) {
            return Satisfied(contexts, null, satisfy);
        }
        public bool Satisfied(string context, bool defaultValue) {
            return Satisfied(context, defaultValue, null);
        }
        public ContextResult Satisfied(string context) {
            return Satisfied(context, null);
        }
        /// <summary>
        /// Stops at the first context that is satisfied, returning shouldSatisfy, or that does not
        /// exist, returning false; if none stops the loop, returns !shouldSatisfy. Example: {A, B}
        /// with A not satisfied, B satisfied and shouldSatisfy false gives false. A null or empty
        /// list gives true.
        /// </summary>
        public bool Satisfied(string[] contexts, Match match, bool shouldSatisfy) {
            if (contexts == null || contexts.Length == 0)
                return true;
            for (int i = 0; i < contexts.Length; i++) {
                ContextResult result = Satisfied(contexts[i], match);
                if (result == ContextResult.Satisfied)
                    return shouldSatisfy;
                else if (result == ContextResult.DoesNotExist)
                    return false;
            }
            return !shouldSatisfy;
        }
        /// <summary>
        /// A null or empty collection returns true before anything is copied; otherwise the array
        /// overload decides.
        /// </summary>
        public bool Satisfied(StringCollection contexts, Match match, bool satisfy) {
            if (contexts == null || contexts.Count == 0)
                return true;
            string[] array = new string[contexts.Count];
            contexts.CopyTo(array, 0);
            return Satisfied(array, match, satisfy);
        }
        /// <summary>
        /// Satisfied gives true, NotSatisfied gives false, and any other result, such as
        /// DoesNotExist, gives defaultValue.
        /// </summary>
        public bool Satisfied(string context, bool defaultValue, Match match) {
            ContextResult result = Satisfied(context, match);
            if (result == ContextResult.Satisfied)
                return true;
            if (result == ContextResult.NotSatisfied)
                return false;
            return defaultValue;
        }
        /// <summary>
        /// The cache is read only while a check is open; outside one, every call asks the provider
        /// again.
        /// </summary>
        public ContextResult Satisfied(string context, Match match) {
            string sContextName = context;
            string sParams;
            SolriNex.StrUtil.SeparateParams(ref sContextName, out sParams);
            if (sParams != null && match != null)
                CheckParamsForMatches(ref sParams, match);
            // The cache key holds the parameters after match values are filled in, so the same
            // text with different match values is cached apart.
            string sCacheKey = sParams == null ? context : sContextName + "\0" + sParams;
            if (_CheckCount > 0) {
                if (_CachedContexts.ContainsKey(sCacheKey))
                    return(ContextResult)_CachedContexts[sCacheKey];
            }
            // An empty name counts as satisfied and is neither cached nor looked up.
            if (sContextName == string.Empty)
                return ContextResult.Satisfied;
            ContextProviderBase contextProvider = GetContextProvider(sContextName);
            // Results from the resolver path are returned without being cached.
            if (contextProvider == null)
                return GetMissingContext(context, sParams);
            ContextResult newResult;
            if (contextProvider.IsContextSatisfied(sParams))
                newResult = ContextResult.Satisfied;
            else
                newResult = ContextResult.NotSatisfied;
            if (_CheckCount > 0)
                _CachedContexts[sCacheKey] = newResult;
            return newResult;
        }

        /// <summary>
        /// A non-null resolver also registers the Context service as demandable with the loader;
        /// passing null clears the field but leaves that registration.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void RegisterContextResolver(IContextResolver resolver) {
            _IContextResolver = resolver;
            if (resolver != null)
                SolriNex.LoaderEngine.RegisterDemandableItem(DemandType.Service, "Context");
        }
 
        /// <summary>
        /// Only the outermost BeginCheck empties the cache, so nested checks share results. Each
        /// call needs a matching EndCheck; otherwise caching stays on and later results come from
        /// an old table.
        /// </summary>
        public void BeginCheck() {
            if (_CheckCount == 0)
                _CachedContexts.Clear();
            _CheckCount++;
        }
        /// <summary>
        /// Empties the cache at any time, including inside an open check.
        /// </summary>
        public void ClearCache() {
            _CachedContexts.Clear();
        }
        /// <summary>
        /// The counter has no lower bound; an EndCheck without a matching BeginCheck leaves it
        /// negative, and caching then stays off until enough BeginCheck calls lift it above zero.
        /// </summary>
        public void EndCheck() {
            _CheckCount--;
        }
        /// <summary>
        /// Returns every Context extension as ContextProviderBase, with no language filter.
        /// </summary>
        public ContextProviderBase[] Providers {
            get {
                PlugInExtension[] extensions = SolriNex.PlugInExtensions["Context"];
                ContextProviderBase[] _codecontexts = new ContextProviderBase[extensions.Length];
                extensions.CopyTo(_codecontexts, 0);
                return _codecontexts;
            }
        }
    }
}
