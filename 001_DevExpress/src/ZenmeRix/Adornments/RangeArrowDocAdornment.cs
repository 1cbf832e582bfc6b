/*
 * Links two source ranges with an arrow. The document adornment reduces each range to a midpoint
 * DocPoint and notes whether the start range comes after the end range. It then creates a
 * RangeArrowAdornment per view binding, passing along the colour and that flag. The view adornment
 * paints four stacked passes, each through a new BezierArrowAdornmentPainter: a translucent black
 * shadow with a 9° bow at no offset, then dark, light and main passes at offset (1, −1) with an
 * 18° bow, each drawn over the last.
 */
using Microsoft.Win32;

using DXP = DevExpress.SolriNex.Core;

using DX = DevExpress; 
using DXC = DevExpress.ZenmeRix; 
using DXB = DevExpress.ZenmeRix.Base; 
using DXBS = DevExpress.ZenmeRix.Base.Services; 
using DXBC = DevExpress.ZenmeRix.Base.Controls; 
using DXBL = DevExpress.ZenmeRix.Base.Localization; 
using DXBP = DevExpress.ZenmeRix.Base.Providers; 
using DXCV = DevExpress.ZenmeRix.Controls.View; 
using DXCP = DevExpress.ZenmeRix.Platform; 
using DXCPD = DevExpress.ZenmeRix.Platform.Drawing; 
using DXCPF = DevExpress.ZenmeRix.Platform.Forms; 
using DXBSI = DevExpress.ZenmeRix.Base.Services.Implementation; 
using DXCSIF = DevExpress.ZenmeRix.Services.Implementation.Forms; 
using DXCXT = DevExpress.ZenmeRix.Controls.XtraTreeList; 

namespace DevExpress.ZenmeRix.Adornments
{
    public class RangeArrowDocAdornment : CodeDocumentAdornment
    {
        private DXCPD.Color _Color;
        private bool _Inverted;
        private static DXP.DocPoint GetCenterDocPoint(DX.SolriNex.StructuralParser.SourceRange range)
        {
            int offset = (range.Start.Offset + range.End.Offset) / 2;
            int line = (range.Start.Line + range.End.Line) / 2;
            return new DXP.DocPoint(line, 0, offset, 0);
        }
        public RangeArrowDocAdornment(DX.SolriNex.StructuralParser.SourceRange startRange, DX.SolriNex.StructuralParser.SourceRange endRange, DXCPD.Color color)
            : this(GetCenterDocPoint(startRange), GetCenterDocPoint(endRange), color)
        {
            // Runs after both chained constructors and records whether the start range begins
            // after the end range, so the view arrow swaps its rectangles.
            _Inverted = startRange.StartsAfter(endRange);
        }
        public RangeArrowDocAdornment(DXP.DocPoint start, DXP.DocPoint end, DXCPD.Color color)
            : base(string.Empty, start, end)
        {
            _Color = color;
        }
        /// <summary>
        /// Each binding gets its own view adornment with the colour and inversion copied in.
        /// </summary>
        protected override TextViewAdornment NewAdornment(string feature, IElementFrame binding)
        {
            return new RangeArrowAdornment(binding) { Color = _Color, Inverted = _Inverted };
        }
    }
    public class RangeArrowAdornment : CodeViewAdornment
    {
        private const double FLT_BezierControlPointRotation = 18;
        private DXCPD.Color _OriginalColor;
        private bool _Highlighting;
        private bool _Inverted;
        private double _HitRadius = 4;

        public RangeArrowAdornment(IElementFrame binding)
            : base(binding)
        {
        }
        /// <summary>
        /// Weights the first colour by percentOfFirstColor (capped at 100) and the second by the
        /// remainder, truncating each channel; alpha is not carried over. Example: 60% of
        /// (200,100,0) with black gives (120,60,0).
        /// </summary>
        private DXCPD.Color Blend(DXCPD.Color colorFirst, DXCPD.Color colorSecond, byte percentOfFirstColor)
        {
            if (percentOfFirstColor > 100)
                percentOfFirstColor = 100;
            byte r1 = colorFirst.R;
            byte g1 = colorFirst.G;
            byte b1 = colorFirst.B;

            byte r2 = colorSecond.R;
            byte g2 = colorSecond.G;
            byte b2 = colorSecond.B;

            float factor1 = (float)percentOfFirstColor / 100;
            float factor2 = (float)(100 - percentOfFirstColor) / 100;

            return DXCPD.Color.FromRgb((byte)((factor1 * r1) + (factor2 * r2)), (byte)((factor1 * g1) + (factor2 * g2)), (byte)((factor1 * b1) + (factor2 * b2)));
        }
        private void PaintDarkArrow(DXCPD.IDrawingSurface context, ViewElementFrameInfo viewInfo)
        {
            PaintArrow(context, viewInfo, 1, -1, FLT_BezierControlPointRotation, Blend(_OriginalColor, DXCPD.Colors.Black, 60));
        }
        private void PaintLightArrow(DXCPD.IDrawingSurface context, ViewElementFrameInfo viewInfo)
        {
            PaintArrow(context, viewInfo, 1, -1, FLT_BezierControlPointRotation, Blend(_OriginalColor, DXCPD.Colors.White, 40));
        }
        private void PaintMainArrow(DXCPD.IDrawingSurface context, ViewElementFrameInfo viewInfo)
        {
            PaintArrow(context, viewInfo, 1, -1, FLT_BezierControlPointRotation, _Highlighting ? Blend(_OriginalColor, DXCPD.Colors.White, 70) : _OriginalColor);
        }
        private void PaintShadowArrow(DXCPD.IDrawingSurface context, ViewElementFrameInfo viewInfo)
        {
            // Drawn first, so the other passes paint over it; its alpha is 44 of 255.
            PaintArrow(context, viewInfo, 0, 0, 9, DXCPD.Color.FromArgb(44, DXCPD.Colors.Black));
        }

        /// <summary>
        /// A new painter per pass keeps the in-place sign flips made during one render out of the
        /// next pass.
        /// </summary>
        private void PaintArrow(DXCPD.IDrawingSurface context, ViewElementFrameInfo viewInfo, double offsetX, double offsetY, double rotation, DXCPD.Color color)
        {
            Painters.BezierArrowAdornmentPainter painter = new Painters.BezierArrowAdornmentPainter(viewInfo);
            painter.ControlPointRotation = rotation;
            painter.SetOffset((int)offsetX, (int)offsetY);
            painter.Color = color;
            painter.Inverted = _Inverted;
            painter.Render(context);
        }

        public override void Render(DXCPD.IDrawingSurface context)
        {
            ViewElementFrameInfo viewInfo = GetViewElementFrameInfo();
            PaintShadowArrow(context, viewInfo);
            PaintDarkArrow(context, viewInfo);
            PaintLightArrow(context, viewInfo);
            PaintMainArrow(context, viewInfo);
        }

        public DXCPD.Color Color
        {
            get { return _OriginalColor; }
            set { _OriginalColor = value; }
        }
        public bool Highlight
        {
            get { return _Highlighting; }
            set { _Highlighting = value; }
        }
        public double HitRadius
        {
            get { return _HitRadius; }
            set { _HitRadius = value; }
        }
        public bool Inverted
        {
            get { return _Inverted; }
            set { _Inverted = value; }
        }
    }
}
