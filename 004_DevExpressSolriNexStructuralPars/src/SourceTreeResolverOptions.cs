/*
 * Holds four boolean switches for source-tree resolving and reads and writes them in the General
 * section of an IDecoupledStorage. The constructor and ResetToDefaults turn on assembly search,
 * caching of assembly elements and late-binding declarations, and turn off alias resolving. Load
 * falls back to those same values for missing keys, and a null storage makes both Load and Save do
 * nothing.
 */
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.StructuralParser
{
    public class SourceTreeResolverOptions : ISourceTreeResolverOptions
    {
        /// <summary>
        /// Storage key names; renaming one makes previously saved values unreadable under the new
        /// key.
        /// </summary>
        private const string STR_General = "General";
        private const string STR_SearchInAssemblies = "SearchInAssemblies";
        private const string STR_CacheElementsFromAssemblies = "CacheElementsFromAssemblies";
        private const string STR_ResolveAliases = "ResolveAliases";
        private const string STR_CanCreateLateBindingVariableDeclaration = "CanCreateLateBindingVariableDeclaration";

        /// <summary>
        /// These default constants repeat the literals in Load and ResetToDefaults, so any change
        /// to a default must be made in all three places.
        /// </summary>
        private const bool BOOL_SearchInAssembliesDefault = true;
        private const bool BOOL_CacheElementsFromAssembliesDefault = true;
        private const bool BOOL_ResolveAliases = false;
        private const bool BOOL_CanCreateLateBindingVariableDeclaration = true;

        private bool _SearchInAssemblies;
        private bool _CacheElementsFromAssemblies;
        private bool _ResolveAliases;
        private bool _CanCreateLateBindingVariableDeclaration;

        public SourceTreeResolverOptions()
        {
            ResetToDefaults();
        }

        #region Load / Save
        public void Load(IDecoupledStorage storage)
        {
            if (storage == null)
            {
                return;
            }

            // Each read passes the same default as ResetToDefaults, so a missing key yields the
            // default value.
            _SearchInAssemblies = storage.ReadBoolean(STR_General, STR_SearchInAssemblies, true);

            _CacheElementsFromAssemblies = storage.ReadBoolean(STR_General, STR_CacheElementsFromAssemblies, true);
            _ResolveAliases = storage.ReadBoolean(STR_General, STR_ResolveAliases, false);
            _CanCreateLateBindingVariableDeclaration = storage.ReadBoolean(STR_General, STR_CanCreateLateBindingVariableDeclaration, true);
        }

        public void Save(IDecoupledStorage storage)
        {
            if (storage == null)
            {
                return;
            }
            storage.WriteBoolean(STR_General, STR_SearchInAssemblies, _SearchInAssemblies);
            storage.WriteBoolean(STR_General, STR_CacheElementsFromAssemblies, _CacheElementsFromAssemblies);
            storage.WriteBoolean(STR_General, STR_ResolveAliases, _ResolveAliases);
            // The late-binding setting is saved with its current value.
            storage.WriteBoolean(STR_General, STR_CanCreateLateBindingVariableDeclaration, _CanCreateLateBindingVariableDeclaration);
        }

        public void ResetToDefaults()
        {
            _SearchInAssemblies = true;
            _CacheElementsFromAssemblies = true;
            _ResolveAliases = false;
            _CanCreateLateBindingVariableDeclaration = true;
        }
        #endregion

        public static SourceTreeResolverOptions Default
        {
            // Returns a fresh instance on every access, so changes made to it never reach other
            // callers.
            get { return new SourceTreeResolverOptions(); }
        }

        public bool SearchInAssemblies
        {
            get { return _SearchInAssemblies; }
            set { _SearchInAssemblies = value; }
        }

        public bool CacheElementsFromAssemblies
        {
            get { return _CacheElementsFromAssemblies; }
            set { _CacheElementsFromAssemblies = value; }
        }

        public bool ResolveAliases
        {
            get { return _ResolveAliases; }
            set { _ResolveAliases = value; }
        }

        public bool CanCreateLateBindingVariableDeclaration
        {
            get { return _CanCreateLateBindingVariableDeclaration; }
            set { _CanCreateLateBindingVariableDeclaration = value; }
        }
    }
}
