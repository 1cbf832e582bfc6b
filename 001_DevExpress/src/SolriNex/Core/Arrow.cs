/*
 * Shows a borderless, topmost popup window shaped like an arrow with text inside, pointing at a
 * screen position; the window does not take activation. The static PointTo measures the text and
 * sizes the arrow from it. It then builds the outline as a window region, rotated to an angle and
 * set a distance back from the target. ArrowManager decides whether that placement runs off the
 * screen or overlaps arrows already registered, and PointTo keeps trying other angles and larger
 * distances until one fits. The placed arrow registers itself and puts its hot point on the
 * target. Its timers then fade it in, hold it, fade it out, and close and unregister it, while
 * static properties hold display settings shared by every arrow.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;

using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Diagnostics.Core;
using DevExpress.SolriNex.Win32;
using DevExpress.ZenmeRix.Base.LookUp;
using DevExpress.SolriNex.PlugInCore;

namespace DevExpress.SolriNex.Core
{
  public class Arrow : Form
  {
    #region Constants
    /// <summary>
    /// INT_MaxTries caps the placement retries in PointTo. INT_MaxArrows makes PointTo return null
    /// once more than this many arrows are registered, so at most one more than this can be live.
    /// </summary>
    private const int INT_MaxTries    = 200;
    private const int INT_MaxArrows   = 20;

    private const int WM_NCHITTEST    = 0x84;
    private const int WM_NCACTIVATE   = 0x86;
    private const int WM_ACTIVATE     = 0x6;
    private const int WS_POPUP        = unchecked((int)0x80000000);
    private const int WS_EX_TOOLWINDOW      = 0x00000080;
    private const int WS_EX_CONTROLPARENT   = 0x00010000;
    private const int WS_EX_APPWINDOW       = 0x00040000;
    private const int WS_EX_LAYERED         = 0x00080000;
    private const int WS_EX_NOINHERITLAYOUT = 0x00100000; // Disable inheritence of mirroring by children
    private const int WS_EX_LAYOUTRTL       = 0x00400000; // Right to left mirroring
    private const int WS_EX_COMPOSITED      = 0x02000000;
    private const int WS_EX_NOACTIVATE      = 0x08000000;
    private const int HTNOWHERE   = 0;
    private const int HTTRANSPARENT = -1;
    /// <summary>
    /// Number of inset outlines drawn inside the arrow's edge; it sizes _InnerPath and sets the
    /// colour steps of the gradient in Arrow_Paint.
    /// </summary>
    const int INT_NumInLines      = 12;
    #endregion

    #region Members
    /// <summary>
    /// These dimensions are recomputed from the measured text size by InitializeArrowDimensions
    /// before each outline is built.
    /// </summary>
    private float _ArrowShaftWidth;
    private float _ArrowHeadLength;
    private float _ArrowHeadHalfHeight;
    private float _ArrowShaftHalfHeight;
    private float _ArrowInternalBorder;
    private float _ArrowLength;
    /// <summary>
    /// Shift that CreateArrowRegion applies to move the rotated outline so its bounds start at (0,
    /// 0). CreateInsideBorder reuses it so the inner outlines line up, so it must run after
    /// CreateArrowRegion with the same size, distance and angle.
    /// </summary>
    private float _TranslateX;
    private float _TranslateY;
    /// <summary>
    /// Set only after ArrowManager.Add, and cleared by RemoveIfNeeded, so the arrow is unregistered
    /// at most once however many of click, timer and Dispose run.
    /// </summary>
    private bool _NeedToRemove = false;
    /// <summary>
    /// Stored with the 90 degree offset PointTo adds and normalised to 0..360; ArrowManager
    /// compares it with candidate angles to reject an exact duplicate placement.
    /// </summary>
    private float _Angle;
    private float _Distance;
    private System.Windows.Forms.Timer tmrStayUp;
    private System.Windows.Forms.Timer tmrFadeIn;
    private System.Windows.Forms.Timer tmrFadeOut;
    private float _HalfTextWidth;
    private Font _Font;
    /// <summary>
    /// Corners of the text box inside the shaft, in window coordinates after rotation and shifting;
    /// Arrow_Paint draws from one or the other depending on the angle.
    /// </summary>
    private PointF _FontTopLeft;
    private PointF _FontBottomRight;
    private GraphicsPath _Path;
    private GraphicsPath[] _InnerPath = new GraphicsPath[INT_NumInLines];
    /// <summary>
    /// Window-coordinate point that PointTo places on the target screen position; it is the
    /// outline's original origin, aDistance pixels from the arrow tip.
    /// </summary>
    private Point _HotPoint = Point.Empty;
    /// <summary>
    /// Static, so every PointTo call overwrites the fade-in target for all arrows, including ones
    /// still fading in.
    /// </summary>
    private static double _FinalOpacity;
    #endregion

    public Arrow()
    {
      InitializeComponent();
    }

    #region Component Designer generated code
    private System.ComponentModel.IContainer components;

    /// <summary>
    ///    Required method for Designer support - do not modify
    ///    the contents of this method with the code editor.
    /// </summary>
    private void InitializeComponent()
    {
      this.components = new Container();
      this.tmrFadeOut = new Timer(this.components);
      this.tmrStayUp = new Timer(this.components);
      this.tmrFadeIn = new Timer(this.components);
      //
      // tmrFadeOut
      // 
      this.tmrFadeOut.Interval = 50;
      this.tmrFadeOut.Tick += new EventHandler(this.tmrFadeOut_Elapsed);
      // 
      // tmrStayUp
      // 
      this.tmrStayUp.Interval = 3000;
      this.tmrStayUp.Tick += new EventHandler(this.tmrStayUp_Elapsed);
      //
      // tmrFadeIn
      // 
      this.tmrFadeIn.Interval = 50;
      this.tmrFadeIn.Tick += new EventHandler(this.tmrFadeIn_Elapsed);
      //
      // Arrow
      //
      this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
      this.ClientSize = new System.Drawing.Size(256, 224);
      this.Name = "Arrow";
      this.Text = "Arrow";
      this.Click += new EventHandler(this.Arrow_Click);
      this.Paint += new System.Windows.Forms.PaintEventHandler(this.Arrow_Paint);
    }
    #endregion

    #region Events

    /// <summary>
    /// The click reaches this handler only when WndProc lets hit testing through, that is when
    /// PassThrough is off or StayUpTime is not positive.
    /// </summary>
    private void Arrow_Click(object aSender, EventArgs ea)
    {
      if (_ClickToClose)
      {
        if (_FadeOut)
          tmrFadeOut.Enabled = true;
        else
        {
          RemoveIfNeeded();
          Close();
        }
      }
    }

    /// <summary>
    /// Draws the inset outlines first and then the text, rotated to lie along the shaft.
    /// </summary>
    private void Arrow_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
    {
      Graphics g = e.Graphics;
      g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias;
      // Outline i blends i*100/12 percent of BackColor with the window background: i = 0 is all
      // background colour and sits nearest the edge; i = 11 gives 91 percent BackColor, 9.6 pixels
      // in, so the edge fades into the surrounding window.
      for (int i = 0; i < INT_NumInLines; i++)
      {
        using (Pen pen = new Pen(Blend(BackColor, WindowBackgroundColor, (byte)(100f * i / INT_NumInLines)), 2f))
          g.DrawPath(pen, _InnerPath[i]);
      }

      PointF fontOrigin;
      float angleToUse;
      // For angles in (90, 270] the text would read upside down, so it is turned an extra 180
      // degrees about the bottom-right corner, which then acts as the top-left of upright text.
      if (_Angle > 90 && _Angle <= 270)
      {
        fontOrigin = _FontBottomRight;
        angleToUse = _Angle + 180;
      }
      else
      {
        fontOrigin = _FontTopLeft;
        angleToUse = _Angle;
      }

      // Translate, rotate, translate back rotates the drawing about fontOrigin rather than about
      // the window origin.
      g.TranslateTransform(fontOrigin.X, fontOrigin.Y);
      g.RotateTransform(angleToUse);
      g.TranslateTransform(-fontOrigin.X, -fontOrigin.Y);
      using (Brush brush = new SolidBrush(Color.White))
      using (Brush dimBrush = new SolidBrush(AdjustBrightness(BackColor, -15)))
      {
        // Four copies offset by one pixel, in BackColor darkened by 15, give the white text a dark
        // outline.
        g.DrawString(Text, _Font, dimBrush, fontOrigin.X - 1, fontOrigin.Y);
        g.DrawString(Text, _Font, dimBrush, fontOrigin.X + 1, fontOrigin.Y);
        g.DrawString(Text, _Font, dimBrush, fontOrigin.X, fontOrigin.Y - 1);
        g.DrawString(Text, _Font, dimBrush, fontOrigin.X, fontOrigin.Y + 1);
        g.DrawString(Text, _Font, brush, fontOrigin);
      }
    }

    /// <summary>
    /// Each 50 ms tick raises Opacity by 0.2, capped at _FinalOpacity; a target of 1 takes five
    /// ticks. When the target is reached the stay-up timer starts, unless StayUpTime is not
    /// positive, in which case the arrow stays until clicked.
    /// </summary>
    private void tmrFadeIn_Elapsed(object aSender, System.EventArgs ea)
    {
      if (Opacity < _FinalOpacity)
      {
        tmrFadeIn.Enabled = false;

        double newOpacity = Opacity + .2;
        if (newOpacity > _FinalOpacity)
          newOpacity = _FinalOpacity;
        Opacity = newOpacity;

        tmrFadeIn.Enabled = true;
      }
      else
      {
        tmrFadeIn.Enabled = false;
        if (_StayUpTime > 0)
        {
          tmrStayUp.Interval = _StayUpTime;
          tmrStayUp.Enabled = true;
        }
      }
    }

    /// <summary>
    /// Each tick lowers Opacity by 0.15; from 1 it passes 0.1 after six steps, so the seventh tick
    /// closes the window. Any exception is logged and the arrow is still unregistered and closed.
    /// </summary>
    private void tmrFadeOut_Elapsed(object aSender, System.EventArgs ea)
    {
      try
      {
        if (Opacity > .15)
        {
          tmrFadeOut.Enabled = false;
          Opacity -= .15;
          tmrFadeOut.Enabled = true;
        }
        else
        {
          tmrFadeOut.Enabled = false;
          RemoveIfNeeded();
          Close();
        }
      }
      catch (System.Exception ex)
      {
        Log.SendException("An exception occurred when fading and closing an Action Hint", ex);
        RemoveIfNeeded();
        Close();
      }
    }

    /// <summary>
    /// One-shot: the timer stops itself, then either starts the fade-out or closes at once.
    /// </summary>
    private void tmrStayUp_Elapsed(object aSender, System.EventArgs ea)
    {
      tmrStayUp.Enabled = false;
      if (_FadeOut)
        tmrFadeOut.Enabled = true;
      else
        Close();
    }
    #endregion

    #region Private

    /// <summary>
    /// Adds aAmount and clamps to the 0..255 colour channel range, e.g. 10 - 15 gives 0 and 250 +
    /// 15 gives 255.
    /// </summary>
    int AdjustValue(int aValue, int aAmount)
    {
      aValue += aAmount;
      if (aValue < 0)
        aValue = 0;
      else if (aValue > 255)
        aValue = 255;
      return aValue;
    }

    /// <summary>
    /// Shifts R, G and B by the same amount with clamping; the result is opaque, because alpha is
    /// not carried over.
    /// </summary>
    Color AdjustBrightness(Color aColor, int aAmount)
    {
      int r = aColor.R;
      int g = aColor.G;
      int b = aColor.B;
      r = AdjustValue(r, aAmount);
      g = AdjustValue(g, aAmount);
      b = AdjustValue(b, aAmount);
      return System.Drawing.Color.FromArgb(r, g, b);
    }

    /// <summary>
    /// Weighted average per channel with integer division, and the percentage is capped at 100.
    /// Example: (200,0,0) and (255,255,255) at 50 give (227,127,127).
    /// </summary>
    System.Drawing.Color Blend(System.Drawing.Color aColor1, System.Drawing.Color aColor2, byte aPercentOfColor1)
    {
      if (aPercentOfColor1 > 100)
        aPercentOfColor1 = 100;
      int c1r = aColor1.R;
      int c1g = aColor1.G;
      int c1b = aColor1.B;
      int c2r = aColor2.R;
      int c2g = aColor2.G;
      int c2b = aColor2.B;
      int c2percent = 100 - aPercentOfColor1;
      return System.Drawing.Color.FromArgb((aPercentOfColor1 * c1r + c2percent * c2r) / 100, (aPercentOfColor1 * c1g + c2percent * c2g) / 100, (aPercentOfColor1 * c1b + c2percent * c2b) / 100);
    }

    /// <summary>
    /// Moves the bounds centre to the origin, scales there and moves back, so the path shrinks or
    /// grows about its own centre; 50 means half size.
    /// </summary>
    private void CenterScalePath(ref GraphicsPath aPath, float aPercentage)
    {
      Matrix M = new Matrix();
      RectangleF bounds = aPath.GetBounds();
      double deltaX = -((bounds.Left + bounds.Right) / 2.0);
      double deltaY = -((bounds.Top + bounds.Bottom) / 2.0);
      aPercentage = (float)(aPercentage / 100.0);
      M.Translate((float)deltaX, (float)deltaY);
      aPath.Transform(M);

      M = new Matrix();
      M.Scale(aPercentage, aPercentage);
      aPath.Transform(M);

      M = new Matrix();
      M.Translate((float)-deltaX, (float)-deltaY);
      aPath.Transform(M);
    }

    /// <summary>
    /// Seven-point outline inset from the outer arrow by aPixelsIn: straight edges move in by 0.7
    /// times that and the tip and slanted head corners by 1.4 times, and the shaft end reaches one
    /// pixel further.
    /// </summary>
    private PointF[] CreateArrowPoints(float aDistance, float aPixelsIn)
    {
      float borderIn      = (float)(aPixelsIn * 0.7);
      float borderDiagIn  = (float)(aPixelsIn * 1.4);

      // While initializing a Point object, this is the first point

      PointF[] curvePoints = 
        {
          new PointF(borderDiagIn, 0),
          new PointF(_ArrowHeadLength - borderIn, -_ArrowHeadHalfHeight + borderDiagIn), 
          new PointF(_ArrowHeadLength - borderIn, -_ArrowShaftHalfHeight + borderIn), 
          new PointF(_ArrowLength - borderIn + 1, -_ArrowShaftHalfHeight + borderIn), 
          new PointF(_ArrowLength - borderIn + 1, _ArrowShaftHalfHeight - borderIn), 
          new PointF(_ArrowHeadLength - borderIn, _ArrowShaftHalfHeight - borderIn), 
          new PointF(_ArrowHeadLength - borderIn, _ArrowHeadHalfHeight - borderDiagIn) 
        };
      return curvePoints;
    }

    /// <summary>
    /// Builds the outer outline, rotates and offsets it, then shifts it to start at (0, 0). The
    /// same transforms go to three marker points: the hot point, the text top-left and the text
    /// bottom-right. The method also resizes the form to the outline's bounds and replaces _Path.
    /// It returns a new Region, which the caller assigns to the form.
    /// </summary>
    private Region CreateArrowRegion(SizeF aSizeF, float aDistance, float aAngle)
    {
      InitializeArrowDimensions(aSizeF);

      float halfHeight = aSizeF.Height / 2f;

      // While initializing a Point object, the first point is aDistance pixels from 0 so that (0, 0) is the hot spot
      // The second point is 52% of the way down the head of the arrow
      // The third point is where the font should be positioned

      // These coordinates will need to be altered after the arrow is built and rotated because the top left corner is now (0, 0)
      PointF[] aryPointsToAlterLater = new PointF[] 
          {
            new PointF(-aDistance, 0),
            new PointF(_ArrowHeadLength * 0.52f, -halfHeight * .97f), 
            new PointF(_ArrowLength - _ArrowInternalBorder, halfHeight * .97f), 
          };

      // Create Arrow
      PointF[] bothArrowPoints = 
        {
          new PointF(0, 0),
          new PointF(_ArrowHeadLength, -_ArrowHeadHalfHeight), 
          new PointF(_ArrowHeadLength, -_ArrowShaftHalfHeight), 
          new PointF(_ArrowLength, -_ArrowShaftHalfHeight), 
          new PointF(_ArrowLength, _ArrowShaftHalfHeight), 
          new PointF(_ArrowHeadLength, _ArrowShaftHalfHeight), 
          new PointF(_ArrowHeadLength, _ArrowHeadHalfHeight) 
        };

      if (_Path != null)
        _Path.Dispose();
      _Path = new GraphicsPath();
      _Path.StartFigure();
      _Path.AddLine(bothArrowPoints[0], bothArrowPoints[1]);
      _Path.AddLine(bothArrowPoints[1], bothArrowPoints[2]);
      _Path.AddLine(bothArrowPoints[2], bothArrowPoints[3]);
      _Path.AddLine(bothArrowPoints[3], bothArrowPoints[4]);
      _Path.AddLine(bothArrowPoints[4], bothArrowPoints[5]);
      _Path.AddLine(bothArrowPoints[5], bothArrowPoints[6]);
      _Path.CloseFigure();

      //Rotate point around origin to the correct spot
      Matrix M = new Matrix();
      // Matrix calls prepend by default, so points are rotated about the origin first and then
      // moved by (aDistance, 0); the hot point starts aDistance behind the tip and so stays that
      // far from it.
      M.Translate(aDistance, 0);
      M.Rotate(aAngle);
      _Path.Transform(M);
      M.TransformPoints(aryPointsToAlterLater);

      // Move path so its bounds start at (0, 0)
      M.Dispose();
      M = new Matrix();
      // The bounds are taken after rotation, so _TranslateX/_TranslateY and Size fit the rotated
      // shape.
      RectangleF bounds = _Path.GetBounds();
      _TranslateX = -bounds.Left;
      _TranslateY = -bounds.Top;
      M.Translate(_TranslateX, _TranslateY);
      _Path.Transform(M);
      M.TransformPoints(aryPointsToAlterLater);
      M.Dispose();

      // The hot point is truncated to whole pixels because it is later subtracted from an integer
      // screen position.
      _HotPoint = new Point((int)aryPointsToAlterLater[0].X, (int)aryPointsToAlterLater[0].Y);
      _FontTopLeft = new PointF(aryPointsToAlterLater[1].X, aryPointsToAlterLater[1].Y);
      _FontBottomRight = new PointF(aryPointsToAlterLater[2].X, aryPointsToAlterLater[2].Y);

      // The width and height are truncated, so the window can be up to a pixel smaller than the
      // outline's bounds.
      Size = new Size((int)bounds.Width, (int)bounds.Height);
      return new Region(_Path);
    }

    /// <summary>
    /// Recreates the INT_NumInLines inset outlines with the same rotate-then-offset matrix as the
    /// outer outline, then applies the shift saved by CreateArrowRegion.
    /// </summary>
    private void CreateInsideBorder(SizeF aSizeF, float aDistance, float aAngle)
    {
      InitializeArrowDimensions(aSizeF);
      Matrix m = new Matrix();
      m.Translate(aDistance, 0);
      m.Rotate(aAngle);
      for (int i = 0; i < INT_NumInLines; i++)
      {
        // The inset grows by 0.8 pixels per outline, from 0.8 up to 9.6 for the twelfth.
        PointF[] arrowPoints = CreateArrowPoints(aDistance, (float)(0.8 * (i + 1)));
        byte[] bPathTypes = new byte[] { 1, 1, 1, 1, 1, 1, 129};
        _InnerPath[i] = new GraphicsPath(arrowPoints, bPathTypes);
        _InnerPath[i].Transform(m);
      }
      m = new Matrix();
      m.Translate(_TranslateX, _TranslateY);
      for (int i = 0; i < INT_NumInLines; i++)
        _InnerPath[i].Transform(m);
    }

    /// <summary>
    /// Returns the three marker points of CreateArrowRegion followed by the seven outer outline
    /// points in one array, with aFontHalfHeight in place of half the text height.
    /// </summary>
    private PointF[] CreateRegionArrowPoints(float aDistance, float aFontHalfHeight)
    {
      PointF[] curvePoints = 
        {
          new PointF(-aDistance, 0),
          new PointF(_ArrowHeadLength * 0.52f, -aFontHalfHeight * .97f), 
          new PointF(_ArrowLength - _ArrowInternalBorder, aFontHalfHeight * .97f), 

          new PointF(0, 0),
          new PointF(_ArrowHeadLength, -_ArrowHeadHalfHeight), 
          new PointF(_ArrowHeadLength, -_ArrowShaftHalfHeight), 
          new PointF(_ArrowLength, -_ArrowShaftHalfHeight), 
          new PointF(_ArrowLength, _ArrowShaftHalfHeight), 
          new PointF(_ArrowHeadLength, _ArrowShaftHalfHeight), 
          new PointF(_ArrowHeadLength, _ArrowHeadHalfHeight) 
        };
      return curvePoints;
    }

    /// <summary>
    /// Example with text 100 by 16: head length 33.6, head half-height 22.4, shaft half-height
    /// 11.2, border 6.4, and total length 33.6*0.4 + 6.4 + 100 = 119.84. The shaft therefore fits
    /// the text width plus the border.
    /// </summary>
    private void InitializeArrowDimensions(SizeF aSizeF)
    {
      _ArrowHeadLength = (float)(aSizeF.Height * 2.1);
      _ArrowHeadHalfHeight     = _ArrowHeadLength * 2/3;
      _ArrowShaftHalfHeight    = (float)(aSizeF.Height * .7);
      _ArrowInternalBorder     = (float)(aSizeF.Height * .4);
      _ArrowShaftWidth         = aSizeF.Width;
      _ArrowLength             = _ArrowHeadLength * 0.4f + _ArrowInternalBorder + _ArrowShaftWidth;
      _HalfTextWidth           = aSizeF.Width / 2f;
    }

    /// <summary>
    /// Unregisters from ArrowManager at most once; this keeps ArrowManager.Count accurate for the
    /// limit check in PointTo.
    /// </summary>
    private void RemoveIfNeeded()
    {
      if (_NeedToRemove)
      {
        DevExpress.SolriNex.Core.ArrowManager.Remove(this);
        _NeedToRemove = false;
      }
    }
    #endregion

    #region Public

    /// <summary>
    /// Unregisters even when called with aDisposing false, before releasing the timer container.
    /// </summary>
    protected override void Dispose(bool aDisposing)
    {
      RemoveIfNeeded();
      if (aDisposing)
      {
        if (components != null)
        {
          components.Dispose();
        }
      }
      base.Dispose(aDisposing);
    }

    /// <summary>
    /// When pass-through applies, hit tests report HTTRANSPARENT so mouse input goes to the windows
    /// underneath rather than to the arrow.
    /// </summary>
    protected override void WndProc(ref System.Windows.Forms.Message m)
    {
      if (m.Msg == WM_NCHITTEST && _PassThrough && _StayUpTime > 0)
        m.Result = new System.IntPtr(HTTRANSPARENT);
      else
        base.WndProc(ref m);
    }

    /// <summary>
    /// Replaces the whole style and extended style: a popup that is not activated and is layered,
    /// which the Opacity changes work through.
    /// </summary>
    protected override System.Windows.Forms.CreateParams CreateParams
    {
      get
      {
        CreateParams cp = base.CreateParams;
        cp.Style = WS_POPUP;
        cp.ExStyle = WS_EX_NOACTIVATE | WS_EX_LAYERED;
        return cp;
      }
    }

    public float Angle
    {
      get { return _Angle; }
    }

    public float Distance
    {
      get { return _Distance; }
    }

    public Point HotPoint
    {
      get { return _HotPoint; }
    }

    /// <summary>
    /// Puts the window topmost and shows it without moving, resizing or activating it, then paints
    /// it at once.
    /// </summary>
    public void Show()
    {
      DevExpress.SolriNex.Win32.NativeMethods.SetWindowPos(
        this, 
        DevExpress.SolriNex.Win32.Constants.HWND_TOPMOST,
        0, 0, 0, 0,
        DevExpress.SolriNex.Win32.WindowPosFlags.SWP_NOMOVE | DevExpress.SolriNex.Win32.WindowPosFlags.SWP_NOSIZE | DevExpress.SolriNex.Win32.WindowPosFlags.SWP_NOACTIVATE | DevExpress.SolriNex.Win32.WindowPosFlags.SWP_SHOWWINDOW);
      this.Refresh();
    }

    /// <summary>
    /// Steps through 14 fixed angles (indexes 0 to 12 from the switch, 13 giving 90) and wraps to
    /// index 0 after 13. The index comes back to 0 only after a full cycle, which PointTo uses to
    /// know when to move further out.
    /// </summary>
    private static float GetNextBestAngle(ref int aBestAngleIndex)
    {
      float result;
      switch (aBestAngleIndex)
      {
        case 0:
          result = 240;
          break;
        case 1:
          result = 300;
          break;
        case 2:
          result = 255;
          break;
        case 3:
          result = 285;
          break;
        case 4:
          result = 225;
          break;
        case 5:
          result = 315;
          break;
        case 6:
          result = 270;
          break;
        case 7:
          result = 60;
          break;
        case 8:
          result = 75;
          break;
        case 9:
          result = 105;
          break;
        case 10:
          result = 120;
          break;
        case 11:
          result = 45;
          break;
        case 12:
          result = 135;
          break;
        default:
          result = 90;
          break;
      }
      aBestAngleIndex++;
      if (aBestAngleIndex > 13)
        aBestAngleIndex = 0;
      return result;
    }

    /// <summary>
    /// Returns null when too many arrows exist or when any step throws. Opacity is a percentage
    /// clamped to 1..100. The first placement check uses the requested or first best angle; every
    /// retry switches to the best-angle cycle even for an explicit angle. PositionOccupied rejects
    /// a placement that leaves the target's screen, repeats a registered arrow's angle and
    /// distance, or intersects a registered arrow's region with the hot points aligned.
    /// </summary>
    public static Arrow PointTo(System.Drawing.Point aScreenPos, float aAngle, float aDistance, string aStr, Font aFont, Color aColor, int aOpacity)
    {
      if (ArrowManager.Count > INT_MaxArrows)
        return null;

      Arrow arrow = new Arrow();
      try
      {
        if (aOpacity > 100)
          aOpacity = 100;
        else if (aOpacity < 1)
          aOpacity = 1;

        arrow.Text = aStr;
        int bestAngleIndex = 0;
        // The 90 degree offset maps the caller's angle onto the outline, whose tip points along
        // the positive x axis. The BestAngle sentinel instead takes the first cycle angle, 240 +
        // 90 = 330.
        if (aAngle == BestAngle)
          arrow._Angle = GetNextBestAngle(ref bestAngleIndex) + 90;
        else
          arrow._Angle = aAngle + 90;
        // Normalises to 0..360, e.g. a requested 300 becomes 390 and then 30.
        while (arrow._Angle < 0)
          arrow._Angle += 360;
        while (arrow._Angle > 360)
          arrow._Angle -= 360;

        arrow._Font = aFont;

        // Getting Handle creates the window, so the text can be measured with that window's
        // Graphics before the shape is built.
        using (Graphics g = Graphics.FromHwnd(arrow.Handle))
        {
          SizeF sizeF = g.MeasureString(aStr, aFont);
          arrow.Region = arrow.CreateArrowRegion(sizeF, aDistance, arrow._Angle);

          int numTry = 0;
          float angle = arrow._Angle;
          float distance = aDistance;
          float distanceFromIdealDepth = distance;
          Screen screen = System.Windows.Forms.Screen.FromPoint(aScreenPos);
          // Each retry rebuilds the region at the next cycle angle. After all 14 angles have
          // failed, the distance grows by 70 percent of the text width and takes effect from the
          // next retry. After INT_MaxTries retries the last candidate is used even if occupied.
          while (ArrowManager.PositionOccupied(distanceFromIdealDepth, angle, arrow.Region, arrow.HotPoint, aScreenPos, screen, g) && numTry < INT_MaxTries)
          {
            numTry++;
            angle = GetNextBestAngle(ref bestAngleIndex) + 90;
            distanceFromIdealDepth = distance;
            arrow.Region = arrow.CreateArrowRegion(sizeF, distanceFromIdealDepth, angle);
            if (bestAngleIndex == 0)
              distance += sizeF.Width * .70f;
          }
          arrow._Angle = angle;
          // The inner outlines are built from the final angle and distance, which match the last
          // CreateArrowRegion call and so its saved shift.
          arrow.CreateInsideBorder(sizeF, distanceFromIdealDepth, angle);
          arrow._Distance = distanceFromIdealDepth;
        }
        ArrowManager.Add(arrow);
        arrow._NeedToRemove = true;
        Point hotPoint = arrow._HotPoint;
        // Subtracting the hot point places the window so that its hot point sits exactly on the
        // target screen position.
        aScreenPos.X -= hotPoint.X;
        aScreenPos.Y -= hotPoint.Y;
        arrow.Location = aScreenPos;
        arrow.BackColor = aColor;

        _FinalOpacity = (double)aOpacity / 100;
        // With fade-in, the window starts transparent and the timer raises it to _FinalOpacity
        // before the stay-up timer starts; without it, the stay-up timer starts at once.
        if (_FadeIn)
        {
          arrow.Opacity = 0;
          arrow.tmrFadeIn.Enabled = true;
        }
        else
        {
          if (_StayUpTime > 0)
          {
            arrow.tmrStayUp.Interval = _StayUpTime;
            arrow.tmrStayUp.Enabled = true;
          }
          if (_FinalOpacity >= 1)
          {
            arrow.Opacity = .5;
            arrow.Opacity = 1;
          }
          else
            arrow.Opacity = _FinalOpacity;
        }
      }
      catch (System.Exception)
      {
        // Disposing also unregisters the arrow if it was already added to ArrowManager.
        if (arrow != null)
          arrow.Dispose();
        arrow = null;
      }
      return arrow;
    }

    private static int _DefaultDistance = 20;

    private static int _DefaultOpacity      = 100;
    public static int DefaultOpacity
    {
      set { _DefaultOpacity = value; }
      get { return _DefaultOpacity; }
    }

    public static Arrow PointTo(Point aScreenPos, int aDistance, string aStr, Font aFont, Color aColor)
    {
      return PointTo(aScreenPos, (float)BestAngle, (float)aDistance, aStr, aFont, aColor, _DefaultOpacity);
    }

    public static Arrow PointTo(Point aScreenPos, string aStr, Font aFont, Color aColor)
    {
      return PointTo(aScreenPos, (float)BestAngle, (float)_DefaultDistance, aStr, aFont, aColor, _DefaultOpacity);
    }

    /// <summary>
    /// Both Control overloads aim at the control's centre in screen coordinates.
    /// </summary>
    public static Arrow PointTo(System.Windows.Forms.Control aControl, int aDistance, string aStr, Font aFont, Color aColor)
    {
      Point screenPos = aControl.PointToScreen(
        new System.Drawing.Point(
          aControl.Width / 2, 
          aControl.Height / 2));
      return PointTo(screenPos, aDistance, aStr, aFont, aColor);
    }

    public static Arrow PointTo(System.Windows.Forms.Control aControl, string aStr, Font aFont, Color aColor)
    {
      Point screenPos = aControl.PointToScreen(
        new System.Drawing.Point(
        aControl.Width / 2, 
        aControl.Height / 2));
      return PointTo(screenPos, aStr, aFont, aColor);
    }

    /// <summary>
    /// Sentinel angle: PointTo compares the requested angle against it and, on a match, takes
    /// angles from the GetNextBestAngle cycle instead.
    /// </summary>
    public static int BestAngle  
    {
      get { return -9999; } 
    }

    /// <summary>
    /// These static settings apply to every arrow; timers and handlers read them when they run, so
    /// changes also affect arrows already shown.
    /// </summary>
    static bool _ClickToClose = true;
    public static bool ClickToClose
    {
      get { return _ClickToClose; }
      set { _ClickToClose = value; }
    }

    static bool _FadeIn       = true;
    public static bool FadeIn
    {
      get { return _FadeIn; }
      set { _FadeIn = value; }
    }

    static bool _FadeOut      = true;
    public static bool FadeOut
    {
      get { return _FadeOut; }
      set { _FadeOut = value; }
    }

    public static double FinalOpacity
    {
      get { return _FinalOpacity; }
      set { _FinalOpacity = value; }
    }

    static bool _PassThrough  = true;
    public static bool PassThrough
    {
      set { _PassThrough = value; }
      get { return _PassThrough; }
    }

    /// <summary>
    /// Milliseconds the arrow stays fully shown before fading or closing; zero or less keeps it up
    /// until clicked and also turns off pass-through.
    /// </summary>
    static int _StayUpTime    = 2000;
    public static int StayUpTime
    {
      get { return _StayUpTime; }
      set { _StayUpTime = value; }
    }

    /// <summary>
    /// Filled from the settings on first read and cached while it is not Color.Empty; it has no
    /// setter.
    /// </summary>
    static System.Drawing.Color _WindowBackgroundColor = System.Drawing.Color.Empty;
    public static System.Drawing.Color WindowBackgroundColor
    {
      get 
      {
        if (_WindowBackgroundColor == System.Drawing.Color.Empty)
          _WindowBackgroundColor = SolriNex.VSSettings.BackgroundColor;
        return _WindowBackgroundColor;
      }
    }
    #endregion
  }
}
