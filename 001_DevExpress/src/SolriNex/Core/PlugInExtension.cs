/*
 * Base component for plug-in extensions. When initialization ends, ProductManager.CanLoadExtension
 * decides whether the calling assembly may load the extension. If it may, the extension registers
 * with SolriNex.PlugInExtensions, reads its Enabled flag from the parent collection's storage and
 * then runs InitializeExtension. Dispose unregisters it. Name keys the storage section, ToString
 * and FullName, and DisplayName falls back to Name. The proxy hooks (IsProxy, RealExtension,
 * GetRealExtension) default to this instance itself.
 */
using System;
using System.Drawing.Design;
using System.ComponentModel;
using DevExpress.SolriNex.Core.Design;
using DevExpress.SolriNex.Diagnostics.Core;
using DevExpress.SolriNex.Common;
using System.Reflection;
using System.IO;

namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// Component that registers itself with SolriNex when designer initialization ends, and stores
    /// its Enabled state under its Name in the parent collection's storage.
    /// </summary>
    public class PlugInExtension : Component, ISupportInitialize
    {
        #region Protected Data Members
        
        /// <summary>
        /// The extension's identity. It is the section name for the Enabled value in storage and is
        /// set by subclasses such as ProviderBase.SetProviderName.
        /// </summary>
        protected internal string _Name = String.Empty;
        protected string _DisplayName = String.Empty;

        #endregion

        #region Private fields
        private PlugInExtensionCollection _ParentCollection;

        private bool _Register = true;
        /// <summary>
        /// Stays false until RegisterExtension loads it from storage, and remains false when
        /// registration is skipped.
        /// </summary>
        private bool _Enabled;
        private bool _IsRegistered;
        private String _Description = String.Empty;
        private PropertyStore _Properties;
        #endregion

        #region Constructors / Destructors
        /// <summary>
        /// Adds the component to the container, so the caller must pass a non-null container.
        /// </summary>
        protected PlugInExtension(IContainer container)
        {
            container.Add(this);
        }

        protected PlugInExtension()
            : base()
        {
        }

        #endregion

        #region ISupportInitialize Members
        void ISupportInitialize.BeginInit()
        {
            BeginInit();
        }

        /// <summary>
        /// Captures the assembly that called EndInit through the interface, which is what
        /// ProductManager.CanLoadExtension checks.
        /// </summary>
        void ISupportInitialize.EndInit()
        {
            Assembly callingAssembly = Assembly.GetCallingAssembly();
            EndInit(callingAssembly);
        }
        #endregion

        #region Protected methods
        /// <summary>
        /// Found by the designer through the ShouldSerialize naming pattern. DisplayName is written
        /// only when it is non-empty and differs from Name.
        /// </summary>
        private bool ShouldSerializeDisplayName()
        {
            return _DisplayName != String.Empty && _DisplayName != null && _DisplayName != _Name;
        }
        #endregion
        #region Overriden methods
        /// <summary>
        /// Unregisters before base disposal, then drops the link to the parent collection.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                UnregisterExtension();
            }
            base.Dispose(disposing);
            _ParentCollection = null;
        }
        #endregion

        void RegisterExtension()
        {
            // Registration is skipped while Register is false, at design time, or before SolriNex
            // is initialized. In that case _IsRegistered stays false and the stored Enabled value
            // is not loaded.
            if (!_Register || DesignMode || !SolriNex.Initialized)
                return;

            try
            {
                SolriNex.PlugInExtensions.Register(this);
                _IsRegistered = true;
            }
            catch (Exception ex)
            {
                Log.SendException(String.Format("An exception occurred while registering plug-in extension, \"{0}\"", _Name), ex);
            }
            // Runs even when Register threw and was logged, so Enabled is still loaded in that
            // case.
            if(_ParentCollection != null)
            {
                using(DecoupledStorage storage = _ParentCollection.GetStorage())
                {
                    // Assigns the field directly, not through the Enabled setter, so the value is
                    // not written back. A missing entry gives true.
                    _Enabled = storage.ReadBoolean(_Name, "Enabled", true);
                }
            }
        }
        /// <summary>
        /// Does nothing unless registered. _IsRegistered is cleared in finally, so a failed
        /// Unregister still leaves the extension marked unregistered.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void UnregisterExtension()
        {
            if (DesignMode || !SolriNex.Initialized || !IsRegistered )
                return;
            try
            {
                SolriNex.PlugInExtensions.Unregister(this);
            }
            catch (Exception ex)
            {
                Log.SendException(ex);
            }
            finally
            {
                _IsRegistered = false;
            }
        }
        /// <summary>
        /// When the load check fails, the error is logged and neither RegisterExtension nor
        /// InitializeExtension runs. InitializeExtension always runs after the registration
        /// attempt, whether or not it succeeded.
        /// </summary>
        protected virtual void InstallExtension(Assembly callingAssembly)
        {
            if(!ProductManager.CanLoadExtension(callingAssembly, this, _Name))
            {
                Log.SendError("{0} extension is not allowed to load.", _Name);
                return;
            }
            RegisterExtension();
            InitializeExtension();
        }
        protected virtual void InitializeExtension()
        {
        }
        protected virtual void BeginInit()
        {
        }
        protected virtual void EndInit()
        {
            // Passes a null assembly to the load check.
            InstallExtension(null);
        }
        protected virtual void EndInit(Assembly callingAssembly)
        {
            InstallExtension(callingAssembly);
        }
        protected virtual void SetDescription(string value)
        {
            _Description = value;
        }
        protected virtual void SetDisplayName(String value)
        {
            _DisplayName = value;
        }

        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)] 
        protected internal virtual string ExtensionCategory
        {
            get { return String.Empty; }
        }
        #region Protected Properties
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)] 
        [Browsable(false)]
        protected internal PlugInExtensionCollection ParentCollection
        {
            get { return _ParentCollection; }
            // Forwards the collection to the real extension only when a proxy subclass reports
            // RealExtensionValid.
            set
            {
                _ParentCollection = value;
                if (RealExtensionValid)
                    RealExtension.ParentCollection = value;
            }
        }

        protected internal PropertyStore Properties
        {
            get
            {
                if (_Properties == null)
                    _Properties = new PropertyStore();
                return _Properties;
            }
        }
        #endregion
        #region Internal
        /// <summary>
        /// Returns false when no property store has been created. With matchPartialValue, the
        /// stored value only has to contain prop.Value (IndexOf &gt;= 0); otherwise it must equal
        /// prop.Value.
        /// </summary>
        internal bool HasPropertyValue(PropertyValue prop, bool matchPartialValue)
        {
            if (_Properties == null)
                return false;
            if (matchPartialValue)
            {
                return _Properties[prop.Name].IndexOf(prop.Value) >= 0;
            }

            return _Properties[prop.Name] == prop.Value;
        }

        internal void SetProperties(PropertyStore properties)
        {
            _Properties = properties;
        }
        internal virtual bool IsProxy()
        {
            return false;
        }
        internal virtual bool RealExtensionValid
        {
            get { return false; }
        }

        internal virtual PlugInExtension RealExtension
        {
            get { return this; }
        }

        internal virtual PlugInExtension GetRealExtension(out bool shouldBeRemoved)
        {
            shouldBeRemoved = false;
            return this;
        }
        #endregion
        /// <summary>
        /// Returns the field as it is, which may be null, unlike the Properties property, which
        /// creates the store on demand.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public PropertyStore GetProperties()
        {
            return _Properties;
        }
        public override string ToString()
        {
            return _Name;
        }

        #region Public Properties

        [Category("ZenmeRix")]
        [Description("Text describing the purpose or behavior of this plug-in extension. This text may appear inside the User Guide, configuration UI, or the About box.")]
        [Editor(typeof(TextEditor), typeof(UITypeEditor))]
        [Localizable(true)]
        public string Description
        {
            get { return _Description; }
            set
            {
                // An unchanged value does not reach the virtual SetDescription.
                if (_Description == value)
                    return;

                SetDescription(value);
            }
        }
        [Category("ZenmeRix")]
        [Localizable(true)]
        [Description("A text name that identifies this extension. This text may appear inside the User Guide, configuration UI, or the About box.")]
        public string DisplayName
        {
            get
            {
                // An empty display name is replaced by Name and stored, so later reads return that
                // value.
                if (_DisplayName == null || _DisplayName == String.Empty)
                {
                    _DisplayName = _Name;
                }
                return _DisplayName;
            }
            set
            {
                SetDisplayName(value);
            }
        }
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool Enabled
        {
            get { return _Enabled; }
            // Each set writes through to storage under _Name when a parent collection exists;
            // otherwise only the field changes.
            set
            {
                _Enabled = value;
                if(_ParentCollection != null)
                {
                    using(DecoupledStorage storage = _ParentCollection.GetStorage())
                    {
                        storage.WriteBoolean(_Name, "Enabled", _Enabled);
                    }
                }
            }
        }
        [Category("ZenmeRix")]
        [Description("If true, this extension will be available to the ZenmeRix - otherwise, it'll be hidden.")]

        public bool Register
        {
            get { return _Register; }
            set { _Register = value; }
        }
        [Browsable(false)]
        public bool IsRegistered
        {
            get { return _IsRegistered; }
        }
        [Browsable(false)]
        public string Category
        {
            get { return ExtensionCategory; }
        }
        [Browsable(false)]
        public string FullName
        {
            get
            {
                // For a collection category "Issues" and name "Smell", this gives Issues\Smell on
                // Windows, since Path.Combine uses the platform separator.
                return (_ParentCollection == null) ? _Name : Path.Combine(_ParentCollection.Category, _Name);
            }
        }

        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public string Name
        {
            get { return _Name; }
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ResetDisplayName()
        {
            _DisplayName = _Name;
        }
        #endregion
    }
}
