/*
 * A designer-placeable component that holds a short message and, on Show, passes it to the hints
 * service's big-feedback display, either with or without a target window handle.
 */
using System.ComponentModel;
using DevExpress.SolriNex.Win32;


namespace DevExpress.SolriNex.Core
{
	[ToolboxItem(true)]
	[Designer(typeof(BigFeedbackDesigner))]
	public class BigFeedback : Component
	{
		private string _Text;
		private System.ComponentModel.Container components = null;

		public BigFeedback(System.ComponentModel.IContainer container)
		{
			// Registering with the container makes disposing the container dispose this component
			// too.
			container.Add(this);
			InitializeComponent();
		}

		public BigFeedback()
		{
			InitializeComponent();
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if (components != null)
					components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Component Designer generated code
		private void InitializeComponent()
		{
			components = new System.ComponentModel.Container();
		}
		#endregion
		public void Show()
		{
			// Text is read at call time, so changing it affects only later calls.
			SolriNex.Hints.ShowBigFeedback(Text);
		}

		public void Show(HWND hWND)
		{
			SolriNex.Hints.ShowBigFeedback(hWND, Text);
		}


		#region Properties
		[Editor(typeof(Design.TextEditor), typeof(System.Drawing.Design.UITypeEditor))]
		[Category("Appearance"),
		Localizable(true),
		Description("The text of the BigFeedback message. This message should be kept short.")]
		public string Text
		{
			get { return _Text; }
			set
			{
				if (_Text == value)
					return;
				_Text = value;
			}
		}
		#endregion
	}
}
