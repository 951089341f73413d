// Stand-in for ActiveReports: the controls a report section holds (namespace DataDynamics.ActiveReports).
// Positions and sizes are in inches from the section's top-left corner.
// Members: ARControl (Name, Tag, Parent, Left, Top, Width, Height, Location, Size, Visible, DataField,
// BackColor, Border, BringToFront), Border, Label, TextBox (Text, Font, ForeColor, Alignment,
// VerticalAlignment, WordWrap, MultiLine, CanGrow, CanShrink, OutputFormat, Summary*), RichTextBox
// (Text, RTF, Selection*), Picture (Image, PictureAlignment, SizeMode, Line*), Shape (Style, Line*),
// Line (X1, Y1, X2, Y2, Line*), SubReport (Report), ControlCollection.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using DataDynamics.ActiveReports.Document;

namespace DataDynamics.ActiveReports
{
    public enum TextAlignment { Left = 0, Center = 1, Right = 2, Justify = 3 }
    public enum VerticalTextAlignment { Top = 0, Middle = 1, Bottom = 2 }
    // Numbers as the project's ReportLineStyle / ReportBorderStyle keep them.
    public enum LineStyle { Transparent = 0, Solid = 1, Dash = 2, Dot = 3, DashDot = 4, DashDotDot = 5 }
    public enum BorderLineStyle
    {
        None = 0, Solid = 1, Dash = 2, Dot = 3, DashDot = 4, DashDotDot = 5, Double = 6, ThickSolid = 7,
        ThickDash = 8, ThickDot = 9, ThickDashDot = 10, ThickDashDotDot = 11, ThickDouble = 12, ExtraThickSolid = 13
    }
    public enum PictureAlignment { TopLeft = 0, TopRight = 1, Center = 2, BottomLeft = 3, BottomRight = 4 }
    public enum SizeModes { Clip = 0, Stretch = 1, Zoom = 2 }
    public enum ShapeType { Rectangle = 0, Ellipse = 1, RoundRect = 2 }
    public enum SummaryType { None = 0, PageCount = 1 }
    public enum SummaryRunning { None = 0, All = 1 }
    public enum SummaryFunc { Count = 0 }

    public class Border
    {
        public Color LeftColor { get; set; } = Color.Black;
        public Color RightColor { get; set; } = Color.Black;
        public Color TopColor { get; set; } = Color.Black;
        public Color BottomColor { get; set; } = Color.Black;
        public BorderLineStyle LeftStyle { get; set; }
        public BorderLineStyle RightStyle { get; set; }
        public BorderLineStyle TopStyle { get; set; }
        public BorderLineStyle BottomStyle { get; set; }

        internal void Draw(Page pg, RectangleF r)
        {
            Side(pg, LeftStyle, LeftColor, r.Left, r.Top, r.Left, r.Bottom);
            Side(pg, RightStyle, RightColor, r.Right, r.Top, r.Right, r.Bottom);
            Side(pg, TopStyle, TopColor, r.Left, r.Top, r.Right, r.Top);
            Side(pg, BottomStyle, BottomColor, r.Left, r.Bottom, r.Right, r.Bottom);
        }

        private static void Side(Page pg, BorderLineStyle n, Color c, float x1, float y1, float x2, float y2)
        {
            if (n == BorderLineStyle.None) return;
            int k = (int)n;
            pg.ForeColor = c;
            pg.PenWidth = k == 13 ? 4 : k >= 7 ? 2 : 1;
            pg.PenStyle = (PenStyles)(k >= 7 ? (k == 13 ? 1 : k - 6) : k);
            if (pg.PenStyle == (PenStyles)6) pg.PenStyle = PenStyles.Solid;   // double lines drawn single
            pg.DrawLine(x1, y1, x2, y2);
        }
    }

    public abstract class ARControl
    {
        private RectangleF m_rct = new RectangleF(0, 0, 1f, 0.2f);
        public string Name { get; set; } = "";
        public object Tag { get; set; }
        public bool Visible { get; set; } = true;
        public string DataField { get; set; }
        public Color BackColor { get; set; } = Color.Transparent;
        public Border Border { get; set; } = new Border();
        internal Section m_objParent;

        public Section Parent { get { return m_objParent; } }
        public virtual float Left { get { return m_rct.X; } set { m_rct.X = value; } }
        public virtual float Top { get { return m_rct.Y; } set { m_rct.Y = value; } }
        public virtual float Width { get { return m_rct.Width; } set { m_rct.Width = value; } }
        public virtual float Height { get { return m_rct.Height; } set { m_rct.Height = value; } }
        public PointF Location { get { return new PointF(Left, Top); } set { Left = value.X; Top = value.Y; } }
        public SizeF Size { get { return new SizeF(Width, Height); } set { Width = value.Width; Height = value.Height; } }
        internal RectangleF Bounds { get { return new RectangleF(Left, Top, Width, Height); } }

        /// <summary>Moves the control to the end of its section, so it draws over the others.</summary>
        public void BringToFront() { if (m_objParent != null) m_objParent.Controls.MoveTo(this, m_objParent.Controls.Count - 1); }
        internal void SendToBack() { if (m_objParent != null) m_objParent.Controls.MoveTo(this, 0); }

        /// <summary>Takes the value of its DataField from the report's fields.</summary>
        internal virtual void Bind(object objValue) { }

        /// <summary>Height the control needs for its content (grows the section where it may).</summary>
        internal virtual float NeededHeight() { return Height; }

        /// <summary>Draws the control at the section's origin (x, y) on the page.</summary>
        internal abstract void Render(Page pg, float x, float y);

        internal void FillBack(Page pg, RectangleF r)
        {
            if (BackColor.A == 0) return;
            pg.BackColor = BackColor;
            pg.FillRect(r);
        }
    }

    /// <summary>Common text behaviour of Label and TextBox.</summary>
    public abstract class TextControl : ARControl
    {
        public string Text { get; set; }
        public Font Font = new Font("Arial", 10f);
        public Color ForeColor { get; set; } = Color.Black;
        public TextAlignment Alignment { get; set; } = TextAlignment.Left;
        public VerticalTextAlignment VerticalAlignment { get; set; } = VerticalTextAlignment.Top;
        public bool WordWrap { get; set; } = true;
        public bool MultiLine { get; set; } = true;
        public bool CanGrow { get; set; } = true;
        public bool CanShrink { get; set; }
        internal bool m_bPageTotal;

        internal override float NeededHeight()
        {
            if (!CanGrow || !WordWrap || string.IsNullOrEmpty(Text)) return Height;
            return Math.Max(Height, Page.MeasureHeight(Text, Font, Width));
        }

        internal override void Render(Page pg, float x, float y)
        {
            RectangleF r = new RectangleF(x + Left, y + Top, Width, NeededHeight());
            FillBack(pg, r);
            pg.Font = Font; pg.ForeColor = ForeColor;
            pg.TextAlignment = Alignment; pg.VerticalTextAlignment = VerticalAlignment;
            pg.DrawText(Text, r.X, r.Y, r.Width, r.Height);
            PageItem o = pg.Items[pg.Items.Count - 1];
            o.WordWrap = WordWrap;
            o.PageTotal = m_bPageTotal;
            Border.Draw(pg, r);
        }
    }

    public class Label : TextControl { }

    public class TextBox : TextControl
    {
        public string OutputFormat { get; set; }
        public SummaryType SummaryType { get; set; }
        public SummaryRunning SummaryRunning { get; set; }
        public SummaryFunc SummaryFunc { get; set; }
        public string SummaryGroup { get; set; }

        internal override void Bind(object objValue) { Text = FormatValue(objValue, OutputFormat); }

        /// <summary>Formats a value with a .NET format string; booleans count as -1 / 0 as in VB.</summary>
        internal static string FormatValue(object objValue, string szFormat)
        {
            if (objValue == null || objValue is DBNull) return "";
            if (string.IsNullOrEmpty(szFormat)) return Convert.ToString(objValue);
            if (objValue is bool) objValue = (bool)objValue ? -1 : 0;
            IFormattable f = objValue as IFormattable;
            try { return f != null ? f.ToString(szFormat, null) : Convert.ToString(objValue); }
            catch (FormatException) { return Convert.ToString(objValue); }
        }
    }

    /// <summary>Rich text held in a Windows Forms RichTextBox; prints its plain text.</summary>
    public class RichTextBox : ARControl
    {
        private readonly System.Windows.Forms.RichTextBox m_objBox = new System.Windows.Forms.RichTextBox();
        public Color ForeColor { get; set; } = Color.Black;
        public bool CanGrow { get; set; } = true;
        public bool CanShrink { get; set; }
        public bool Multiline { get; set; } = true;

        public string Text { get { return m_objBox.Text; } set { m_objBox.Text = value ?? ""; } }
        public string RTF { get { return m_objBox.Rtf; } set { m_objBox.Rtf = value; } }
        public Font Font { get { return m_objBox.Font; } set { m_objBox.Font = value; } }
        public int SelectionStart { get { return m_objBox.SelectionStart; } set { m_objBox.SelectionStart = value; } }
        public int SelectionLength { get { return m_objBox.SelectionLength; } set { m_objBox.SelectionLength = value; } }
        public Font SelectionFont { get { return m_objBox.SelectionFont ?? m_objBox.Font; } set { m_objBox.SelectionFont = value; } }
        public Color SelectionColor { get { return m_objBox.SelectionColor; } set { m_objBox.SelectionColor = value; } }
        public float SelectionCharOffset { get { return m_objBox.SelectionCharOffset; } set { m_objBox.SelectionCharOffset = (int)System.Math.Round(value); } }

        internal override void Bind(object objValue)
        {
            string sz = objValue == null || objValue is DBNull ? "" : Convert.ToString(objValue);
            if (sz.StartsWith(@"{\rtf")) RTF = sz; else Text = sz;
        }

        internal override float NeededHeight()
        {
            return CanGrow ? Math.Max(Height, Page.MeasureHeight(Text, Font, Width)) : Height;
        }

        internal override void Render(Page pg, float x, float y)
        {
            RectangleF r = new RectangleF(x + Left, y + Top, Width, NeededHeight());
            FillBack(pg, r);
            pg.Font = Font; pg.ForeColor = ForeColor;
            pg.TextAlignment = TextAlignment.Left; pg.VerticalTextAlignment = VerticalTextAlignment.Top;
            pg.DrawText(Text, r.X, r.Y, r.Width, r.Height);
            Border.Draw(pg, r);
        }
    }

    /// <summary>Base of the graphic controls: a line colour, weight and style.</summary>
    public abstract class GraphicControl : ARControl
    {
        public Color LineColor { get; set; } = Color.Black;
        public float LineWeight { get; set; } = 1f;
        public LineStyle LineStyle { get; set; } = LineStyle.Solid;

        internal void SetPen(Page pg)
        {
            pg.ForeColor = LineColor; pg.PenWidth = LineWeight; pg.PenStyle = (PenStyles)(int)LineStyle;
        }
    }

    public class Picture : GraphicControl
    {
        public Image Image { get; set; }
        public PictureAlignment PictureAlignment { get; set; } = PictureAlignment.TopLeft;
        public SizeModes SizeMode { get; set; } = SizeModes.Clip;

        public Picture() { LineStyle = LineStyle.Transparent; }

        internal override void Bind(object objValue) { Image = objValue as Image; }

        internal override void Render(Page pg, float x, float y)
        {
            RectangleF r = new RectangleF(x + Left, y + Top, Width, Height);
            FillBack(pg, r);
            if (Image != null)
            {
                // A bitmap made in memory under Mono reports a resolution of 0: take it as 96 dpi.
                float dpiX = Image.HorizontalResolution > 0 ? Image.HorizontalResolution : 96f, dpiY = Image.VerticalResolution > 0 ? Image.VerticalResolution : 96f;
                float w = Image.Width / dpiX, h = Image.Height / dpiY;
                Image img = Image;
                if (SizeMode == SizeModes.Stretch) { w = r.Width; h = r.Height; }
                else if (SizeMode == SizeModes.Zoom) { float k = Math.Min(r.Width / w, r.Height / h); w *= k; h *= k; }
                else if (w > r.Width || h > r.Height)
                {   // Clip: keep the natural size and cut what lies outside the control
                    w = Math.Min(w, r.Width); h = Math.Min(h, r.Height);
                    Rectangle src = new Rectangle(0, 0, Math.Max(1, (int)(w * dpiX)), Math.Max(1, (int)(h * dpiY)));
                    Bitmap bmp = new Bitmap(src.Width, src.Height);
                    using (Graphics g = Graphics.FromImage(bmp)) g.DrawImage(Image, new Rectangle(0, 0, src.Width, src.Height), src, GraphicsUnit.Pixel);
                    img = bmp;
                }
                float px = r.X, py = r.Y;
                switch (PictureAlignment)
                {
                    case PictureAlignment.TopRight: px = r.Right - w; break;
                    case PictureAlignment.Center: px = r.X + (r.Width - w) / 2; py = r.Y + (r.Height - h) / 2; break;
                    case PictureAlignment.BottomLeft: py = r.Bottom - h; break;
                    case PictureAlignment.BottomRight: px = r.Right - w; py = r.Bottom - h; break;
                }
                pg.DrawImage(img, px, py, w, h);
            }
            if (LineStyle != LineStyle.Transparent)
            {
                SetPen(pg); pg.BackColor = Color.Transparent;
                pg.DrawRect(r.X, r.Y, r.Width, r.Height);
            }
            Border.Draw(pg, r);
        }
    }

    public class Shape : GraphicControl
    {
        public ShapeType Style { get; set; } = ShapeType.Rectangle;

        internal override void Render(Page pg, float x, float y)
        {
            RectangleF r = new RectangleF(x + Left, y + Top, Width, Height);
            SetPen(pg); pg.BackColor = BackColor;
            if (Style == ShapeType.Ellipse) pg.DrawEllipse(r.X, r.Y, r.Width, r.Height);
            else pg.DrawRect(r.X, r.Y, r.Width, r.Height);
            Border.Draw(pg, r);
        }
    }

    public class Line : GraphicControl
    {
        public float X1 { get; set; }
        public float Y1 { get; set; }
        public float X2 { get; set; } = 1f;
        public float Y2 { get; set; }

        public override float Left { get { return Math.Min(X1, X2); } set { float d = value - Left; X1 += d; X2 += d; } }
        public override float Top { get { return Math.Min(Y1, Y2); } set { float d = value - Top; Y1 += d; Y2 += d; } }
        public override float Width
        {
            get { return Math.Abs(X2 - X1); }
            set { if (X2 >= X1) X2 = X1 + value; else X1 = X2 + value; }
        }
        public override float Height
        {
            get { return Math.Abs(Y2 - Y1); }
            set { if (Y2 >= Y1) Y2 = Y1 + value; else Y1 = Y2 + value; }
        }

        internal override void Render(Page pg, float x, float y)
        {
            SetPen(pg);
            pg.DrawLine(x + X1, y + Y1, x + X2, y + Y2);
        }
    }

    /// <summary>Runs its Report into the space of the control, growing the section to fit.</summary>
    public class SubReport : ARControl
    {
        public ActiveReport Report { get; set; }
        private Page m_objRendered;
        private float m_sRenderedHeight;

        internal void RunReport(float sRoom)
        {
            m_objRendered = null; m_sRenderedHeight = 0;
            if (Report == null) return;
            m_objRendered = new Page();
            m_sRenderedHeight = Report.RunEmbedded(m_objRendered, Width, sRoom);
        }

        internal override float NeededHeight() { return Math.Max(Height, m_sRenderedHeight); }

        internal override void Render(Page pg, float x, float y)
        {
            if (m_objRendered == null) return;
            foreach (PageItem o in m_objRendered.Items) pg.Items.Add(o.Offset(x + Left, y + Top));
        }
    }

    public class ControlCollection : IEnumerable
    {
        private readonly List<ARControl> m_objList = new List<ARControl>();
        private readonly Section m_objOwner;

        internal ControlCollection(Section objOwner) { m_objOwner = objOwner; }

        public int Count { get { return m_objList.Count; } }
        public ARControl this[int nIndex] { get { return m_objList[nIndex]; } }
        public ARControl this[string szName] { get { return Find(szName); } }

        private ARControl Find(string szName)
        {
            return m_objList.Find(c => string.Equals(c.Name, szName, StringComparison.OrdinalIgnoreCase));
        }

        public void Add(ARControl objControl)
        {
            if (objControl.m_objParent != null) objControl.m_objParent.Controls.Remove(objControl);
            objControl.m_objParent = m_objOwner;
            m_objList.Add(objControl);
        }

        public void Remove(ARControl objControl)
        {
            if (m_objList.Remove(objControl)) objControl.m_objParent = null;
        }

        internal void MoveTo(ARControl objControl, int nIndex)
        {
            m_objList.Remove(objControl);
            m_objList.Insert(Math.Min(nIndex, m_objList.Count), objControl);
        }

        internal int IndexOf(ARControl objControl) { return m_objList.IndexOf(objControl); }

        public IEnumerator GetEnumerator() { return m_objList.ToArray().GetEnumerator(); }
    }
}
