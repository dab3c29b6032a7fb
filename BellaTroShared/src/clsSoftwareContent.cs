namespace BellaTroShared
{
    using System;
    using System.Drawing;
    using System.IO;
    using System.Xml.Serialization;

    /// <summary>A text of a software in a language (empty language: every language).</summary>
    [Serializable]
    public class clsText
    {
        public string Id { get; set; }
        public string Language { get; set; }
        public string Text { get; set; }
    }

    /// <summary>A picture of a software in a language; in the XML as its PNG bytes.</summary>
    [Serializable]
    public class clsImage
    {
        public string IdLogo { get; set; }
        public string Language { get; set; }

        [XmlIgnore]
        public Bitmap Logo { get; set; }

        [XmlElement("Logo")]
        public byte[] LogoData
        {
            get
            {
                if (Logo == null)
                    return null;
                using (MemoryStream stream = new MemoryStream())
                {
                    Logo.Save(stream, System.Drawing.Imaging.ImageFormat.Png);
                    return stream.ToArray();
                }
            }
            set { Logo = value == null ? null : new Bitmap(new MemoryStream(value)); }
        }
    }

    /// <summary>A colour of a software; in the XML as its HTML form.</summary>
    [Serializable]
    public class clsColor
    {
        public string Id { get; set; }

        [XmlIgnore]
        public Color PropertyColor { get; set; }

        [XmlElement("PropertyColor")]
        public string PropertyColorHtml
        {
            get { return ColorTranslator.ToHtml(PropertyColor); }
            set { PropertyColor = ColorTranslator.FromHtml(value); }
        }
    }
}
