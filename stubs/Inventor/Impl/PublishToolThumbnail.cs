// Stands in for the CAD host's document thumbnails (Autodesk Inventor): Document.Thumbnail and the
// summary property set's "Thumbnail" property (PropId 17). The host stores a picture of the model
// in the file; the stand-in draws a small bitmap from the document each time it is saved: the
// flat-pattern outline with its holes and bend lines for a sheet-metal part, else the document's
// name. The picture is a bitmap picture (no WMF); it is not written back to the file.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Linq;
using System.Xml.Linq;

namespace Inventor.StandIn
{
    public partial class DocumentImpl
    {
        public stdole.IPictureDisp Thumbnail => new PictureDispImpl(this);
    }

    /// <summary>The document's picture, drawn when it is saved.</summary>
    public partial class PictureDispImpl : stdole.IPictureDisp, Inventor.IPictureDisp
    {
        public const int Size = 256;
        private readonly DocumentImpl _doc;
        public PictureDispImpl(DocumentImpl doc) { _doc = doc; }

        public int Handle => throw new NotSupportedException("The stand-in picture has no GDI handle; use SaveAsFile.");

        public void SaveAsFile(string FullFileName)
        {
            using (var bmp = Draw()) bmp.Save(DocumentReader.NormalizePath(FullFileName), ImageFormat.Bmp);
        }

        /// <summary>White square; the flat pattern scaled to fit (y up), or the name centred.</summary>
        public Bitmap Draw()
        {
            var bmp = new Bitmap(Size, Size);
            using (var g = Graphics.FromImage(bmp))
            {
                g.Clear(System.Drawing.Color.White);
                g.SmoothingMode = SmoothingMode.AntiAlias;
                var flat = ((_doc as PartDocumentImpl)?.Definition as SheetMetalComponentDefinitionImpl)?.FlatPatternImpl;
                if (flat != null && flat.Outline.Count > 2 && flat.Length > 0 && flat.Width > 0)
                {
                    const float margin = 16;
                    float scale = (float)Math.Min((Size - 2 * margin) / flat.Length, (Size - 2 * margin) / flat.Width);
                    float ox = (float)(Size - flat.Length * scale) / 2, oy = (float)(Size - flat.Width * scale) / 2;
                    PointF P(double x, double y) => new PointF(ox + (float)(x - flat.MinX) * scale, Size - oy - (float)(y - flat.MinY) * scale);
                    using (var pen = new Pen(System.Drawing.Color.Black, 2))
                    {
                        g.DrawPolygon(pen, flat.Outline.Select(p => P(p.X, p.Y)).ToArray());
                        foreach (var h in flat.Holes)
                        {
                            var c = P(h.X, h.Y);
                            float r = (float)h.Diameter * scale / 2;
                            g.DrawEllipse(pen, c.X - r, c.Y - r, 2 * r, 2 * r);
                        }
                    }
                    using (var dash = new Pen(System.Drawing.Color.Blue, 1) { DashStyle = DashStyle.Dash })
                        foreach (var b in flat.BendLines) g.DrawLine(dash, P(b.X1, b.Y1), P(b.X2, b.Y2));
                }
                else
                {
                    using (var font = new Font(FontFamily.GenericSansSerif, 16))
                    using (var format = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center })
                        g.DrawString(_doc.DisplayName, font, Brushes.Black, new RectangleF(0, 0, Size, Size), format);
                }
            }
            return bmp;
        }
    }

    public static class ThumbnailXml
    {
        private const string SummaryId = "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}";

        /// <summary>The summary set's "Thumbnail" (PropId 17): the document's picture.</summary>
        [XmlReadHook]
        public static void AddThumbnailProperty(DocumentImpl doc, XElement root)
        {
            var set = doc.PropertySetsImpl.Find(SummaryId);
            if (set == null || set.List.Any(p => p.PropId == 17)) return;
            set.List.Add(new PropertyImpl(set, "Thumbnail", 17, new PictureDispImpl(doc)));
        }

        /// <summary>The picture is drawn from the document, not stored.</summary>
        [XmlWriteHook]
        public static void DropThumbnailProperty(DocumentImpl doc, XElement root)
        {
            root.Elements("PropertySet").Where(s => (string)s.Attribute("id") == SummaryId)
                .Elements("Property").Where(p => (string)p.Attribute("id") == "17").Remove();
        }
    }
}
