// Stand-in for DevExpress.Utils (commercial, not served): appearances, alignments, SVG images kept as
// documents and rendered blank, and a transition manager with no animation.
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using System.Xml;

namespace DevExpress.Utils
{
    public enum DefaultBoolean { True, False, Default }
    public enum HorzAlignment { Default, Near, Center, Far }
    public enum VertAlignment { Default, Top, Center, Bottom }
    public enum WordWrap { Default, Wrap, NoWrap }
    public enum GroupStyle { Default, Title, Light, Card, Inherited }

    public class AppearanceOptions
    {
        public bool UseFont { get; set; }
        public bool UseForeColor { get; set; }
        public bool UseBackColor { get; set; }
        public bool UseBorderColor { get; set; }
        public bool UseTextOptions { get; set; }
        public bool UseImage { get; set; }
    }

    public class TextOptions
    {
        public HorzAlignment HAlignment { get; set; }
        public VertAlignment VAlignment { get; set; }
        public WordWrap WordWrap { get; set; }
    }

    /// <summary>How a control draws: read by the stand-in controls when they paint.</summary>
    public class AppearanceObject
    {
        public event EventHandler Changed;
        Font font; Color foreColor, backColor; Image image;
        public Font Font { get { return font; } set { font = value; Changed?.Invoke(this, EventArgs.Empty); } }
        public Color ForeColor { get { return foreColor; } set { foreColor = value; Changed?.Invoke(this, EventArgs.Empty); } }
        public Color BackColor { get { return backColor; } set { backColor = value; Changed?.Invoke(this, EventArgs.Empty); } }
        public Color BorderColor { get; set; }
        public Image Image { get { return image; } set { image = value; Changed?.Invoke(this, EventArgs.Empty); } }
        public AppearanceOptions Options { get; } = new AppearanceOptions();
        public TextOptions TextOptions { get; } = new TextOptions();

        public static StringFormat Format(TextOptions options, StringAlignment defaultH)
        {
            StringFormat format = new StringFormat();
            format.Alignment = options.HAlignment == HorzAlignment.Near ? StringAlignment.Near : options.HAlignment == HorzAlignment.Far ? StringAlignment.Far : options.HAlignment == HorzAlignment.Center ? StringAlignment.Center : defaultH;
            format.LineAlignment = options.VAlignment == VertAlignment.Top ? StringAlignment.Near : options.VAlignment == VertAlignment.Bottom ? StringAlignment.Far : StringAlignment.Center;
            return format;
        }
    }

    public class ToolTipController : Component
    {
        public ToolTipController() { }
        public ToolTipController(IContainer container) { container.Add(this); }
    }

    /// <summary>A list of named SVG images; the designers' built-in "image://" pictures are blank placeholders.</summary>
    public class SvgImageCollection : Component, ISupportInitialize
    {
        readonly System.Collections.Generic.List<Svg.SvgImage> images = new System.Collections.Generic.List<Svg.SvgImage>();
        public SvgImageCollection() { }
        public SvgImageCollection(IContainer container) { container.Add(this); }
        public Size ImageSize { get; set; } = new Size(16, 16);
        public Svg.SvgImage this[int index] { get { return images[index]; } }
        public void Add(string name, string uri) { images.Add(Svg.SvgImage.Blank(ImageSize)); }
        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace DevExpress.Utils.Svg
{
    /// <summary>An SVG document with its size; no SVG renderer is written.</summary>
    public class SvgImage
    {
        public XmlDocument Document { get; private set; }
        public double Width { get; private set; }
        public double Height { get; private set; }

        internal static SvgImage Blank(Size size)
        {
            return new SvgImage { Width = size.Width, Height = size.Height };
        }

        public static SvgImage FromStream(Stream stream)
        {
            XmlDocument document = new XmlDocument { XmlResolver = null };
            document.Load(stream);
            SvgImage image = new SvgImage { Document = document, Width = 32, Height = 32 };
            XmlElement root = document.DocumentElement;
            string[] viewBox = root.GetAttribute("viewBox").Split(new[] { ' ', ',' }, StringSplitOptions.RemoveEmptyEntries);
            double value;
            if (double.TryParse(root.GetAttribute("width").Replace("px", ""), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out value)) image.Width = value;
            else if (viewBox.Length == 4) image.Width = double.Parse(viewBox[2], System.Globalization.CultureInfo.InvariantCulture);
            if (double.TryParse(root.GetAttribute("height").Replace("px", ""), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out value)) image.Height = value;
            else if (viewBox.Length == 4) image.Height = double.Parse(viewBox[3], System.Globalization.CultureInfo.InvariantCulture);
            return image;
        }

        public static SvgImage FromFile(string path)
        {
            using (FileStream stream = File.OpenRead(path))
                return FromStream(stream);
        }
    }

    public class SvgBitmap
    {
        readonly SvgImage image;
        public SvgBitmap(SvgImage image) { this.image = image; }

        /// <summary>A blank (transparent) bitmap of the image's size times the scale.</summary>
        public Image Render(object palette, double scale)
        {
            return new Bitmap(Math.Max(1, (int)(image.Width * scale)), Math.Max(1, (int)(image.Height * scale)));
        }
    }
}

namespace DevExpress.Utils.Animation
{
    /// <summary>Starts and ends a transition with no animation.</summary>
    public class TransitionManager
    {
        public void StartTransition(Control control) { }
        public void EndTransition() { }
    }
}

namespace DevExpress.Utils.Controls
{
    public interface IXtraResizableControl
    {
        event EventHandler Changed;
        bool IsCaptionVisible { get; }
        Size MinSize { get; }
        Size MaxSize { get; }
    }
}

namespace DevExpress.LookAndFeel
{
    public enum LookAndFeelStyle { Flat, UltraFlat, Style3D, Office2003, WindowsXP, Skin }

    public class UserLookAndFeel
    {
        public LookAndFeelStyle Style { get; set; }
        public bool UseDefaultLookAndFeel { get; set; } = true;
        public string SkinName { get; set; }
    }
}
