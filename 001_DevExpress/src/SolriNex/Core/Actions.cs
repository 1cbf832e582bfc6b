/*
 * Builds link-style action labels and groups them under a header table for display as a list of
 * controls. ActionHeaderRowInfo holds one header row's left text, optional left image and right
 * text. ActionLinksWithHeader collects rows in a TwoColumnTable and keeps a list of ActionLink
 * controls. GetControls returns the table, then a header label, then the links, all in a shared
 * font, with the links indented by the widest image found. ActionLink sets its Selected state from
 * mouse movement, raising ShowPreview or HidePreview when that state changes, and raises Execute
 * on click; exceptions from those handlers go to Log.SendException and are not rethrown.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.VSCore;

using DevExpress.ZenmeRix.Controls.XtraEditors;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Diagnostics.Messages;
using System.Drawing.Imaging;

namespace DevExpress.SolriNex.Core
{
	public class ActionHeaderRowInfo
	{
		#region fields
		
		private string _LeftSide;
		private string _RighSide;
		private Image _LeftImage;
		
		#endregion
	
		#region properties

		public string LeftSide
		{
			get { return _LeftSide; }
		}

		public string RighSide
		{
			get { return _RighSide; }
		}

		public Image LeftImage {
			get { return _LeftImage; }
		}

		public bool HasLeftImage
		{
			get { return _LeftImage != null; }
		}

		#endregion

		#region ctor:s

		public ActionHeaderRowInfo(string leftSideText, string rightSideText)
		{
			_LeftSide = leftSideText;
			_RighSide = rightSideText;
		}

		public ActionHeaderRowInfo(string leftSideText, Image leftImage, string rightSideText)
			: this(leftSideText, rightSideText)
		{
			_LeftImage = leftImage;
		}

		/// <summary>
		/// When needTransparent is true and an image was given, the stored image is replaced by a
		/// new Bitmap copied from it, with the TransparentBitmap's TransparentColor made
		/// transparent, so the caller's Image object is left as it was.
		/// </summary>
		public ActionHeaderRowInfo(string leftSideText, Image leftImage, bool needTransparent, string rightSideText)
			: this(leftSideText, leftImage, rightSideText)
		{
			if (needTransparent && HasLeftImage) {
				TransparentBitmap tb = new TransparentBitmap(new Bitmap(LeftImage));
				tb.Bitmap.MakeTransparent(tb.TransparentColor);
				_LeftImage = tb.Bitmap;
			}
		}

		#endregion
	}

	public class ActionLink : LabelControl
	{
		#region fields

		private EventHandler mHidePreview;
		private EventHandler mShowPreview;
		private EventHandler mExecute;

		private Color _SelectedForeColor;
		private Color _LinkColor;

		/// <summary>
		/// True while the mouse is over the text rectangle; it decides the paint color, the double
		/// underline, the cursor and which preview event is raised.
		/// </summary>
		private bool _Selected;
		
		#endregion

		#region properties

		public string Description
		{
			get { return Text; }
		}

		public object TargetObject
		{
			get { return Tag; }
			set { Tag = value; }
		}

		public Color SelectedForeColor
		{
			get { return _SelectedForeColor; }
			set { _SelectedForeColor = value; }
		}

		public Color LinkColor
		{
			get { return _LinkColor; }
			set { _LinkColor = value; }
		}

		public string ToolTipText
		{
			get { return ToolTip; }
			set { ToolTip = value; }
		}

		public bool Selected
		{
			get { return _Selected; }
			set
			{
				// Returning early when the value is unchanged means each mouse move inside the
				// text does not raise ShowPreview again; previews fire only on real transitions.
				if (_Selected == value)
					return;

				_Selected = value;
				if (_Selected)
					ShowActionPreview();
				else
					HideActionPreview();

				// Forces a repaint so OnPaint picks up the new color and underline style.
				Invalidate();
			}
		}

		public Image Image
		{
			get { return Appearance.Image; }
			set { Appearance.Image = value; }
		}

		#endregion

		#region event meths

		public event EventHandler HidePreview
		{
			// The accessors keep handlers in private delegate fields so ShowActionPreview,
			// HideActionPreview and ExecuteAction can test for null and invoke them directly.
			add { mHidePreview = (EventHandler)Delegate.Combine(mHidePreview, value); }
			remove { mHidePreview = (EventHandler)Delegate.Remove(mHidePreview, value); }
		}

		public event EventHandler ShowPreview
		{
			add { mShowPreview = (EventHandler)Delegate.Combine(mShowPreview, value); }
			remove { mShowPreview = (EventHandler)Delegate.Remove(mShowPreview, value); }
		}

		public event EventHandler Execute
		{
			add { mExecute = (EventHandler)Delegate.Combine(mExecute, value); }
			remove { mExecute = (EventHandler)Delegate.Remove(mExecute, value); }
		}

		#endregion

		#region ctor:s

		/// <summary>
		/// The target object is null here; it is kept in the control's Tag through TargetObject.
		/// </summary>
		public ActionLink(string description) : this(null, description) { }

		public ActionLink(object targetObject, string description)
		{
			TargetObject = targetObject;
			Text = description;

			SetDefaultValues();
		}

		#endregion

		private void SetDefaultValues()
		{
			AutoSize = true;
			Padding = new Padding(0, 0, 0, 1);
			Margin = new Padding(3);

			Appearance.ImageAlign = ContentAlignment.TopLeft;
			ImageAlignToText = DevExpress.ZenmeRix.Controls.XtraEditors.ImageAlignToText.LeftTop;
			AutoSizeMode = DevExpress.ZenmeRix.Controls.XtraEditors.LabelAutoSizeMode.Horizontal;

			_LinkColor = Color.FromArgb(0x83, 0x85, 0xeb);
			_SelectedForeColor = Color.FromArgb(0x37, 0x37, 0xf1);
			Font = new Font("Arial", 9.0f);
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			// ForeColor is set before the base paint so the text and the underline pen use the
			// same color.
			ForeColor = Selected ? SelectedForeColor : LinkColor;
			
			base.OnPaint(e);
			
			using (Pen pen = new Pen(ForeColor))
			{
				// The underline sits 2 pixels above the bottom of the text rectangle, and when
				// selected a second line is drawn 2 pixels lower; for a Bottom of 20 the lines
				// fall at y = 18 and y = 20.
				int l = ViewInfo.TextRect.Left;
				int y = ViewInfo.TextRect.Bottom-2;
				int r = ViewInfo.TextRect.Right;
				
				e.Graphics.DrawLine(pen, l, y, r, y);
				if (Selected)
					e.Graphics.DrawLine(pen, l, y + 2, r, y + 2);
			}
		}

		protected override void OnMouseLeave(EventArgs e)
		{
			// Clearing Selected here runs HideActionPreview, so the preview and hand cursor go
			// away when the mouse leaves.
			Selected = false;
			
			base.OnMouseLeave(e);
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			// Only the text rectangle counts, so hovering over the image or padding leaves the
			// link unselected.
			Selected = ViewInfo.TextRect.Contains(e.Location);

			base.OnMouseMove(e);
		}

		/// <summary>
		/// base.OnClick is not called; clicking runs only ExecuteAction and its Execute handlers.
		/// </summary>
		protected override void OnClick(EventArgs e)
		{
			ExecuteAction();
		}
		
		/// <summary>
		/// Detailed preview displayed about the result of the action.  
		/// </summary>
		public virtual void ShowActionPreview()
		{
			Cursor = Cursors.Hand;
			
			// A failing handler is logged and swallowed so it cannot break the mouse handling that
			// set Selected.
			if (mShowPreview != null) {
				try {
					mShowPreview(this, EventArgs.Empty);
				}
				catch (Exception x) {
					Log.SendException(x);
				}
			}
		}

		/// <summary>
		/// Hides the action preview 
		/// </summary>
		public virtual void HideActionPreview()
		{
			Cursor = Cursors.Default;
			
			if (mHidePreview != null) {
				try {
					mHidePreview(this, EventArgs.Empty);
				}
				catch (Exception x) {
					Log.SendException(x);
				}
			}
		}

		/// <summary>
		/// Hides the preview and executes the action
		/// </summary>
		public virtual void ExecuteAction() {
			// The preview is hidden before the action runs; this calls HideActionPreview directly
			// rather than clearing Selected, so _Selected stays true until the next mouse move or
			// leave.
			if (Selected)
				HideActionPreview();
			
			if (mExecute != null) {
				try {
					mExecute(this, EventArgs.Empty);
				}
				catch (Exception x) {
					Log.SendException(x);
				}
			}
		}
	}

	public class ActionLinksWithHeader : IActionControls
	{
		#region fields

		private string _Header;
		private List<ActionLink> _Links;
		private object _TargetObject;
		private Image _HeaderImage;

		private TwoColumnTable _TwoColumnTable;
		
		#endregion
	
		#region properties

		public object TargetObject
		{
			get { return _TargetObject; }
			set { _TargetObject = value; }
		}

		public TwoColumnTable HeaderTable
		{
			get { return _TwoColumnTable; }
		}

		public List<ActionLink> Links
		{
			get { return _Links; }
		}

		#endregion

		#region ctor:s

		public ActionLinksWithHeader(string header) : this(header, null, null) {}

		public ActionLinksWithHeader(string header, object targetObject, Image headerImage)
		{
			_Header = header;
			_TargetObject = targetObject;
			_HeaderImage = headerImage;
			_Links = new List<ActionLink>();
			_TwoColumnTable = new TwoColumnTable();
		}
		#endregion

		#region meths

		public void AddHeaderRow(string leftText, string rightText) {
			HeaderTable.AddRow(leftText, rightText);
		}

		public void AddHeaderRow(ActionHeaderRowInfo row) {
			HeaderTable.AddRow(row);
		}

		public void AddHeaderRow(Control leftControl, Control rightControl) {
			HeaderTable.AddRow(leftControl, rightControl);
		}

		/// <summary>
		/// Null links are ignored rather than added to the list.
		/// </summary>
		public void AddActionLink(ActionLink link) {
			if (link == null)
				return;

			Links.Add(link);
		}
		#endregion

		#region IActionLinks Members

		/// <summary>
		/// Each call builds a new list, font and header label, and it changes the Font and Margin
		/// of the existing table children and link controls.
		/// </summary>
		public IEnumerable<Control> GetControls()
		{
			List<Control> list = new List<Control>();
			
			list.Add(HeaderTable);
			Font f = new Font("Arial", 9.0f);

			int linkOffset = 0;

			// The table's child controls all get the shared font, and each label's image width
			// raises linkOffset to the widest image.
			foreach (Control ctl in HeaderTable.Controls) {
				ctl.Font = f;
				
				// set linkOffset to imagesize when image is present
				ZenmeRixLabel lbl = ctl as ZenmeRixLabel;
				// The offset takes the width of the widest image found in the table.
				if (lbl != null && lbl.Image != null)
					linkOffset = Math.Max(lbl.Image.Width, linkOffset);
			}
			
			// create heading
			ZenmeRixLabel header = new ZenmeRixLabel();
			header.Font = f;
			header.Text = _Header;
			header.Image = _HeaderImage;
			header.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;

			// With a header image, the offset grows to that image's width and the header keeps its
			// default margin; without one, the header is indented by the offset. Example: table
			// images 16 wide and no header image give a header and links indented 16; a 24-wide
			// header image indents the links 24.
			if (_HeaderImage != null)
				linkOffset = Math.Max(_HeaderImage.Width, linkOffset);
			else
				header.Margin = new Padding(linkOffset, 0, 0, 0);

			list.Add(header);
			
			foreach (ActionLink link in Links)
			{
				link.Font = f;
				// The 5-pixel top margin spaces the links vertically below the header.
				link.Margin = new Padding(linkOffset, 5, 0, 0);
				list.Add(link);
			}
			
			return list;
		}

		#endregion
	}
}
