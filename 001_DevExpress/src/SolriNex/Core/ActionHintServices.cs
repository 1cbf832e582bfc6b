/*
 * Shows arrow-shaped hint popups that point at screen positions, controls, the caret or text-view
 * locations, using one shared font and the static Arrow display settings. InitializeService reads
 * the font, opacity, fade and display-time preferences from the "Action Hints" options storage and
 * then loads the hint statistics manager. Every PointTo overload ends in one of two core paths,
 * one for a screen point and one for a control. Plain-text overloads check only the service-wide
 * Enabled flag. ActionHintBase overloads go through HintIsEnabled, which applies the per-feature
 * and per-hint checks and counts each request.
 */
namespace DevExpress.SolriNex.Core {
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;

    using DevExpress.SolriNex.Diagnostics.Core;
    using DevExpress.SolriNex.StructuralParser;
    using DevExpress.SolriNex.Win32;

    public sealed class ActionHintServices : HintServicesBase {
        /// <summary>
        /// Font for every arrow this service creates; each InitializeService call replaces it and
        /// disposes the previous one.
        /// </summary>
        private Font _Font;

        /// <summary>
        /// Starts enabled with the same defaults InitializeService falls back to, so hints can be
        /// shown before any settings are read.
        /// </summary>
        internal ActionHintServices() : base() {
            _Font = new Font("Impact", 14);
            Enabled = true;
        }

        protected internal override void InitializeService(InitializeCause cause) {
            string fontFamily = "Impact";
            int fontSize = 14;
            // The locals hold defaults, so if reading fails partway the font below is still built
            // from whatever values were read up to that point.
            try {
                using(DecoupledStorage storage = SolriNex.Options.GetStorage("Hinting", "Action Hints")) {
                    fontFamily = storage.ReadString("Preferences", "FontName", "Impact");
                    fontSize = storage.ReadInt32("Preferences", "FontSize", 14);
                    Arrow.DefaultOpacity = storage.ReadInt32("Preferences", "Opacity", 99);
                    // A stored opacity of 100 or more is lowered to 99, so a saved 100 becomes 99.
                    if(Arrow.DefaultOpacity >= 100)
                        Arrow.DefaultOpacity = 99;
                    Enabled = storage.ReadBoolean("Preferences", "Enabled", true);
                    Arrow.FadeIn = storage.ReadBoolean("Preferences", "FadeIn", true);
                    Arrow.FadeOut = storage.ReadBoolean("Preferences", "FadeOut", true);
                    Arrow.StayUpTime = storage.ReadInt32("Preferences", "DisplayTime", 2000);
                }
                // Sits inside the try so that a failure while loading hint statistics is logged
                // instead of ending initialization; if loading did not complete, the HintManager
                // getter tries again on first use.
                InitializeHintManager();
            }
            catch(Exception ex) {
                Log.SendException("Exception raised reading persistent action hint settings.", ex);
            }
            // The new font is assigned before the old one is disposed, so _Font never refers to a
            // disposed font.
            Font oldFont = _Font;
            _Font = new Font(fontFamily, fontSize);
            if(oldFont != null)
                oldFont.Dispose();
            Log.SendMsg("ActionHintsServices is initialized.");
        }

        protected internal override void FinalizeService(FinalizeCause cause) {
            base.FinalizeService(cause);
            Log.SendMsg("ActionHintsServices is finalized.");
        }

        protected internal override string Name {
            get { return "ActionHint"; }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override string GetStatsSectionName() {
            return "Action Hint Stats";
        }

        /// <summary>
        /// Does nothing when the service is disabled; Arrow.PointTo may return null, and in that
        /// case nothing is shown.
        /// </summary>
        public void PointTo(Point screenPos, int distance, string hint, Color color) {
            if(!Enabled) 
                return;
            Arrow arrow = Arrow.PointTo(screenPos, distance, hint, _Font, color);
            if(arrow != null)
                arrow.Show();
        }
        public void PointTo(Point screenPos, string hint, Color color) {
            PointTo(screenPos, 0, hint, color);
        }
        public void PointTo(Control control, string hint, Color color) {
            PointTo(control, 0, hint, color);
        }
        public void PointTo(Control control, int distance, string hint, Color color) {
            if(!Enabled) 
                return;
            Arrow arrow = Arrow.PointTo(control, distance, hint, _Font, color);
            if(arrow != null)
                arrow.Show();
        }
        /// <summary>
        /// Forwards a distance of 0.
        /// </summary>
        public void PointToCaret(string hint, Color color) {
            PointToCaret(hint, 0, color);
        }
        public void PointToCaret(string hint, int distance, Color color) {
            PointTo(SolriNex.Caret.ScreenPosition, distance, hint, color);
        }
        /// <summary>
        /// Returns without showing anything when no text view is active; otherwise the active view
        /// converts the line and column to screen coordinates.
        /// </summary>
        public void PointTo(int line, int column, string hint, Color color) {
            TextView textView = SolriNex.TextViews.Active;
            if(textView == null)
                return;
            PointTo(textView.GetScreenPoint(line, column), hint, color);
        }
        public void PointTo(SourcePoint sourcePoint, string hint, Color color) {
            TextView textView = SolriNex.TextViews.Active;
            if(textView == null)
                return;
            PointTo(textView.GetScreenPoint(sourcePoint), hint, color);
        }

        /// <summary>
        /// Raises the feature-invoked event before the enable check, so the event fires even when
        /// the hint is not shown; HintIsEnabled also raises the hint's execution count.
        /// </summary>
        private bool OKToShowHint(ActionHintBase actionHint) {
            EventNexus.OnFeatureInvoked(new FeatureInvokedEventArgs(actionHint.Feature, actionHint.Text, actionHint.Color, actionHint.OptionsPath));
            return HintIsEnabled(actionHint);
        }

        public void PointTo(Point screenPos, ActionHintBase actionHint) {
            if(!OKToShowHint(actionHint))
                return;
            Arrow arrow = Arrow.PointTo(screenPos, actionHint.Distance, actionHint.Text, _Font, actionHint.Color);
            if(arrow != null)
                arrow.Show();
        }

        /// <summary>
        /// Calls HintIsEnabled directly, so unlike the screen-point overload this path raises no
        /// feature-invoked event.
        /// </summary>
        public void PointTo(Control control, ActionHintBase actionHint) {
            if(!HintIsEnabled(actionHint))
                return;
            Arrow arrow = Arrow.PointTo(control, actionHint.Distance, actionHint.Text, _Font, actionHint.Color);
            if(arrow != null)
                arrow.Show();
        }

        public void PointTo(int line, int characterOffset, ActionHintBase actionHint) {
            TextView textView = SolriNex.TextViews.Active;
            if(textView == null)
                return;
            PointTo(textView.GetScreenPoint(line, characterOffset), actionHint);
        }
        public void PointTo(SourcePoint sourcePoint, ActionHintBase actionHint) {
            TextView textView = SolriNex.TextViews.Active;
            if(textView == null)
                return;
            PointTo(textView.GetScreenPoint(sourcePoint), actionHint);
        }

        /// <summary>
        /// Converts the line and display column to a view point and then to screen coordinates
        /// before taking the screen-point path, instead of using GetScreenPoint as the
        /// character-offset overload does.
        /// </summary>
        public void PointToLineAndDisplayColumn(int line, int displayColumn, ActionHintBase actionHint) {
            TextView textView = SolriNex.TextViews.Active;
            if(textView != null) {
                POINT pt = textView.GetPointFromLineAndColumn(line, displayColumn);
                Point pos = textView.ToScreenPoint(pt);
                PointTo(pos, actionHint);
            }
        }
        public void PointToCaret(ActionHintBase actionHint) {
            PointTo(SolriNex.Caret.ScreenPosition, actionHint);
        }

        /// <summary>
        /// The value set here is used for later arrows until the next InitializeService replaces it
        /// from stored settings.
        /// </summary>
        public Font Font {
            get { return _Font; }
            set { _Font = value; }
        }

        /// <summary>
        /// Desired opacity 0 to 100
        /// </summary>
        public int Opacity {
            // Reads and writes the static Arrow default, so the value is shared by all arrows
            // rather than kept per service.
            get { return Arrow.DefaultOpacity; }
            set { Arrow.DefaultOpacity = value; }
        }

        public bool FadeIn {
            get { return Arrow.FadeIn; }
            set { Arrow.FadeIn = value; }
        }

        public bool FadeOut {
            get { return Arrow.FadeOut; }
            set { Arrow.FadeOut = value; }
        }
        /// <summary>
        /// Maps to Arrow.StayUpTime; InitializeService sets it to 2000 when no setting is stored.
        /// </summary>
        public int DisplayTime {
            get { return Arrow.StayUpTime; }
            set { Arrow.StayUpTime = value; }
        }
    }
}
