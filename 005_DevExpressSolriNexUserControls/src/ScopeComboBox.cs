/*
 * A drop-down of MemberScope values in which each row is drawn by hand with an icon and a name
 * that depends on the current language. Every change to Language or AvailableScopes rebuilds the
 * item list through RefreshItems, which saves the selected scope first and selects it again
 * afterwards. Each list item is a ScopeWrapper that pairs a scope with its display text. The Scope
 * property reads and writes the selection by matching scopes, not by position.
 */
namespace DevExpress.SolriNex.UserControls
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;
    using DevExpress.SolriNex.Common;
    using DevExpress.SolriNex.Core;
    using DevExpress.ZenmeRix.Controls.XtraEditors;

    public class ScopeComboBox : UserControl
    {
        /// <summary>
        /// Holds one list item. ToString returns the display name, so that name is the item's text.
        /// </summary>
        private class ScopeWrapper
        {
            private MemberScope _MemberScope;
            private string _DisplayName;
            public ScopeWrapper(MemberScope scope)
            {
                _MemberScope = scope;
                // The name set here uses a null language; FillItems replaces it with the name for
                // the control's current language.
                _DisplayName = Utils.GetMemberScopeDisplayName(scope, null);
            }
            
            public override string ToString()
            {
                return _DisplayName;
            }

            #region Public Properties
 
            public MemberScope MemberScope
            {
                get { return _MemberScope; }
            }

            public string DisplayName
            {
                get { return _DisplayName; }
                set { _DisplayName = value; }
            }
            #endregion
        }

        private string _Language;
        private MemberScope[] _AvailableScopes;
        private DevExpress.ZenmeRix.Controls.XtraEditors.ComboBoxEdit cmbScopes;
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.Container components = null;

        public ScopeComboBox()
        {
            // This call is required by the Windows.Forms Designer.
            InitializeComponent();

            InitializeVariables();
        }

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.cmbScopes = new DevExpress.ZenmeRix.Controls.XtraEditors.ComboBoxEdit();
            ((System.ComponentModel.ISupportInitialize)(this.cmbScopes.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // cmbScopes
            // 
            this.cmbScopes.Dock = System.Windows.Forms.DockStyle.Top;
            this.cmbScopes.EditValue = "Private";
            this.cmbScopes.Location = new System.Drawing.Point(0, 0);
            this.cmbScopes.Name = "cmbScopes";
            this.cmbScopes.Properties.Buttons.AddRange(new DevExpress.ZenmeRix.Controls.XtraEditors.Controls.EditorButton[] {
                                                                                                                                new DevExpress.ZenmeRix.Controls.XtraEditors.Controls.EditorButton(DevExpress.ZenmeRix.Controls.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cmbScopes.Properties.TextEditStyle = DevExpress.ZenmeRix.Controls.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cmbScopes.Size = new System.Drawing.Size(184, 20);
            this.cmbScopes.TabIndex = 0;
            this.cmbScopes.DrawItem += new DevExpress.ZenmeRix.Controls.XtraEditors.ListBoxDrawItemEventHandler(this.cmbScopes_DrawItem);
            // 
            // ScopeComboBox
            // 
            this.Controls.Add(this.cmbScopes);
            this.Name = "ScopeComboBox";
            this.Size = new System.Drawing.Size(184, 20);
            ((System.ComponentModel.ISupportInitialize)(this.cmbScopes.Properties)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion

        /// <summary>
        /// Called once from the constructor: it lists every enum value as available, builds the
        /// items, and then selects Private.
        /// </summary>
        private void InitializeVariables()
        {
            _Language = string.Empty;
            _AvailableScopes = new MemberScope[0];
            FillAvailableScopes();
            RefreshItems();
            SetScope(MemberScope.Private);
        }

        /// <summary>
        /// The returned numbers are positions in SolriNex.Resources.SourceModelImages; -1 means
        /// draw no icon.
        /// </summary>
        private int MemberScopeToImageIndex(MemberScope scope)
        {
            switch(scope)
            {
                case MemberScope.Private:
                    return 33;
                case MemberScope.Protected:
                    return 35;
                case MemberScope.Public:
                    return 28;
                case MemberScope.Friend:
                    return 117;
                case MemberScope.ProtectedFriend:
                    return 109;
                // Any scope without a case, such as Unknown, gets no icon.
                default:
                    return -1;
            }
        }

        /// <summary>
        /// Copies every MemberScope value, in enum order, into _AvailableScopes, so every scope is
        /// offered by default.
        /// </summary>
        private void FillAvailableScopes()
        {
            Array values = Enum.GetValues(typeof(MemberScope));
            _AvailableScopes = new MemberScope[values.Length];
            int i = 0;
            foreach(MemberScope scope in values)
            {
                _AvailableScopes[i] = scope;
                i++;
            }
        }

        /// <summary>
        /// Reading Scope before Clear keeps the selected scope. The finally block selects it again
        /// even if filling the list throws. If that scope is no longer listed, SetScope falls back
        /// to the first item.
        /// </summary>
        private void RefreshItems()
        {
            MemberScope activeScope = Scope;
            try
            {
                cmbScopes.Properties.Items.Clear();
                FillItems();
            }
            finally
            {
                Scope = activeScope;
            }
        }

        private bool IsAvailable(MemberScope scope)
        {
            // A null array means no filter at all, so assigning null to AvailableScopes lists
            // every scope. An empty array lists none.
            if(_AvailableScopes == null) 
                return true;
            for(int i = 0; i < _AvailableScopes.Length; i++)
                if(_AvailableScopes[i] == scope) 
                    return true;
            return false;
        }

        /// <summary>
        /// Items follow enum order no matter what order AvailableScopes uses. A duplicate in that
        /// array still adds only one item.
        /// </summary>
        private void FillItems()
        {
            Array values = Enum.GetValues(typeof(MemberScope));
            foreach(MemberScope scope in values)
            {
                if(IsAvailable(scope))
                {
                    ScopeWrapper wrapper = new ScopeWrapper(scope);
                    wrapper.DisplayName = Utils.GetMemberScopeDisplayName(scope, _Language);
                    cmbScopes.Properties.Items.Add(wrapper);
                }
            }
        }

        /// <summary>
        /// Any index outside the list, including -1 when nothing is selected, maps to Unknown.
        /// </summary>
        private MemberScope GetScope(int index)
        {
            if(index < 0 || index > cmbScopes.Properties.Items.Count - 1)
                return MemberScope.Unknown;
            else
                return (cmbScopes.Properties.Items[index] as ScopeWrapper).MemberScope;
        }

        /// <summary>
        /// Selects the first item whose wrapper holds the scope. With no match it selects index 0
        /// instead, so an unlisted scope falls back to the first item.
        /// </summary>
        private void SetScope(MemberScope scope)
        {
            for(int i = 0; i < cmbScopes.Properties.Items.Count; i++)
            {
                ScopeWrapper wrapper = cmbScopes.Properties.Items[i] as ScopeWrapper;
                if(wrapper != null && wrapper.MemberScope == scope)
                {
                    cmbScopes.SelectedIndex = i;
                    return;
                }
            }
            cmbScopes.SelectedIndex = 0;
        }

        private void DrawOverlayTransparentRect(Graphics graphics, Color color, Rectangle boundsRect)
        {
            // Alpha 80 of 255 makes the fill about one third opaque, so whatever lies beneath it
            // shows through faintly.
            using(Brush brush = new SolidBrush(Color.FromArgb(80, color)))
            {
                graphics.FillRectangle(brush, boundsRect);
            }
        }

        private void DrawItem(Graphics g, Rectangle bounds, bool isSelected, MemberScope scope)
        {
            ImageList imageList = SolriNex.Resources.SourceModelImages;
            Size ImageSize = imageList.ImageSize;
            int imagewidth = ImageSize.Width;
            int imageheight = ImageSize.Height;
            int marginLeft = 2;
            // This centres the icon vertically. For example, a 20-pixel row with a 16-pixel image
            // gives (20 - 16) / 2 = 2.
            int marginTop = (int)((bounds.Height - imageheight) / 2d);
            Rectangle imageBounds = new Rectangle(
                bounds.X + marginLeft, bounds.Y + marginTop, imagewidth, imageheight);
            // The text starts after the icon plus two margins. With a 16-pixel image it starts at
            // X + 16 + 4 = X + 20, and its width is bounds.Width - 20.
            Rectangle textBounds = new Rectangle(
                bounds.X + imageBounds.Width + 2 * marginLeft, bounds.Y, 
                bounds.Width - imageBounds.Width - 2 * marginLeft, bounds.Height);
            SolidBrush bgBrush;
            SolidBrush textBrush;
            if(isSelected)
            {
                bgBrush = new SolidBrush(SystemColors.Highlight);
                textBrush = new SolidBrush(SystemColors.HighlightText);
            }
            else
            {
                bgBrush = new SolidBrush(cmbScopes.BackColor);
                textBrush = new SolidBrush(cmbScopes.ForeColor);
            }
            try
            {
                int imageIndex = MemberScopeToImageIndex(scope);
                g.FillRectangle(bgBrush, bounds);
                if(imageIndex >= 0)
                    g.DrawImage(imageList.Images[imageIndex], imageBounds);
                g.DrawString(Utils.GetMemberScopeDisplayName(scope, _Language), 
                    cmbScopes.Font, textBrush, textBounds);
                // Unselected rows tint the icon with the back color, which dims it. The selected
                // row shows the icon at full strength.
                if(!isSelected)
                    DrawOverlayTransparentRect(g, cmbScopes.BackColor, imageBounds);
            }
            finally
            {
                bgBrush.Dispose();
                textBrush.Dispose();
            }
        }

        private void cmbScopes_DrawItem(object sender, ListBoxDrawItemEventArgs e)
        {
            // Only the Selected flag is tested, so a selected row that also carries other
            // flags such as Focus still draws as selected.
            bool isSelected = ((e.State & DrawItemState.Selected) == DrawItemState.Selected);
            ScopeWrapper wrapper = e.Item as ScopeWrapper;
            // An item that is not a ScopeWrapper is left to the editor's default drawing.
            if(wrapper == null) 
                return;
            DrawItem(e.Graphics, e.Bounds, isSelected, wrapper.MemberScope);
            // Setting Handled stops the editor from drawing its own text over the custom row.
            e.Handled = true;
        }

        #region Public Properties
        [Description("Specifies the scope for member.")]
        [Category("Data")]
        public MemberScope Scope
        {
            // The scope is looked up from the selected position, so it reports Unknown when
            // nothing is selected.
            get { return GetScope(cmbScopes.SelectedIndex); }
            set { SetScope(value); }
        }

        [Description("Gets or sets language ID.")]
        [Category("Language")]
        public string Language
        {
            get { return _Language; }
            set
            {
                // An unchanged language skips the rebuild. A new one rebuilds the list so every
                // row shows names in that language.
                if(_Language == value)
                    return;
                _Language = value;
                RefreshItems();
            }
        }

        public MemberScope[] AvailableScopes
        {
            get { return _AvailableScopes; }
            set
            {
                // The array is kept as given, not copied. Any change to it shows up only after the
                // next rebuild.
                _AvailableScopes = value;
                RefreshItems();
            }
        }
        #endregion
    }
}
