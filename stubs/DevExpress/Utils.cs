// Stand-in for DevExpress.Utils: appearance settings and the image collection of the DevExpress WinForms controls.
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace DevExpress.Utils
{
    public enum HorzAlignment { Default, Near, Center, Far }
    public enum VertAlignment { Default, Top, Center, Bottom }
    public enum Trimming { Default, Character }

    public class AppearanceOptions
    {
        public bool UseFont { get; set; }
        public bool UseBackColor { get; set; }
        public bool UseForeColor { get; set; }
        public bool UseBorderColor { get; set; }
        public bool UseImage { get; set; }
        public bool UseTextOptions { get; set; }
    }

    public class TextOptions
    {
        public HorzAlignment HAlignment { get; set; }
        public VertAlignment VAlignment { get; set; }
        public Trimming Trimming { get; set; }
        public WordWrap WordWrap { get; set; }
    }

    /// <summary>Colours and font of a control; when it belongs to a control, they are set on it.</summary>
    public class AppearanceObject
    {
        readonly Control owner;
        Color backColor, foreColor;
        Font font;

        public AppearanceObject() { }
        public AppearanceObject(Control owner) { this.owner = owner; }

        public AppearanceOptions Options { get; } = new AppearanceOptions();
        public TextOptions TextOptions { get; } = new TextOptions();
        public Color ForeColor2 { get; set; }
        public Color BackColor2 { get; set; }
        public Color BorderColor { get; set; }
        public Image Image { get; set; }

        /// <summary>The font controls take when none is set.</summary>
        public static Font DefaultFont { get; set; } = Control.DefaultFont;

        /// <summary>Back to no settings of its own; the owner takes its parent's colours and font again.</summary>
        public void Reset()
        {
            backColor = foreColor = BackColor2 = ForeColor2 = BorderColor = Color.Empty;
            font = null;
            Image = null;
            Options.UseBackColor = Options.UseForeColor = Options.UseFont = Options.UseBorderColor = Options.UseImage = Options.UseTextOptions = false;
            if (owner != null) { owner.ResetBackColor(); owner.ResetForeColor(); owner.ResetFont(); }
        }

        public Color BackColor
        {
            get { return backColor; }
            set
            {
                backColor = value; Options.UseBackColor = true;
                // A WinForms control that can't show a see-through back colour (most can't) keeps its own.
                if (owner != null) try { owner.BackColor = value; } catch (System.ArgumentException) { }
            }
        }

        /// <summary>Where the image stands in the owner (a label or button shows it there).</summary>
        public ContentAlignment ImageAlign
        {
            get { return imageAlign; }
            set
            {
                imageAlign = value;
                if (owner is Label) ((Label)owner).ImageAlign = value;
                else if (owner is ButtonBase) ((ButtonBase)owner).ImageAlign = value;
            }
        }
        ContentAlignment imageAlign = ContentAlignment.MiddleCenter;

        public Color ForeColor
        {
            get { return foreColor; }
            set { foreColor = value; Options.UseForeColor = true; if (owner != null) owner.ForeColor = value; }
        }

        public Font Font
        {
            get { return font; }
            set { font = value; Options.UseFont = true; if (owner != null) owner.Font = value; }
        }
    }

    /// <summary>The images of an ImageCollection as a form's resources store them: here a picture
    /// strip of square images side by side, each as tall as the strip.</summary>
    public class ImageCollectionStreamer
    {
        public ImageCollectionStreamer(Stream stream)
        {
            using (var strip = new Bitmap(stream))
            {
                for (int x = 0; x + strip.Height <= strip.Width; x += strip.Height)
                    Images.Add(strip.Clone(new Rectangle(x, 0, strip.Height, strip.Height), strip.PixelFormat));
            }
        }

        public List<Image> Images { get; } = new List<Image>();
    }

    public class ImageCollection : Component, ISupportInitialize
    {
        readonly ImageList list = new ImageList { ColorDepth = ColorDepth.Depth32Bit };
        ImageCollectionStreamer stream;

        public ImageCollection() { }
        public ImageCollection(IContainer container) { container?.Add(this); }

        public Size ImageSize
        {
            get { return list.ImageSize; }
            set { list.ImageSize = value; }
        }

        public ImageCollectionStreamer ImageStream
        {
            get { return stream; }
            set
            {
                stream = value;
                list.Images.Clear();
                if (value != null) list.Images.AddRange(value.Images.ToArray());
            }
        }

        public ImageList.ImageCollection Images => list.Images;
        internal ImageList List => list;

        public void BeginInit() { }
        public void EndInit() { }

        protected override void Dispose(bool disposing)
        {
            if (disposing) list.Dispose();
            base.Dispose(disposing);
        }
    }
}
