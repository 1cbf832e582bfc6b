using System.ComponentModel;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// A shortcuts hint a plug-in puts on its form: a title and the rows of keys and what they do,
	/// shown by SolriNex.Hints.ShowShortcutsHint in a sliding window; handlers may size and draw
	/// rows and icons themselves.
	/// </summary>
	[ToolboxItem(true)]
	[Designer(typeof(ShortcutsHintDesigner))]
	public class ShortcutsHint : Component
	{
		private string _Title;
		private string _UserGuidePage;
		private AnimationSpeed _AnimationSpeed;
		private readonly ShortcutsHintRows _Shortcuts = new ShortcutsHintRows();

		public ShortcutsHint()
		{
		}
		public ShortcutsHint(IContainer container)
		{
			container.Add(this);
		}

		[Description("The caption of the hint.")]
		public string Title
		{
			get { return _Title; }
			set { _Title = value; }
		}

		[Description("The user guide page shown for this hint.")]
		public string UserGuidePage
		{
			get { return _UserGuidePage; }
			set { _UserGuidePage = value; }
		}

		[DefaultValue(AnimationSpeed.Smooth)]
		public AnimationSpeed AnimationSpeed
		{
			get { return _AnimationSpeed; }
			set { _AnimationSpeed = value; }
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ShortcutsHintRows Shortcuts
		{
			get { return _Shortcuts; }
		}

		/// <summary>The key under which the user's "don't show again" for this hint is kept: its title.</summary>
		[Browsable(false)]
		public string StorageKey
		{
			get { return _Title; }
		}

		[Category("SolriNex")]
		public event CalcRowSizeEventHandler CalcRowSize;
		[Category("SolriNex")]
		public event CalcIconSizeEventHandler CalcIconSize;
		[Category("SolriNex")]
		public event DrawRowEventHandler DrawRow;
		[Category("SolriNex")]
		public event DrawIconEventHandler DrawIcon;

		/// <summary>Shows the hint in its sliding window.</summary>
		public void Show()
		{
			SolriNex.Hints.ShowShortcutsHint(this);
		}

		internal bool HasCalcRowSizeHandlers { get { return CalcRowSize != null; } }
		internal bool HasCalcIconSizeHandlers { get { return CalcIconSize != null; } }
		internal bool HasDrawRowHandlers { get { return DrawRow != null; } }
		internal bool HasDrawIconHandlers { get { return DrawIcon != null; } }

		internal void OnCalcRowSize(CalcRowSizeEventArgs ea)
		{
			if (CalcRowSize != null)
				CalcRowSize(this, ea);
		}
		internal void OnCalcIconSize(CalcIconSizeEventArgs ea)
		{
			if (CalcIconSize != null)
				CalcIconSize(this, ea);
		}
		internal void OnDrawRow(DrawRowEventArgs ea)
		{
			if (DrawRow != null)
				DrawRow(this, ea);
		}
		internal void OnDrawIcon(DrawIconEventArgs ea)
		{
			if (DrawIcon != null)
				DrawIcon(this, ea);
		}
	}
}
