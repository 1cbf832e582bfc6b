/*
 * Serves, as a named service, the images used for source-model elements and the Visual Studio
 * icon. Drawing and the image lists are delegated to SharedImages, whose static color or
 * monochrome mode applies to every caller. Images fetched by index are converted from
 * System.Drawing images into the platform Image type. They are cached per index in two
 * dictionaries, one for normal images and one for highlight images. The icon is chosen by the
 * running Visual Studio version and loaded lazily from an embedded resource.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.ComponentModel.Design;
using System.Drawing;
using VSLangProj;
using EnvDTE;
using EnvDTE80;
using VSLangProj80;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.XtraEditors;
using System.Windows.Forms;
using System.IO;
using DevExpress.XtraTreeList;
using DevExpress.SolriNex.Diagnostics.Messages;
using Image = DevExpress.ZenmeRix.Platform.Drawing.Image;

namespace DevExpress.SolriNex.Core
{
    public sealed class Resources : Service
    {
        Bitmap _VS2008Icon;
        Bitmap _VS2010Icon;
        /// <summary>
        /// Converted images are keyed by their index in the matching image list. A failed lookup is
        /// not stored, so it is retried on the next call.
        /// </summary>
        Dictionary<int, Image> _SourceModelImagesCache;
        Dictionary<int, Image> _SourceModelHighlightImagesCache;

        internal Resources()
        {
            _SourceModelImagesCache = new Dictionary<int, Image>();
            _SourceModelHighlightImagesCache = new Dictionary<int, Image>();
        }

        protected internal override string Name { get { return "Resources"; } }

        public static void UseColorImages()
        {
            SharedImages.UseColorImages();
        }


        public static void UseMonochromeImages()
        {
            SharedImages.UseMonochromeImages();
        }

        public void DrawSourceModelImage(Graphics graphics, int x, int y, int imageIndex)
        {
            // Passes an opacity of 1.
            DrawSourceModelImage(graphics, x, y, imageIndex, 1);
        }

        public void DrawSourceModelImage(Graphics graphics, int x, int y, int imageIndex, double opacity)
        {

            SharedImages.Draw(graphics, x, y, imageIndex, opacity);
        }

        public void HighlightSourceModelImage(Graphics graphics, int x, int y, int imageIndex)
        {
            HighlightSourceModelImage(graphics, x, y, imageIndex, 1);
        }

        public void HighlightSourceModelImage(Graphics graphics, int x, int y, int imageIndex, double opacity)
        {
            SharedImages.HighlightDraw(graphics, x, y, imageIndex, opacity);
        }

        public Image GetSourceModelImage(int index)
        {
            Image image = null;
            try
            {
                // The first call for, say, index 5 converts the list image and stores it; later
                // calls for index 5 return that same cached instance.
                if (_SourceModelImagesCache.TryGetValue(index, out image))
                    return image;

                // An index outside the list throws here; the exception is logged and null is
                // returned instead.
                System.Drawing.Image drawingImage = SourceModelImages.Images[index];

                image = Image.ConvertFrom(drawingImage);
                _SourceModelImagesCache.Add(index, image);
            }
            catch (Exception ex)
            {
                Log.SendException(ex);
            }
            return image;
        }

        public Image GetSourceModelHighlightImage(int index)
        {
            Image image = null;
            try
            {
                
                // Uses the same caching and error handling as GetSourceModelImage, over the
                // highlight list.
                if (_SourceModelHighlightImagesCache.TryGetValue(index, out image))
                    return image;

                System.Drawing.Image drawingImage = SourceModelHighlightImages.Images[index];

                image = Image.ConvertFrom(drawingImage);
                _SourceModelHighlightImagesCache.Add(index, image);
            }
            catch(Exception ex)
            {
                Log.SendException(ex);
            }
            return image;
        }

        public ImageList SourceModelImages
        {
            get { return SharedImages.List; }
        }

        public ImageList SourceModelHighlightImages
        {
            get { return SharedImages.HighlightList; }
        }

        public Bitmap VisualStudioIcon
        {
            get
            {
                // Versions before VS2010 get the bitmap icon, and all later ones get the PNG icon.
                if (SolriNex.VSSettings.VersionLessThan(VisualStudioVersion.VS2010))
                    return VisualStudio2008Icon;

                return VisualStudio2010Icon;
            }
        }

        public Bitmap VisualStudio2008Icon
        {
            get
            {
                if (_VS2008Icon == null)
                {
                    // The resource name is scoped by the namespace of Resources. If no such
                    // resource exists, the stream is null and the field stays null, so each later
                    // call repeats the lookup and returns null.
                    Stream iconStream = Assembly.GetExecutingAssembly().GetManifestResourceStream(typeof(Resources), "Resources.VisualStudioIcon16x16.bmp");
                    if (iconStream != null)
                        _VS2008Icon = new Bitmap(iconStream);
                }
                return _VS2008Icon;
            }
        }

        public Bitmap VisualStudio2010Icon
        {
            get
            {
                if (_VS2010Icon == null)
                {
                    Stream iconStream = Assembly.GetExecutingAssembly().GetManifestResourceStream(typeof(Resources), "Resources.VisualStudio2010Icon16x16.png");
                    if (iconStream != null)
                        _VS2010Icon = new Bitmap(iconStream);
                }
                return _VS2010Icon;
            }
        }
    }
}
