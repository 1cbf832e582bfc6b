/*
 * Base for extensions that produce a string from named parameters. Subclasses supply StringValue,
 * and the provider name serves as both the display text and the filter text.
 */
using System.ComponentModel;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Utilities;

namespace DevExpress.SolriNex.Core
{
	public abstract class StringProviderBase : ProviderBase, IFilterable, IFilterableDescription
	{
        private ParameterCollection parameters;
        /// <summary>
        /// One args object per provider, created on first use and then reused.
        /// </summary>
        private GetStringEventArgs getStringArgs;

        public StringProviderBase() : base()
        {
            this.parameters = new ParameterCollection();
        }

        [Browsable(false)]
        public abstract string StringValue { get; }

        /// <summary>
        /// Each call refills the shared args object from the current parameters, so a caller still
        /// holding an earlier result also sees the new values.
        /// </summary>
        protected GetStringEventArgs GetStringArgs()
        {
            if (getStringArgs == null)
                getStringArgs = new GetStringEventArgs();

            getStringArgs.SetValues(parameters);
            return getStringArgs;
        }
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Category("SolriNex")]
        [Description("Parameters for this string provider.")]
        public ParameterCollection Parameters
        {
            // A read-only reference; designer serialization writes the collection's contents
            // rather than a new instance.
            get { return this.parameters; }
        }

        #region IFilterableDescription Members
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string DisplayText
        {
            get { return this.ProviderName; }
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string FilterText
        {
            get { return this.ProviderName; }
        }
        #endregion
    }
}
