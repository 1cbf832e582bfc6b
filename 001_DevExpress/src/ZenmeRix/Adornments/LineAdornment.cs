/*
 * Declares a text-view adornment that adds no state or behaviour of its own; its single
 * constructor hands the element frame binding straight to TextViewAdornment.
 */
using DX = DevExpress;
using DXC = DevExpress.ZenmeRix;
using DXA = DevExpress.ZenmeRix.Adornments;
using DXAP = DevExpress.ZenmeRix.Adornments.Painters;
using DXB = DevExpress.ZenmeRix.Base;
using DXBC = DevExpress.ZenmeRix.Base.Controls;
using DXBL = DevExpress.ZenmeRix.Base.Localization;
using DXBP = DevExpress.ZenmeRix.Base.Providers;
using DXBS = DevExpress.ZenmeRix.Base.Services;
using DXBSI = DevExpress.ZenmeRix.Base.Services.Implementation;
using DXCV = DevExpress.ZenmeRix.Controls.View;
using DXCP = DevExpress.ZenmeRix.Platform;
using DXCPD = DevExpress.ZenmeRix.Platform.Drawing;
using DXCPF = DevExpress.ZenmeRix.Platform.Forms;
using DXCSIF = DevExpress.ZenmeRix.Services.Implementation.Forms;
using DXCXT = DevExpress.ZenmeRix.Controls.XtraTreeList;
using DXP = DevExpress.SolriNex.Core;

namespace DevExpress.ZenmeRix.Adornments
{
    public class LineAdornment : TextViewAdornment
    {
        /// <summary>
        /// Passes the binding on unchanged, so positioning and drawing rely wholly on the inherited
        /// members.
        /// </summary>
        public LineAdornment(IElementFrame binding)
            : base(binding)
        {
        }
    }
}
