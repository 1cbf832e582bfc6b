// Stand-in for the vendor platform's common base types under the plug-in core (001): the
// disposable base, the platform exception and the color text of the settings files.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.Serialization;

namespace DevExpress.SolriNex.Common
{
    /// <summary>
    /// The dispose pattern: Dispose calls Dispose(true) once; IsDisposing is true while it runs.
    /// </summary>
    public abstract class DisposableObject : IDisposable
    {
        private bool _IsDisposed;
        private bool _IsDisposing;

        protected virtual void Dispose(bool disposing)
        {
        }

        public void Dispose()
        {
            if (_IsDisposed || _IsDisposing)
                return;
            _IsDisposing = true;
            try
            {
                Dispose(true);
            }
            finally
            {
                _IsDisposing = false;
            }
            _IsDisposed = true;
            GC.SuppressFinalize(this);
        }

        public bool IsDisposed
        {
            get { return _IsDisposed; }
        }

        public bool IsDisposing
        {
            get { return _IsDisposing; }
        }
    }

    [Serializable]
    public class ZenmeRixException : Exception
    {
        public ZenmeRixException() : base() { }
        public ZenmeRixException(string message) : base(message) { }
        public ZenmeRixException(string message, Exception innerException) : base(message, innerException) { }
        public ZenmeRixException(string format, object[] args) : base(string.Format(format, args)) { }
        protected ZenmeRixException(SerializationInfo info, StreamingContext context) : base(info, context) { }
    }
}

namespace DevExpress.SolriNex.Drawing
{
    public static class GraphicUtilities
    {
        /// <summary>
        /// The color's name when it has one, else its components, as System.Drawing's converter
        /// writes and reads them.
        /// </summary>
        public static string ColorToString(Color color)
        {
            return TypeDescriptor.GetConverter(typeof(Color)).ConvertToString(color);
        }

        public delegate void ColorFilterHandler(Color oldColor, out Color newColor);

        /// <summary>Every pixel of the bitmap replaced, in place, by the colour the filter gives for it.</summary>
        public static void FilterColors(Bitmap image, ColorFilterHandler filter)
        {
            for (int y = 0; y < image.Height; y++)
                for (int x = 0; x < image.Width; x++)
                {
                    Color newColor;
                    filter(image.GetPixel(x, y), out newColor);
                    image.SetPixel(x, y, newColor);
                }
        }
    }
}
