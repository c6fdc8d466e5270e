// Stand-in for the DevExpress PDF library (DevExpress.Pdf), a commercial product that can't be had here.
// It covers only what the print DLL (002_DllStampaModelloDev) uses: PdfDocumentProcessor (load, append,
// save, close, Document.Pages, CreateGraphics, Dispose), PdfGraphics (DrawString, AddToPageForeground, Dispose),
// PdfPage.CropBox and PdfRectangle. The work is handed on to PDFsharp, with the DejaVu fonts.
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using PdfSharp.Drawing;
using PdfSharp.Fonts;
using PdfSharp.Pdf.IO;
using Sharp = PdfSharp.Pdf;

namespace DevExpress.Pdf
{
    /// <summary>A rectangle in PDF points, as the file gives it.</summary>
    public class PdfRectangle
    {
        public PdfRectangle(double left, double bottom, double right, double top)
        {
            Left = left; Bottom = bottom; Right = right; Top = top;
        }
        public double Left { get; }
        public double Bottom { get; }
        public double Right { get; }
        public double Top { get; }
    }

    public class PdfPage
    {
        internal PdfPage(Sharp.PdfPage page)
        {
            Inner = page;
            var box = page.EffectiveCropBoxReadOnly; // the crop box, or the media box when there is none
            CropBox = new PdfRectangle(box.X1, box.Y1, box.X2, box.Y2);
        }
        internal Sharp.PdfPage Inner { get; }
        public PdfRectangle CropBox { get; }
    }

    public class PdfDocument
    {
        internal PdfDocument(Sharp.PdfDocument doc)
        {
            Inner = doc;
            foreach (var p in doc.Pages) Pages.Add(new PdfPage(p));
        }
        internal Sharp.PdfDocument Inner { get; }
        public IList<PdfPage> Pages { get; } = new List<PdfPage>();
    }

    public class PdfDocumentProcessor : System.IDisposable
    {
        /// <summary>The open document, or null.</summary>
        public PdfDocument Document { get; private set; }

        public void LoadDocument(string fileName)
        {
            CloseDocument();
            Document = new PdfDocument(Open(fileName, PdfDocumentOpenMode.Modify));
        }

        public PdfGraphics CreateGraphics() => new PdfGraphics();

        public void SaveDocument(string fileName) => Document.Inner.Save(LocalPath(fileName));

        public void CloseDocument()
        {
            Document?.Inner.Dispose();
            Document = null;
        }

        public void Dispose() => CloseDocument();

        /// <summary>Adds the file's pages at the end; starts a new empty document when none is open.</summary>
        public void AppendDocument(string fileName)
        {
            if (Document == null) Document = new PdfDocument(new Sharp.PdfDocument());
            using (var src = Open(fileName, PdfDocumentOpenMode.Import))
                foreach (var p in src.Pages)
                    Document.Pages.Add(new PdfPage(Document.Inner.AddPage(p)));
        }

        // Reads the whole file first, so that no file stays open.
        static Sharp.PdfDocument Open(string fileName, PdfDocumentOpenMode mode) =>
            PdfReader.Open(new MemoryStream(File.ReadAllBytes(LocalPath(fileName))), mode);

        // The callers build paths with backslashes.
        internal static string LocalPath(string path) =>
            Path.DirectorySeparatorChar == '\\' ? path : path.Replace('\\', Path.DirectorySeparatorChar);
    }

    /// <summary>Collects text; AddToPageForeground puts it onto a page.</summary>
    public class PdfGraphics : System.IDisposable
    {
        static PdfGraphics()
        {
            if (GlobalFontSettings.FontResolver == null) GlobalFontSettings.FontResolver = new DejaVuFontResolver();
        }

        struct Text
        {
            public string Value, Family;
            public double Size;
            public XFontStyleEx Style;
            public Color Color;
            public PointF Point;
        }

        readonly List<Text> texts = new List<Text>();

        internal PdfGraphics() { }

        public void Dispose() => texts.Clear();

        /// <summary>point: in 1/dpi inch from the page's top-left corner; the text's top-left corner goes there.</summary>
        public void DrawString(string text, Font font, Brush brush, PointF point)
        {
            if (string.IsNullOrEmpty(text)) return;
            var style = XFontStyleEx.Regular;
            if (font.Bold) style |= XFontStyleEx.Bold;
            if (font.Italic) style |= XFontStyleEx.Italic;
            texts.Add(new Text
            {
                Value = text,
                // Under Mono, Font.Name may be the substituted family.
                Family = string.IsNullOrEmpty(font.OriginalFontName) ? font.Name : font.OriginalFontName,
                Size = font.SizeInPoints,
                Style = style,
                Color = (brush as SolidBrush)?.Color ?? Color.Black,
                Point = point,
            });
        }

        public void AddToPageForeground(PdfPage page, float dpiX = 96, float dpiY = 96)
        {
            if (texts.Count == 0) return; // a page with nothing to add stays as it is
            using (var g = XGraphics.FromPdfPage(page.Inner, XGraphicsPdfPageOptions.Append))
                foreach (var t in texts)
                    g.DrawString(t.Value, new XFont(t.Family, t.Size, t.Style),
                        new XSolidBrush(XColor.FromArgb(t.Color.A, t.Color.R, t.Color.G, t.Color.B)),
                        t.Point.X * 72.0 / dpiX, t.Point.Y * 72.0 / dpiY, XStringFormats.TopLeft);
        }
    }

    /// <summary>Maps every family to Debian's DejaVu fonts: mono-spaced ones to DejaVu Sans Mono, others to DejaVu Sans.</summary>
    sealed class DejaVuFontResolver : IFontResolver
    {
        public FontResolverInfo ResolveTypeface(string familyName, bool bold, bool italic)
        {
            var f = familyName.ToLowerInvariant();
            bool mono = f.Contains("console") || f.Contains("courier") || f.Contains("mono");
            return new FontResolverInfo((mono ? "DejaVuSansMono" : "DejaVuSans") + (bold ? "-Bold" : ""));
        }

        public byte[] GetFont(string faceName) =>
            File.ReadAllBytes("/usr/share/fonts/truetype/dejavu/" + faceName + ".ttf");
    }
}
