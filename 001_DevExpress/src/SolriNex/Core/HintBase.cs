/*
 * Holds the settings of a hint component placed in a designer: its text, color, options page path,
 * feature name and display limits. ID returns the text itself, so two hints with the same text
 * share an ID unless a subclass overrides it. The DisableFeature and GetFeatureAssistance events
 * pass user requests to the owner. The matching Can properties report whether any handler is
 * attached, so callers can check them before offering those actions.
 */
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;

namespace DevExpress.SolriNex.Core {
    [ToolboxItem(false)]
    public class HintBase : Component {
        /// <summary>
        /// Hints are dark gray until Color is set.
        /// </summary>
        Color _Color = Color.DarkGray;
        private string _Text;
        private string _OptionsPath;
        /// <summary>
        /// Zero when unset, which matches the DefaultValue attribute.
        /// </summary>
        private int _DisplayLimit;
        private string _Feature;
        private bool _ResetDisplayCountOnStartup = false;

        public HintBase() {
        }

        #region Public Properties

        [Browsable(false)]
        public virtual string ID {
            get { return Text; }
        }

        [Editor(typeof(DevExpress.SolriNex.Core.Design.TextEditor), typeof(UITypeEditor)),
        Description("The text displayed in the hint. Keep this text very short.")]
        public string Text {
            get { return _Text; }
            set { _Text = value; }
        }

        [Description("The color of the hint.")]
        public Color Color {
            get { return _Color; }
            set { _Color = value; }
        }

        [Description("A path to the options page where users can configure settings related to the action that triggered this hint.")]
        public string OptionsPath {
            get { return _OptionsPath; }
            set { _OptionsPath = value; }
        }

        [Description("The name of the feature this hint is associated with. This name is displayed on the ActionHints options page where users can enable or disable hints for individual features.")]
        public string Feature {
            get { return _Feature; }
            set { _Feature = value; }
        }

        [DefaultValue(0), Description("The number of times hints for this feature should be displayed before they are suppressed. If you want your hint to be displayed this many times every VS session, then set ResetDisplayCountOnStartup to true.")]
        public int DisplayLimit {
            get { return _DisplayLimit; }
            set { _DisplayLimit = value; }
        }

        [Description("Resets the display count for this hint each time SolriNex starts. If true, this hint will be shown the first DisplayLimit times that the feature is used in each session.")]
        public bool ResetDisplayCountOnStartup {
            get { return _ResetDisplayCountOnStartup; }
            set { _ResetDisplayCountOnStartup = value; }
        }
        #endregion

        #region Public Events
        /// <summary>
        /// True only while at least one handler is attached to DisableFeature. It is derived, so it
        /// is hidden from the designer and not serialized.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        public bool CanDisableFeature { get { return DisableFeature != null; } }

        [Description("Occurs when the user requests to disable the feature associated with this hint.")]
        [Category("SolriNex")]
        public event DisableFeatureHandler DisableFeature;

        /// <summary>
        /// True only while GetFeatureAssistance has at least one handler.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool CanProvideFeatureAssistance { get { return GetFeatureAssistance != null; } }

        [Category("SolriNex"), Description("Occurs when the user requests assistance with the feature associated with this hint.")]
        public event GetFeatureAssistanceHandler GetFeatureAssistance;

        #endregion 
        #region Public Methods

        #endregion

        #region Protected Methods
        /// <summary>
        /// Raises DisableFeature with this hint as the sender and its Feature and Text in the event
        /// arguments. Does nothing when no handler is attached.
        /// </summary>
        public virtual void OnDisableFeature() {
            if (DisableFeature != null)
                DisableFeature(this, new DisableFeatureEventArgs(Feature, Text));
        }
        #endregion
    }
}
