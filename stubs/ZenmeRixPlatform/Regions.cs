// Stand-in for the vendor platform's GDI region and mouse-tracking wrappers under the plug-in core
// (001) (DevExpress.SolriNex.Win32): a region handle, the region calls the paint-clip arguments
// make, and the mouse-tracking request of the description hint. There is no GDI here: a region
// handle names a System.Drawing.Region kept by this class, and Windows Forms already sends every
// control its MouseLeave and MouseHover, so a tracking request has nothing left to ask for.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Runtime.InteropServices;

namespace DevExpress.SolriNex.Win32
{
    /// <summary>
    /// A region handle; Empty names no region.
    /// </summary>
    public struct HRGN
    {
        private static readonly Dictionary<IntPtr, Region> _Regions = new Dictionary<IntPtr, Region>();
        private static int _LastHandle;
        private readonly IntPtr _Handle;

        public HRGN(IntPtr handle)
        {
            _Handle = handle;
        }

        public static readonly HRGN Empty = new HRGN(IntPtr.Zero);

        internal static HRGN Create(Region region)
        {
            lock (_Regions)
            {
                HRGN result = new HRGN(new IntPtr(++_LastHandle));
                _Regions.Add(result._Handle, region);
                return result;
            }
        }

        /// <summary>
        /// A new region that holds no point.
        /// </summary>
        public static HRGN CreateEmpty()
        {
            Region region = new Region();
            region.MakeEmpty();
            return Create(region);
        }

        /// <summary>
        /// The region the handle names; null for Empty or a deleted handle.
        /// </summary>
        public Region Region
        {
            get
            {
                lock (_Regions)
                {
                    Region region;
                    _Regions.TryGetValue(_Handle, out region);
                    return region;
                }
            }
        }

        internal static bool Delete(HRGN hrgn)
        {
            lock (_Regions)
            {
                Region region;
                if (!_Regions.TryGetValue(hrgn._Handle, out region))
                    return false;
                _Regions.Remove(hrgn._Handle);
                region.Dispose();
                return true;
            }
        }

        public IntPtr Handle { get { return _Handle; } }
        public static bool operator ==(HRGN a, HRGN b) { return a._Handle == b._Handle; }
        public static bool operator !=(HRGN a, HRGN b) { return a._Handle != b._Handle; }
        public override bool Equals(object obj) { return obj is HRGN && ((HRGN)obj)._Handle == _Handle; }
        public override int GetHashCode() { return _Handle.GetHashCode(); }
    }

    /// <summary>
    /// How CombineRgn joins its two source regions (the Win32 values).
    /// </summary>
    public enum RegionCombineMode
    {
        RGN_AND = 1,
        RGN_OR = 2,
        RGN_XOR = 3,
        RGN_DIFF = 4,
        RGN_COPY = 5
    }

    /// <summary>
    /// A request to be told when the mouse leaves or hovers over a window.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct TRACKMOUSEEVENT
    {
        public const int TME_HOVER = 0x00000001;
        public const int TME_LEAVE = 0x00000002;
        public const int HOVER_DEFAULT = unchecked((int)0xFFFFFFFF);

        public int Size;
        public int Flags;
        public IntPtr Window;
        public int HoverTime;

        /// <summary>
        /// Asks for both the leave and the hover notice, after the system's hover time.
        /// </summary>
        public void Initialize()
        {
            Size = Marshal.SizeOf(typeof(TRACKMOUSEEVENT));
            Flags = TME_HOVER | TME_LEAVE;
            HoverTime = HOVER_DEFAULT;
        }
    }

    public static partial class NativeMethods
    {
        public static HRGN CreateRectRgn(Rectangle rect)
        {
            return HRGN.Create(new Region(rect));
        }

        /// <summary>
        /// Puts into the destination the join of the two sources; the destination may be one of
        /// them. Returns false when a region is missing.
        /// </summary>
        public static bool CombineRgn(HRGN destination, HRGN source1, HRGN source2, RegionCombineMode mode)
        {
            Region dest = destination.Region;
            Region first = source1.Region;
            Region second = source2.Region;
            if (dest == null || first == null || (second == null && mode != RegionCombineMode.RGN_COPY))
                return false;
            Region result = first.Clone();
            switch (mode)
            {
                case RegionCombineMode.RGN_AND: result.Intersect(second); break;
                case RegionCombineMode.RGN_OR: result.Union(second); break;
                case RegionCombineMode.RGN_XOR: result.Xor(second); break;
                case RegionCombineMode.RGN_DIFF: result.Exclude(second); break;
            }
            dest.MakeEmpty();
            dest.Union(result);
            result.Dispose();
            return true;
        }

        /// <summary>
        /// Frees a region handle; false for Empty or one already freed.
        /// </summary>
        public static bool DeleteObject(HRGN hrgn)
        {
            return HRGN.Delete(hrgn);
        }

        /// <summary>
        /// Windows Forms raises MouseLeave and MouseHover on every control by itself, so the request
        /// is always granted and nothing more is set up.
        /// </summary>
        public static bool TrackMouseEvent(ref TRACKMOUSEEVENT eventTrack)
        {
            return eventTrack.Window != IntPtr.Zero;
        }
    }
}
