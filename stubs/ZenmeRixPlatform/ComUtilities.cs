// Stand-in for the vendor platform's COM helpers (DevExpress.ZenmeRix.Win32): whether a COM object
// answers an interface, and its connection point for an event interface, advised and unadvised
// through one object that keeps the cookie.
using System;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;

namespace DevExpress.ZenmeRix.Win32
{
    public interface IComConnectionPoint
    {
        void Advise(object sink);
        void Unadvise();
    }

    public static class ComUtilities
    {
        sealed class ComConnectionPoint : IComConnectionPoint
        {
            readonly IConnectionPoint _Point;
            int _Cookie;
            bool _Advised;

            public ComConnectionPoint(IConnectionPoint point)
            {
                _Point = point;
            }

            public void Advise(object sink)
            {
                if (_Advised)
                    return;
                _Point.Advise(sink, out _Cookie);
                _Advised = true;
            }

            public void Unadvise()
            {
                if (!_Advised)
                    return;
                _Advised = false;
                _Point.Unadvise(_Cookie);
            }
        }

        static IConnectionPoint FindConnectionPoint(object source, Type eventsInterface)
        {
            IConnectionPointContainer container = source as IConnectionPointContainer;
            if (container == null)
                return null;
            Guid iid = eventsInterface.GUID;
            IConnectionPoint point;
            try
            {
                container.FindConnectionPoint(ref iid, out point);
            }
            catch (COMException)
            {
                return null;
            }
            return point;
        }

        /// <summary>The source's connection point for the events interface, null when it has none.</summary>
        public static IComConnectionPoint GetConnectionPoint(object source, Type eventsInterface)
        {
            IConnectionPoint point = FindConnectionPoint(source, eventsInterface);
            return point == null ? null : new ComConnectionPoint(point);
        }

        public static IComConnectionPoint GetConnectionPoint<TEvents>(object source)
        {
            return GetConnectionPoint(source, typeof(TEvents));
        }

        public static bool SupportsConnectionPoint<TEvents>(object source)
        {
            return FindConnectionPoint(source, typeof(TEvents)) != null;
        }

        public static bool HasInterface<T>(object source)
        {
            return source is T;
        }

        /// <summary>Whether the COM object behind the pointer answers the interface.</summary>
        public static bool HasInterface(IntPtr comPtr, Type interfaceType)
        {
            if (comPtr == IntPtr.Zero)
                return false;
            Guid iid = interfaceType.GUID;
            IntPtr result;
            if (Marshal.QueryInterface(comPtr, ref iid, out result) != 0 || result == IntPtr.Zero)
                return false;
            Marshal.Release(result);
            return true;
        }
    }
}
