using System.Collections;
using System.Drawing;
using System.Windows.Forms;

using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Core.BubbleHints
{
	#region BubbleHintManager
	/// <summary>
	/// Manages all the visible BubbleHintForms.
	/// </summary>
	public sealed class BubbleHintManager
	{
		#region Internal

		#region Properties

		/// <summary>
		/// Registry of hint forms currently shown; forms add themselves and remove themselves, so
		/// the list only tracks forms between those calls.
		/// </summary>
		static private ArrayList _Forms = new ArrayList();

		/// <summary>
		/// Hides the existing hint before adding, so at most one hint stays registered; with two or
		/// more already present, none would be hidden here.
		/// </summary>
		static internal void AddForm(BubbleHintForm form)
		{
			if (_Forms.Count == 1)
				((BubbleHintForm)_Forms[0]).HideHint();	// Currently, only 1 hint may exist at a time

			_Forms.Add(form);
		}

		static internal void RemoveForm(BubbleHintForm form)
		{
			_Forms.Remove(form);
		}

		#region Default Property Values

		/// <summary>
		/// The static defaults below have no setters, so every hint built from them shares the same
		/// look and timing.
		/// </summary>
		static private Color _BackColor = SystemColors.Info;

		static internal Color BackColor
		{
			get { return _BackColor; }
		}

		static private Color _BorderColor = SystemColors.WindowFrame;

		static internal Color BorderColor
		{
			get { return _BorderColor; }
		}

		static private Color _CaptionColor = SystemColors.InfoText;

		static internal Color CaptionColor
		{
			get { return _CaptionColor; }
		}

		/// <summary>
		/// Shared font instance; it is never disposed, and it lives for the whole process.
		/// </summary>
		static private Font _CaptionFont = new Font("Microsoft Sans Serif", 9.0F, FontStyle.Bold);

		static internal Font CaptionFont
		{
			get { return _CaptionFont; }
		}

		/// <summary>
		/// Times are in milliseconds, so 1000 here means one second.
		/// </summary>
		static private int _DisplayTime = 1000;

		static internal int DisplayTime
		{
			get { return _DisplayTime; }
		}

		static private bool _FadeIn = true;

		static internal bool FadeIn
		{
			get { return _FadeIn; }
		}

		static private bool _FadeOut = true;

		static internal bool FadeOut
		{
			get { return _FadeOut; }
		}

		static private int _MaxWidth = 240;

		static internal int MaxWidth
		{
			get { return _MaxWidth; }
		}

		/// <summary>
		/// Percentage value, where 100 means fully opaque.
		/// </summary>
		static private int _Opacity = 100;

		static internal int Opacity
		{
			get { return _Opacity; }
		}

		static private Color _TextColor = SystemColors.InfoText;

		static internal Color TextColor
		{
			get { return _TextColor; }
		}

		static private Font _TextFont = new Font("Microsoft Sans Serif", 8.25F);

		static internal Font TextFont
		{
			get { return _TextFont; }
		}

		static private int _VisibleTime = 5000;

		static internal int VisibleTime
		{
			get { return _VisibleTime; }
		}

		#endregion

		#endregion

		#endregion

		#region Public
		
		#region Methods

		/// <summary>
		/// Displays a BubbleHint at a specified position on the screen.
		/// </summary>
		/// <param name="aScreenPos">The screen position at which to show the BubbleHint</param>
		/// <param name="aInfo">BubbleHintInfo backing the action</param>
		/// <param name="aShow">Whether to immediately show the BubbleHint</param>
		/// <returns>The BubbleHint that was created for the specified position</returns>
		public static BubbleHintForm PointTo(Point aScreenPos, BubbleHintInfo aInfo, bool aShow)
		{
			// The form is created at the point but stays hidden unless aShow is true, so the
			// caller can adjust it first.
			BubbleHintForm BHF = new BubbleHintForm(aInfo, aScreenPos);

			if (aShow)
				BHF.Show();

			return BHF;
		}

		/// <summary>
		/// Displays a BubbleHint at a specified position on the screen.
		/// </summary>
		/// <param name="aScreenPos">The screen position at which to show the BubbleHint</param>
		/// <param name="aInfo">BubbleHintInfo backing the action</param>
		/// <returns>The BubbleHint that was created for the specified position</returns>
		public static BubbleHintForm PointTo(Point aScreenPos, BubbleHintInfo aInfo)
		{
			return PointTo(aScreenPos, aInfo, false);
		}

		/// <summary>
		/// Displays a BubbleHint at the center of a specified control.
		/// </summary>
		/// <param name="aControl">The control at which to point the BubbleHint</param>
		/// <param name="aInfo">BubbleHintInfo backing the action</param>
		/// <param name="aShow">Whether to immediately show the BubbleHint</param>
		/// <returns>The BubbleHint that was created for the control</returns>
		public static BubbleHintForm PointTo(Control aControl, BubbleHintInfo aInfo, bool aShow)
		{
			// PointToScreen of the client origin plus half the size gives the centre; a 100x40
			// control at screen (10,20) yields (60,40).
			Point HintPos = aControl.PointToScreen(Point.Empty);
			HintPos.X += aControl.Width / 2;
			HintPos.Y += aControl.Height / 2;
			return PointTo(HintPos, aInfo, aShow);
		}

		/// <summary>
		/// Displays a BubbleHint at the center of a specified control.
		/// </summary>
		/// <param name="aControl">The control at which to point the BubbleHint</param>
		/// <param name="aInfo">BubbleHintInfo backing the action</param>
		/// <returns>The BubbleHint that was created for the control</returns>
		public static BubbleHintForm PointTo(Control aControl, BubbleHintInfo aInfo)
		{
			return PointTo(aControl, aInfo, false);
		}

		/// <summary>
		/// Displays a BubbleHint at the current cursor position.
		/// </summary>
		/// <param name="aInfo">BubbleHintInfo backing the action</param>
		/// <param name="aShow">Whether to immediately show the BubbleHint</param>
		/// <returns>The BubbleHint that was created for the current cursor position</returns>
		public static BubbleHintForm PointToCursor(BubbleHintInfo aInfo, bool aShow)
		{
			// Cursor position is read once, so later mouse movement does not move the hint.
			return PointTo(Cursor.Position, aInfo, aShow);
		}

		/// <summary>
		/// Displays a BubbleHint at the current cursor position.
		/// </summary>
		/// <param name="aInfo">BubbleHintInfo backing the action</param>
		/// <returns>The BubbleHint that was created for the current cursor position</returns>
		public static BubbleHintForm PointToCursor(BubbleHintInfo aInfo)
		{
			return PointToCursor(aInfo, false);
		}

		#endregion

		#endregion
	}
	#endregion
}
