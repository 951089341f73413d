// Stand-in for ActiveReports: the exports (namespaces DataDynamics.ActiveReports.Export.*). Each writes a
// real file of its kind from the document's pages:
//   Pdf.PdfExport     a plain PDF with one JPEG image per page;
//   Tiff.TiffExport   a multi-page TIFF of the page images;
//   Rtf.RtfExport     an RTF document with one PNG picture per page;
//   Html.HtmlExport   HTML with the page text positioned absolutely (DynamicHtml), lines and boxes as SVG;
//   Text.TextExport   the text of each printed line, cells joined by TextDelimiter;
//   Xls.XlsExport     an Excel (BIFF) sheet, one row per printed line, one column per text position.
// Members: Export(Document, file) on each; HtmlExport.OutputType, IncludeHtmlHeader, Title, IncludePageMargins,
// MultiPage, CreateFramesetPage; TextExport.TextDelimiter, SupressEmptyLines; XlsExport.AutoRowHeight.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using DataDynamics.ActiveReports.Document;
using ARDocument = DataDynamics.ActiveReports.Document.Document;

namespace DataDynamics.ActiveReports.Export
{
    /// <summary>Text of the pages arranged in printed lines (items whose tops lie within 0.05 inch).</summary>
    internal static class PageText
    {
        internal static List<List<PageItem>> Lines(Page pg)
        {
            List<List<PageItem>> objLines = new List<List<PageItem>>();
            foreach (PageItem o in pg.Items.Where(i => i.Kind == PageItem.Kinds.Text).OrderBy(i => i.Bounds.Y).ThenBy(i => i.Bounds.X))
            {
                List<PageItem> l = objLines.Count > 0 ? objLines[objLines.Count - 1] : null;
                if (l == null || o.Bounds.Y - l[0].Bounds.Y > 0.05f) objLines.Add(l = new List<PageItem>());
                l.Add(o);
            }
            foreach (List<PageItem> l in objLines) l.Sort((a, b) => a.Bounds.X.CompareTo(b.Bounds.X));
            return objLines;
        }

        internal static string Clean(string sz) { return (sz ?? "").Replace("\r\n", " ").Replace('\n', ' ').Replace('\r', ' '); }
    }
}

namespace DataDynamics.ActiveReports.Export.Pdf
{
    public class PdfExport
    {
        public void Export(ARDocument objDocument, string szFile)
        {
            using (FileStream fs = new FileStream(szFile, FileMode.Create))
            {
                List<long> objOffsets = new List<long>();
                int nPages = objDocument.Pages.Count;
                Action<string> w = sz => { byte[] b = Encoding.ASCII.GetBytes(sz); fs.Write(b, 0, b.Length); };
                Action<int> begin = n => { objOffsets.Add(fs.Position); w(n + " 0 obj\n"); };
                w("%PDF-1.4\n");
                begin(1); w("<< /Type /Catalog /Pages 2 0 R >>\nendobj\n");
                begin(2);
                w("<< /Type /Pages /Count " + nPages + " /Kids [");
                for (int i = 0; i < nPages; i++) w((3 + i * 3) + " 0 R ");
                w("] >>\nendobj\n");
                for (int i = 0; i < nPages; i++)
                {
                    Page pg = objDocument.Pages[i];
                    int n = 3 + i * 3;
                    string szW = (pg.Width * 72).ToString("0.##", CultureInfo.InvariantCulture);
                    string szH = (pg.Height * 72).ToString("0.##", CultureInfo.InvariantCulture);
                    byte[] yJpeg;
                    int nPx, nPy;
                    using (Bitmap bmp = pg.ToBitmap(150f))
                    using (MemoryStream ms = new MemoryStream())
                    {
                        bmp.Save(ms, ImageFormat.Jpeg);
                        yJpeg = ms.ToArray(); nPx = bmp.Width; nPy = bmp.Height;
                    }
                    begin(n);
                    w("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " + szW + " " + szH + "] /Resources << /XObject << /Im0 "
                      + (n + 2) + " 0 R >> >> /Contents " + (n + 1) + " 0 R >>\nendobj\n");
                    string szContent = "q " + szW + " 0 0 " + szH + " 0 0 cm /Im0 Do Q\n";
                    begin(n + 1); w("<< /Length " + szContent.Length + " >>\nstream\n" + szContent + "endstream\nendobj\n");
                    begin(n + 2);
                    w("<< /Type /XObject /Subtype /Image /Width " + nPx + " /Height " + nPy
                      + " /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode /Length " + yJpeg.Length + " >>\nstream\n");
                    fs.Write(yJpeg, 0, yJpeg.Length);
                    w("\nendstream\nendobj\n");
                }
                long nXref = fs.Position;
                w("xref\n0 " + (objOffsets.Count + 1) + "\n0000000000 65535 f \n");
                foreach (long o in objOffsets) w(o.ToString("0000000000") + " 00000 n \n");
                w("trailer\n<< /Size " + (objOffsets.Count + 1) + " /Root 1 0 R >>\nstartxref\n" + nXref + "\n%%EOF\n");
            }
        }
    }
}

namespace DataDynamics.ActiveReports.Export.Tiff
{
    /// <summary>Writes a baseline multi-page TIFF (RGB, PackBits) itself: GDI+ on Mono cannot add frames.</summary>
    public class TiffExport
    {
        public void Export(ARDocument objDocument, string szFile)
        {
            using (BinaryWriter w = new BinaryWriter(new FileStream(szFile, FileMode.Create)))
            {
                w.Write(new byte[] { 0x49, 0x49, 42, 0 });
                long nLink = w.BaseStream.Position;
                w.Write(0u);
                foreach (Page pg in objDocument.Pages)
                    using (Bitmap bmp = pg.ToBitmap(150f))
                    {
                        long nData = w.BaseStream.Position;
                        w.Write(PackBits(bmp));
                        uint nCount = (uint)(w.BaseStream.Position - nData);
                        long nBits = w.BaseStream.Position;
                        w.Write(new ushort[] { 8, 8, 8 }.SelectMany(BitConverter.GetBytes).ToArray());
                        long nRes = w.BaseStream.Position;
                        w.Write(150u); w.Write(1u);
                        if (w.BaseStream.Position % 2 == 1) w.Write((byte)0);
                        long nIfd = w.BaseStream.Position;
                        w.BaseStream.Position = nLink; w.Write((uint)nIfd); w.BaseStream.Position = nIfd;
                        uint[,] t = { { 256, 4, 1, (uint)bmp.Width }, { 257, 4, 1, (uint)bmp.Height }, { 258, 3, 3, (uint)nBits },
                            { 259, 3, 1, 32773 }, { 262, 3, 1, 2 }, { 273, 4, 1, (uint)nData }, { 277, 3, 1, 3 },
                            { 278, 4, 1, (uint)bmp.Height }, { 279, 4, 1, nCount }, { 282, 5, 1, (uint)nRes }, { 283, 5, 1, (uint)nRes }, { 296, 3, 1, 2 } };
                        w.Write((ushort)t.GetLength(0));
                        for (int i = 0; i < t.GetLength(0); i++)
                        {
                            w.Write((ushort)t[i, 0]); w.Write((ushort)t[i, 1]); w.Write(t[i, 2]);
                            if (t[i, 1] == 3 && t[i, 2] == 1) { w.Write((ushort)t[i, 3]); w.Write((ushort)0); } else w.Write(t[i, 3]);
                        }
                        nLink = w.BaseStream.Position;
                        w.Write(0u);
                    }
            }
        }

        /// <summary>The bitmap's RGB rows, each PackBits-encoded.</summary>
        private static byte[] PackBits(Bitmap bmp)
        {
            BitmapData d = bmp.LockBits(new Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb);
            byte[] yRow = new byte[bmp.Width * 3];
            MemoryStream ms = new MemoryStream();
            for (int y = 0; y < bmp.Height; y++)
            {
                System.Runtime.InteropServices.Marshal.Copy(d.Scan0 + y * d.Stride, yRow, 0, yRow.Length);
                for (int x = 0; x < yRow.Length; x += 3) { byte b = yRow[x]; yRow[x] = yRow[x + 2]; yRow[x + 2] = b; }
                for (int i = 0; i < yRow.Length;)
                {
                    int nRun = 1;
                    while (i + nRun < yRow.Length && nRun < 128 && yRow[i + nRun] == yRow[i]) nRun++;
                    if (nRun > 1) { ms.WriteByte((byte)(1 - nRun)); ms.WriteByte(yRow[i]); i += nRun; continue; }
                    int nLit = 1;
                    while (i + nLit < yRow.Length && nLit < 128 && (i + nLit + 1 >= yRow.Length || yRow[i + nLit] != yRow[i + nLit + 1])) nLit++;
                    ms.WriteByte((byte)(nLit - 1)); ms.Write(yRow, i, nLit); i += nLit;
                }
            }
            bmp.UnlockBits(d);
            return ms.ToArray();
        }
    }
}

namespace DataDynamics.ActiveReports.Export.Rtf
{
    public class RtfExport
    {
        public void Export(ARDocument objDocument, string szFile)
        {
            StringBuilder sb = new StringBuilder(@"{\rtf1\ansi\deff0\margl0\margr0\margt0\margb0" + "\n");
            for (int i = 0; i < objDocument.Pages.Count; i++)
            {
                Page pg = objDocument.Pages[i];
                if (i == 0) sb.AppendFormat(@"\paperw{0}\paperh{1}" + "\n", (int)(pg.Width * 1440), (int)(pg.Height * 1440));
                else sb.Append(@"\page" + "\n");
                using (Bitmap bmp = pg.ToBitmap(150f))
                using (MemoryStream ms = new MemoryStream())
                {
                    bmp.Save(ms, ImageFormat.Png);
                    sb.AppendFormat(@"{{\pict\pngblip\picw{0}\pich{1}\picwgoal{2}\pichgoal{3}" + "\n",
                        bmp.Width, bmp.Height, (int)(pg.Width * 1440), (int)(pg.Height * 1440));
                    byte[] y = ms.ToArray();
                    for (int k = 0; k < y.Length; k++) { sb.Append(y[k].ToString("x2")); if (k % 64 == 63) sb.Append('\n'); }
                    sb.Append("}\n");
                }
            }
            sb.Append("}");
            File.WriteAllText(szFile, sb.ToString(), Encoding.ASCII);
        }
    }
}

namespace DataDynamics.ActiveReports.Export.Html
{
    public enum HtmlOutputType { DynamicHtml = 0 }

    public class HtmlExport
    {
        public HtmlOutputType OutputType { get; set; } = HtmlOutputType.DynamicHtml;
        public bool IncludeHtmlHeader { get; set; } = true;
        public string Title { get; set; }
        public bool IncludePageMargins { get; set; } = true;
        public bool MultiPage { get; set; } = true;
        public bool CreateFramesetPage { get; set; }

        public void Export(ARDocument objDocument, string szFile)
        {
            StringBuilder sb = new StringBuilder();
            Func<Color, string> css = c => c.A == 0 ? "none" : "#" + (c.ToArgb() & 0xFFFFFF).ToString("x6");
            Func<float, string> inch = f => f.ToString("0.###", CultureInfo.InvariantCulture) + "in";
            Func<float, string> num = f => f.ToString("0.###", CultureInfo.InvariantCulture);
            if (IncludeHtmlHeader)
            {
                sb.Append("<html>\n<head>\n<meta http-equiv=\"Content-Type\" content=\"text/html; charset=utf-8\">\n<title>")
                  .Append(System.Net.WebUtility.HtmlEncode(Title ?? "")).Append("</title>\n</head>\n")
                  .Append("<body leftmargin=\"0\" topmargin=\"0\" marginheight=\"0\" marginwidth=\"0\">\n");
            }
            foreach (Page pg in objDocument.Pages)
            {
                float dx = IncludePageMargins ? 0 : -pg.Margins.Left, dy = IncludePageMargins ? 0 : -pg.Margins.Top;
                float w = pg.Width + 2 * dx, h = pg.Height + 2 * dy;
                sb.AppendFormat("<div style=\"position:relative;width:{0};height:{1};{2}\">\n", inch(w), inch(h), MultiPage ? "page-break-after:always" : "");
                sb.AppendFormat("<svg style=\"position:absolute;left:0;top:0\" width=\"{0}\" height=\"{1}\" viewBox=\"0 0 {2} {3}\">\n", inch(w), inch(h), num(w), num(h));
                foreach (PageItem o in pg.Items)
                {
                    RectangleF r = o.Bounds; r.X += dx; r.Y += dy;
                    string szStroke = o.PenStyle == PenStyles.Transparent ? "none" : css(o.ForeColor);
                    string szPen = num(Math.Max(0.01f, o.PenWidth / 96f));
                    if (o.Kind == PageItem.Kinds.Line)
                        sb.AppendFormat("<line x1=\"{0}\" y1=\"{1}\" x2=\"{2}\" y2=\"{3}\" stroke=\"{4}\" stroke-width=\"{5}\"/>\n", num(r.X), num(r.Y), num(o.Bounds.Width + dx), num(o.Bounds.Height + dy), szStroke, szPen);
                    else if (o.Kind == PageItem.Kinds.Rect)
                        sb.AppendFormat("<rect x=\"{0}\" y=\"{1}\" width=\"{2}\" height=\"{3}\" fill=\"{4}\" stroke=\"{5}\" stroke-width=\"{6}\"/>\n", num(r.X), num(r.Y), num(r.Width), num(r.Height), css(o.BackColor), szStroke, szPen);
                    else if (o.Kind == PageItem.Kinds.Ellipse)
                        sb.AppendFormat("<ellipse cx=\"{0}\" cy=\"{1}\" rx=\"{2}\" ry=\"{3}\" fill=\"{4}\" stroke=\"{5}\" stroke-width=\"{6}\"/>\n", num(r.X + r.Width / 2), num(r.Y + r.Height / 2), num(r.Width / 2), num(r.Height / 2), css(o.BackColor), szStroke, szPen);
                }
                sb.Append("</svg>\n");
                foreach (PageItem o in pg.Items)
                {
                    string szPos = string.Format("position:absolute;left:{0};top:{1};width:{2};height:{3};", inch(o.Bounds.X + dx), inch(o.Bounds.Y + dy), inch(o.Bounds.Width), inch(o.Bounds.Height));
                    if (o.Kind == PageItem.Kinds.Image)
                        using (MemoryStream ms = new MemoryStream())
                        {
                            new Bitmap(o.Image).Save(ms, ImageFormat.Png);
                            sb.AppendFormat("<img style=\"{0}\" src=\"data:image/png;base64,{1}\">\n", szPos, Convert.ToBase64String(ms.ToArray()));
                        }
                    else if (o.Kind == PageItem.Kinds.Text)
                        sb.AppendFormat("<div style=\"{0}font-family:'{1}';font-size:{2}pt;{3}{4}color:{5};text-align:{6};{7}\">{8}</div>\n",
                            szPos, o.Font.FontFamily.Name, num(o.Font.SizeInPoints), o.Font.Bold ? "font-weight:bold;" : "",
                            o.Font.Italic ? "font-style:italic;" : "", css(o.ForeColor), o.Align.ToString().ToLowerInvariant(),
                            o.WordWrap ? "" : "white-space:nowrap;", System.Net.WebUtility.HtmlEncode(o.Text).Replace("\n", "<br>"));
                }
                sb.Append("</div>\n");
            }
            if (IncludeHtmlHeader) sb.Append("</body>\n</html>\n");
            File.WriteAllText(szFile, sb.ToString(), new UTF8Encoding(false));
        }
    }
}

namespace DataDynamics.ActiveReports.Export.Text
{
    public class TextExport
    {
        public string TextDelimiter { get; set; } = "\t";
        public bool SupressEmptyLines { get; set; }

        public void Export(ARDocument objDocument, string szFile)
        {
            StringBuilder sb = new StringBuilder();
            foreach (Page pg in objDocument.Pages)
                foreach (List<PageItem> l in PageText.Lines(pg))
                {
                    string[] szCells = l.Select(o => PageText.Clean(o.Text)).ToArray();
                    if (SupressEmptyLines && szCells.All(s => s.Trim().Length == 0)) continue;
                    sb.AppendLine(string.Join(TextDelimiter, szCells));
                }
            File.WriteAllText(szFile, sb.ToString());
        }
    }
}

namespace DataDynamics.ActiveReports.Export.Xls
{
    public class XlsExport
    {
        public bool AutoRowHeight { get; set; } = true;

        public void Export(ARDocument objDocument, string szFile)
        {
            // Columns are the distinct left edges of the text (to 0.05 inch) over the whole document.
            List<List<PageItem>> objLines = new List<List<PageItem>>();
            foreach (Page pg in objDocument.Pages) objLines.AddRange(PageText.Lines(pg));
            List<int> objCols = objLines.SelectMany(l => l).Select(o => (int)Math.Round(o.Bounds.X * 20)).Distinct().OrderBy(x => x).ToList();
            using (BinaryWriter bw = new BinaryWriter(new FileStream(szFile, FileMode.Create)))
            {
                Action<ushort, byte[]> rec = (id, data) => { bw.Write(id); bw.Write((ushort)data.Length); bw.Write(data); };
                rec(0x0809, new byte[] { 0, 0, 0x10, 0, 0, 0, 0, 0 });              // BOF, worksheet
                for (int nRow = 0; nRow < objLines.Count && nRow < 65536; nRow++)
                {
                    if (!AutoRowHeight)
                    {   // ROW record: fixed height of the tallest text on the line (twips)
                        float h = objLines[nRow].Max(o => o.Bounds.Height);
                        rec(0x0208, Bytes(w => { w.Write((ushort)nRow); w.Write((ushort)0); w.Write((ushort)objCols.Count); w.Write((ushort)(h * 1440)); w.Write(new byte[8]); }));
                    }
                    foreach (PageItem o in objLines[nRow])
                    {
                        ushort nCol = (ushort)objCols.IndexOf((int)Math.Round(o.Bounds.X * 20));
                        string sz = PageText.Clean(o.Text);
                        if (sz.Length == 0) continue;
                        double d;
                        if (double.TryParse(sz, NumberStyles.Float, CultureInfo.CurrentCulture, out d))
                            rec(0x0203, Bytes(w => { w.Write((ushort)nRow); w.Write(nCol); w.Write((ushort)0); w.Write(d); }));
                        else
                        {
                            byte[] y = Encoding.GetEncoding(1252).GetBytes(sz.Length > 255 ? sz.Substring(0, 255) : sz);
                            rec(0x0204, Bytes(w => { w.Write((ushort)nRow); w.Write(nCol); w.Write((ushort)0); w.Write((ushort)y.Length); w.Write(y); }));
                        }
                    }
                }
                rec(0x000A, new byte[0]);                                                 // EOF
            }
        }

        private static byte[] Bytes(Action<BinaryWriter> f)
        {
            using (MemoryStream ms = new MemoryStream())
            using (BinaryWriter w = new BinaryWriter(ms)) { f(w); w.Flush(); return ms.ToArray(); }
        }
    }
}
