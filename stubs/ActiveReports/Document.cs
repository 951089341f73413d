// Stand-in for ActiveReports: the document model (namespace DataDynamics.ActiveReports.Document).
// A Page records what is drawn on it (text, lines, rectangles, ellipses, images) in inches from
// the page's top-left corner, and replays it onto any Graphics (viewer, printer, exports).
// Members: Document (Pages, Printer), Pages, Page (Font, PenWidth, PenStyle, BackColor, ForeColor,
// TextAlignment, VerticalTextAlignment, Margins, Orientation, Width, Height, Draw*, FillRect,
// MeasureText, MeasureParagraphHeight, Draw(Graphics, RectangleF)), Margins, PageOrientation, PenStyles.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Printing;

namespace DataDynamics.ActiveReports.Document
{
    public enum PageOrientation { Portrait = 0, Landscape = 1 }

    // Numbers as the project's own ReportLineStyle keeps them (0 draws no line).
    public enum PenStyles { Transparent = 0, None = 0, Solid = 1, Dash = 2, Dot = 3, DashDot = 4, DashDotDot = 5 }

    public class Margins
    {
        public float Left { get; set; } = 1f;
        public float Right { get; set; } = 1f;
        public float Top { get; set; } = 1f;
        public float Bottom { get; set; } = 1f;
    }

    /// <summary>The printer a document goes to: a thin face over System.Drawing.Printing.</summary>
    public class Printer
    {
        private readonly PrinterSettings m_objSettings = new PrinterSettings();

        public string PrinterName
        {
            get { return m_objSettings.IsValid ? m_objSettings.PrinterName : ""; }
            set { m_objSettings.PrinterName = value ?? ""; }
        }

        public PrinterSettings.PaperSizeCollection PaperSizes
        {
            get
            {
                if (m_objSettings.IsValid)
                {
                    try { return m_objSettings.PaperSizes; } catch (Exception) { }
                }
                return new PrinterSettings.PaperSizeCollection(new PaperSize[0]);
            }
        }

        public PaperSize PaperSize
        {
            get { return m_objSettings.DefaultPageSettings.PaperSize; }
            set { m_objSettings.DefaultPageSettings.PaperSize = value; }
        }

        internal PrinterSettings Settings { get { return m_objSettings; } }
    }

    public class Document : IDisposable
    {
        private readonly Pages m_objPages;
        private readonly Printer m_objPrinter = new Printer();

        public Document() { m_objPages = new Pages(this); }

        public Pages Pages { get { return m_objPages; } }
        public Printer Printer { get { return m_objPrinter; } }

        /// <summary>Raised whenever pages are added or removed (the viewer repaints).</summary>
        internal event EventHandler PagesChanged;
        internal void OnPagesChanged() { if (PagesChanged != null) PagesChanged(this, EventArgs.Empty); }

        /// <summary>Prints every page through System.Drawing.Printing.</summary>
        internal void Print(bool bShowDialog)
        {
            if (m_objPages.Count == 0) return;
            using (PrintDocument objPrint = new PrintDocument())
            {
                objPrint.PrinterSettings = m_objPrinter.Settings;
                if (bShowDialog)
                {
                    using (System.Windows.Forms.PrintDialog dlg = new System.Windows.Forms.PrintDialog())
                    {
                        dlg.Document = objPrint;
                        if (dlg.ShowDialog() != System.Windows.Forms.DialogResult.OK) return;
                    }
                }
                int nPage = 0;
                // Mono takes the paper once per document and turns only the first landscape page: the
                // paper is the first page's size, wide or tall.
                objPrint.DefaultPageSettings.PaperSize = new PaperSize("Custom", (int)Math.Round(m_objPages[0].Width * 100), (int)Math.Round(m_objPages[0].Height * 100));
                objPrint.PrintPage += (s, e) =>
                {
                    Page pg = m_objPages[nPage];
                    // Mono's printer graphics drops text laid out in a rectangle: each page goes as a picture.
                    e.Graphics.PageUnit = GraphicsUnit.Pixel;
                    using (Bitmap bmp = pg.ToBitmap(200f))
                        e.Graphics.DrawImage(bmp, 0, 0, pg.Width * e.Graphics.DpiX, pg.Height * e.Graphics.DpiY);
                    nPage++;
                    e.HasMorePages = nPage < m_objPages.Count;
                };
                objPrint.Print();
            }
        }

        public void Dispose() { m_objPages.Clear(); }
    }

    public class Pages : IEnumerable
    {
        private readonly List<Page> m_objList = new List<Page>();
        private readonly Document m_objOwner;

        internal Pages(Document objOwner) { m_objOwner = objOwner; }

        public int Count { get { return m_objList.Count; } }
        public Page this[int nIndex] { get { return m_objList[nIndex]; } }

        public void Add(Page objPage) { m_objList.Add(objPage); m_objOwner.OnPagesChanged(); }
        public void RemoveAt(int nIndex) { m_objList.RemoveAt(nIndex); m_objOwner.OnPagesChanged(); }
        internal void Clear() { m_objList.Clear(); m_objOwner.OnPagesChanged(); }

        public IEnumerator GetEnumerator() { return m_objList.GetEnumerator(); }
    }

    /// <summary>One recorded drawing operation, in inches on the page.</summary>
    internal sealed class PageItem
    {
        internal enum Kinds { Text, Line, Rect, Ellipse, Image }
        internal Kinds Kind;
        internal RectangleF Bounds;             // Line: X/Y = start, Width/Height = end point
        internal string Text;
        internal Font Font;
        internal Color ForeColor, BackColor;
        internal float PenWidth;
        internal PenStyles PenStyle;
        internal TextAlignment Align;
        internal VerticalTextAlignment VAlign;
        internal bool WordWrap = true;
        internal Image Image;
        internal bool PageTotal;                // text is replaced by the page count once the run ends

        internal PageItem Offset(float dx, float dy)
        {
            PageItem o = (PageItem)MemberwiseClone();
            o.Bounds.X += dx; o.Bounds.Y += dy;
            if (Kind == Kinds.Line) { o.Bounds.Width += dx; o.Bounds.Height += dy; }
            return o;
        }
    }

    public class Page
    {
        private static readonly Graphics s_objMeasure = Graphics.FromImage(new Bitmap(1, 1));
        internal readonly List<PageItem> Items = new List<PageItem>();

        public Font Font = new Font("Arial", 10f);
        public float PenWidth { get; set; } = 1f;
        public PenStyles PenStyle { get; set; } = PenStyles.Solid;
        public Color BackColor { get; set; } = Color.Transparent;
        public Color ForeColor { get; set; } = Color.Black;
        public TextAlignment TextAlignment { get; set; } = TextAlignment.Left;
        public VerticalTextAlignment VerticalTextAlignment { get; set; } = VerticalTextAlignment.Top;
        public Margins Margins { get; set; } = new Margins();
        public PageOrientation Orientation { get; set; } = PageOrientation.Portrait;
        public float Width { get; set; } = 8.5f;
        public float Height { get; set; } = 11f;

        #region Drawing
        private PageItem NewItem(PageItem.Kinds nKind, float x, float y, float w, float h)
        {
            PageItem o = new PageItem();
            o.Kind = nKind; o.Bounds = new RectangleF(x, y, w, h);
            o.ForeColor = ForeColor; o.BackColor = BackColor; o.PenWidth = PenWidth; o.PenStyle = PenStyle;
            o.Font = Font; o.Align = TextAlignment; o.VAlign = VerticalTextAlignment;
            Items.Add(o);
            return o;
        }

        public void DrawText(string szText, float x, float y, float w, float h)
        {
            NewItem(PageItem.Kinds.Text, x, y, w, h).Text = szText ?? "";
        }

        public void DrawText(string[] szLines, float x, float y, float w, float h)
        {
            DrawText(string.Join(Environment.NewLine, szLines ?? new string[0]), x, y, w, h);
        }

        public void DrawLine(float x1, float y1, float x2, float y2)
        {
            NewItem(PageItem.Kinds.Line, x1, y1, x2, y2);
        }

        /// <summary>A rectangle filled with BackColor and outlined with ForeColor in the pen's style.</summary>
        public void DrawRect(float x, float y, float w, float h) { NewItem(PageItem.Kinds.Rect, x, y, w, h); }

        /// <summary>A rectangle filled with BackColor, no outline.</summary>
        public void FillRect(float x, float y, float w, float h)
        {
            NewItem(PageItem.Kinds.Rect, x, y, w, h).PenStyle = PenStyles.Transparent;
        }

        public void FillRect(RectangleF rct) { FillRect(rct.X, rct.Y, rct.Width, rct.Height); }

        /// <summary>An ellipse filled with BackColor and outlined with ForeColor.</summary>
        public void DrawEllipse(float x, float y, float w, float h) { NewItem(PageItem.Kinds.Ellipse, x, y, w, h); }

        public void DrawImage(Image objImage, float x, float y, float w, float h)
        {
            if (objImage == null) return;
            NewItem(PageItem.Kinds.Image, x, y, w, h).Image = objImage;
        }
        #endregion

        #region Measuring
        /// <summary>Width and height (inches) of the text on one line in the current Font.</summary>
        public SizeF MeasureText(string szText)
        {
            SizeF s;
            lock (s_objMeasure) s = s_objMeasure.MeasureString(szText ?? "", Font, PointF.Empty, StringFormat.GenericTypographic);
            return new SizeF(s.Width / s_objMeasure.DpiX, s.Height / s_objMeasure.DpiY);
        }

        /// <summary>Height (inches) the text takes when wrapped to the given width in the current Font.</summary>
        public SizeF MeasureParagraphHeight(string szText, float sWidth)
        {
            return new SizeF(sWidth, MeasureHeight(szText, Font, sWidth));
        }

        internal static float MeasureHeight(string szText, Font objFont, float sWidth)
        {
            SizeF s;
            lock (s_objMeasure)
            {
                string sz = string.IsNullOrEmpty(szText) ? " " : szText;
                s = s_objMeasure.MeasureString(sz, objFont, Math.Max(1, (int)(sWidth * s_objMeasure.DpiX)));
            }
            return s.Height / s_objMeasure.DpiY;
        }
        #endregion

        #region Rendering
        /// <summary>Draws the page scaled into rect (inches on the target Graphics).</summary>
        public void Draw(Graphics g, RectangleF rect)
        {
            GraphicsState st = g.Save();
            try
            {
                g.PageUnit = GraphicsUnit.Pixel;
                g.SmoothingMode = SmoothingMode.AntiAlias;
                float sx = g.DpiX * rect.Width / Width, sy = g.DpiY * rect.Height / Height;
                Render(g, rect.X * g.DpiX, rect.Y * g.DpiY, sx, sy);
            }
            finally { g.Restore(st); }
        }

        /// <summary>The page as a bitmap at the given resolution, white paper behind it.</summary>
        internal Bitmap ToBitmap(float dpi)
        {
            Bitmap bmp = new Bitmap(Math.Max(1, (int)(Width * dpi)), Math.Max(1, (int)(Height * dpi)));
            bmp.SetResolution(dpi, dpi);
            using (Graphics g = Graphics.FromImage(bmp))
            {
                g.Clear(Color.White);
                g.SmoothingMode = SmoothingMode.AntiAlias;
                Render(g, 0, 0, dpi, dpi);
            }
            return bmp;
        }

        private void Render(Graphics g, float ox, float oy, float sx, float sy)
        {
            foreach (PageItem o in Items)
            {
                RectangleF r = new RectangleF(ox + o.Bounds.X * sx, oy + o.Bounds.Y * sy, o.Bounds.Width * sx, o.Bounds.Height * sy);
                switch (o.Kind)
                {
                    case PageItem.Kinds.Line:
                        using (Pen p = MakePen(o, sy))
                            if (p != null) g.DrawLine(p, r.X, r.Y, ox + o.Bounds.Width * sx, oy + o.Bounds.Height * sy);
                        break;
                    case PageItem.Kinds.Rect:
                        if (o.BackColor.A > 0) using (Brush b = new SolidBrush(o.BackColor)) g.FillRectangle(b, r);
                        using (Pen p = MakePen(o, sy)) if (p != null) g.DrawRectangle(p, r.X, r.Y, r.Width, r.Height);
                        break;
                    case PageItem.Kinds.Ellipse:
                        if (o.BackColor.A > 0) using (Brush b = new SolidBrush(o.BackColor)) g.FillEllipse(b, r);
                        using (Pen p = MakePen(o, sy)) if (p != null) g.DrawEllipse(p, r);
                        break;
                    case PageItem.Kinds.Image:
                        g.DrawImage(o.Image, r);
                        break;
                    case PageItem.Kinds.Text:
                        using (Font f = new Font(o.Font.FontFamily, Math.Max(1f, o.Font.SizeInPoints / 72f * sy), o.Font.Style, GraphicsUnit.Pixel))
                        using (Brush b = new SolidBrush(o.ForeColor))
                        using (StringFormat fmt = new StringFormat())
                        {
                            fmt.Alignment = o.Align == TextAlignment.Center ? StringAlignment.Center
                                : o.Align == TextAlignment.Right ? StringAlignment.Far : StringAlignment.Near;
                            fmt.LineAlignment = o.VAlign == VerticalTextAlignment.Middle ? StringAlignment.Center
                                : o.VAlign == VerticalTextAlignment.Bottom ? StringAlignment.Far : StringAlignment.Near;
                            if (!o.WordWrap) fmt.FormatFlags |= StringFormatFlags.NoWrap;
                            fmt.Trimming = StringTrimming.None;
                            g.DrawString(o.Text, f, b, r, fmt);
                        }
                        break;
                }
            }
        }

        private static Pen MakePen(PageItem o, float sy)
        {
            if (o.PenStyle == PenStyles.Transparent || o.ForeColor.A == 0) return null;
            Pen p = new Pen(o.ForeColor, Math.Max(1f, o.PenWidth / 96f * sy));
            switch (o.PenStyle)
            {
                case PenStyles.Dash: p.DashStyle = DashStyle.Dash; break;
                case PenStyles.Dot: p.DashStyle = DashStyle.Dot; break;
                case PenStyles.DashDot: p.DashStyle = DashStyle.DashDot; break;
                case PenStyles.DashDotDot: p.DashStyle = DashStyle.DashDotDot; break;
            }
            return p;
        }
        #endregion
    }
}
