// Stand-in for ActiveReports: the viewer control (namespaces DataDynamics.ActiveReports.Viewer and
// DataDynamics.ActiveReports.Toolbar). It shows a document's pages one under the other, with a toolbar
// (contents, print, zoom, page moves, help) the caller can change, and a page list as contents.
// Members: Viewer (Document, ReportViewer.CurrentPage / MultiplePageCols / MultiplePageRows,
// TableOfContents.Enabled / Text / Width, Toolbar.DisplayToolTips / Font / Images / Tools, ToolClick),
// Toolbar.Button (ButtonStyle, Caption, ToolTip, ImageIndex, Id), ButtonStyle, ToolClickEventArgs (Tool).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using ARDocument = DataDynamics.ActiveReports.Document.Document;
using ARPage = DataDynamics.ActiveReports.Document.Page;

namespace DataDynamics.ActiveReports.Toolbar
{
    public enum ButtonStyle { Icon = 0, Text = 1, TextAndIcon = 2 }

    public class Button
    {
        public ButtonStyle ButtonStyle { get; set; }
        public string Caption { get; set; }
        public string ToolTip { get; set; }
        public int ImageIndex { get; set; } = -1;
        public int Id { get; set; }
        internal bool Separator;
    }

    public class ToolClickEventArgs : EventArgs
    {
        private readonly Button m_objTool;
        internal ToolClickEventArgs(Button objTool) { m_objTool = objTool; }
        public Button Tool { get { return m_objTool; } }
    }

    public delegate void ToolClickEventHandler(object sender, ToolClickEventArgs e);

    public class ToolCollection : IEnumerable
    {
        private readonly List<Button> m_objList = new List<Button>();
        internal event EventHandler Changed;
        private void OnChanged() { if (Changed != null) Changed(this, EventArgs.Empty); }

        public int Count { get { return m_objList.Count; } }
        public Button this[int nIndex] { get { return m_objList[nIndex]; } }
        public void Add(Button objTool) { m_objList.Add(objTool); OnChanged(); }
        public void Insert(int nIndex, Button objTool) { m_objList.Insert(nIndex, objTool); OnChanged(); }
        public void RemoveAt(int nIndex) { m_objList.RemoveAt(nIndex); OnChanged(); }
        public IEnumerator GetEnumerator() { return m_objList.GetEnumerator(); }
    }

    /// <summary>The viewer's toolbar: tools shown on a ToolStrip rebuilt when they change.</summary>
    public class ViewerToolbar
    {
        private readonly ToolCollection m_objTools = new ToolCollection();
        private readonly ImageList m_objImages = new ImageList();
        internal readonly ToolStrip Strip = new ToolStrip();
        internal event ToolClickEventHandler Click;

        internal ViewerToolbar()
        {
            Strip.Dock = DockStyle.Top;
            m_objTools.Changed += (s, e) => Rebuild();
        }

        public ToolCollection Tools { get { return m_objTools; } }
        public ImageList Images { get { return m_objImages; } }
        public bool DisplayToolTips { get { return Strip.ShowItemToolTips; } set { Strip.ShowItemToolTips = value; } }
        public Font Font { get { return Strip.Font; } set { Strip.Font = value; } }

        internal void Rebuild()
        {
            Strip.Items.Clear();
            foreach (Button b in m_objTools)
            {
                if (b.Separator) { Strip.Items.Add(new ToolStripSeparator()); continue; }
                ToolStripButton t = new ToolStripButton(b.Caption);
                t.ToolTipText = b.ToolTip;
                if (b.ImageIndex >= 0 && b.ImageIndex < m_objImages.Images.Count && b.ButtonStyle != ButtonStyle.Text)
                    t.Image = m_objImages.Images[b.ImageIndex];
                t.DisplayStyle = b.ButtonStyle == ButtonStyle.Text || t.Image == null ? ToolStripItemDisplayStyle.Text
                    : b.ButtonStyle == ButtonStyle.Icon ? ToolStripItemDisplayStyle.Image : ToolStripItemDisplayStyle.ImageAndText;
                Button objTool = b;
                t.Click += (s, e) => { if (Click != null) Click(this, new ToolClickEventArgs(objTool)); };
                Strip.Items.Add(t);
            }
        }
    }
}

namespace DataDynamics.ActiveReports.Viewer
{
    using DataDynamics.ActiveReports.Toolbar;
    using Button = DataDynamics.ActiveReports.Toolbar.Button;

    public class ReportViewerSettings
    {
        private readonly Viewer m_objOwner;
        private int m_nCurrentPage;
        internal ReportViewerSettings(Viewer objOwner) { m_objOwner = objOwner; }

        /// <summary>Index of the page shown at the top of the view.</summary>
        public int CurrentPage
        {
            get { return m_nCurrentPage; }
            set { m_nCurrentPage = Math.Max(0, value); m_objOwner.ScrollToPage(m_nCurrentPage); }
        }
        public int MultiplePageCols { get; set; } = 1;
        public int MultiplePageRows { get; set; } = 1;
    }

    public class TableOfContentsSettings
    {
        internal readonly ListBox List = new ListBox();
        internal TableOfContentsSettings() { List.Dock = DockStyle.Left; List.Visible = false; List.Width = 200; }
        public bool Enabled { get { return List.Visible; } set { List.Visible = value; } }
        public string Text { get; set; } = "Contents";
        public int Width { get { return List.Width; } set { List.Width = value; } }
    }

    public class Viewer : UserControl
    {
        private const int mc_nGap = 12;
        private const int mc_nContents = -1, mc_nPrint = -2, mc_nZoomIn = -3, mc_nZoomOut = -4, mc_nPrev = -5, mc_nNext = -6, mc_nHelp = -7;
        private readonly ViewerToolbar m_objToolbar = new ViewerToolbar();
        private readonly ReportViewerSettings m_objReportViewer;
        private readonly TableOfContentsSettings m_objContents = new TableOfContentsSettings();
        private readonly PagePanel m_objPanel;
        private ARDocument m_objDocument;
        private float m_sZoom = 1f;

        public event ToolClickEventHandler ToolClick;

        public Viewer()
        {
            m_objReportViewer = new ReportViewerSettings(this);
            m_objPanel = new PagePanel(this);
            Controls.Add(m_objPanel);
            Controls.Add(m_objContents.List);
            Controls.Add(m_objToolbar.Strip);
            int[] nIds = { mc_nContents, mc_nPrint, 0, mc_nZoomIn, mc_nZoomOut, 0, mc_nPrev, mc_nNext, 0, mc_nHelp };
            string[] szCaptions = { "Contents", "Print", null, "Zoom In", "Zoom Out", null, "Previous Page", "Next Page", null, "Help" };
            for (int i = 0; i < nIds.Length; i++)
            {
                Button b = new Button();
                b.Id = nIds[i]; b.Caption = szCaptions[i]; b.ToolTip = szCaptions[i]; b.ButtonStyle = ButtonStyle.Text;
                b.Separator = szCaptions[i] == null;
                m_objToolbar.Tools.Add(b);
            }
            m_objToolbar.Click += OnToolClick;
            m_objContents.List.SelectedIndexChanged += (s, e) => { if (m_objContents.List.SelectedIndex >= 0) ReportViewer.CurrentPage = m_objContents.List.SelectedIndex; };
        }

        public ARDocument Document
        {
            get { return m_objDocument; }
            set
            {
                if (m_objDocument != null) m_objDocument.PagesChanged -= OnPagesChanged;
                m_objDocument = value;
                if (m_objDocument != null) m_objDocument.PagesChanged += OnPagesChanged;
                OnPagesChanged(this, EventArgs.Empty);
            }
        }

        public ReportViewerSettings ReportViewer { get { return m_objReportViewer; } }
        public TableOfContentsSettings TableOfContents { get { return m_objContents; } }
        public ViewerToolbar Toolbar { get { return m_objToolbar; } }

        private int PageCount { get { return m_objDocument == null ? 0 : m_objDocument.Pages.Count; } }

        private void OnPagesChanged(object sender, EventArgs e)
        {
            m_objContents.List.Items.Clear();
            for (int i = 0; i < PageCount; i++) m_objContents.List.Items.Add("Page " + (i + 1));
            m_objPanel.Relayout();
        }

        private void OnToolClick(object sender, ToolClickEventArgs e)
        {
            switch (e.Tool.Id)
            {
                case mc_nContents: m_objContents.Enabled = !m_objContents.Enabled; break;
                case mc_nPrint: if (m_objDocument != null) m_objDocument.Print(true); break;
                case mc_nZoomIn: m_sZoom = Math.Min(4f, m_sZoom * 1.25f); m_objPanel.Relayout(); break;
                case mc_nZoomOut: m_sZoom = Math.Max(0.25f, m_sZoom / 1.25f); m_objPanel.Relayout(); break;
                case mc_nPrev: ReportViewer.CurrentPage = Math.Max(0, m_objPanel.TopPage() - 1); break;
                case mc_nNext: ReportViewer.CurrentPage = Math.Min(Math.Max(0, PageCount - 1), m_objPanel.TopPage() + 1); break;
                case mc_nHelp:
                    MessageBox.Show(this, "Scroll to move through the pages; Zoom In and Zoom Out change the size; Print sends the pages to a printer.", "Report Viewer");
                    break;
                default: if (ToolClick != null) ToolClick(this, e); break;
            }
        }

        internal void ScrollToPage(int nPage) { m_objPanel.ScrollToPage(nPage); }

        /// <summary>Scrolling surface that paints each page at the zoom, one under the other.</summary>
        private sealed class PagePanel : Panel
        {
            private readonly Viewer m_objOwner;
            private readonly List<Rectangle> m_objRects = new List<Rectangle>();

            internal PagePanel(Viewer objOwner)
            {
                m_objOwner = objOwner;
                Dock = DockStyle.Fill; AutoScroll = true; BackColor = SystemColors.AppWorkspace;
                DoubleBuffered = true;
                SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint, true);
            }

            internal void Relayout()
            {
                m_objRects.Clear();
                int y = mc_nGap, nWidth = 0;
                for (int i = 0; i < m_objOwner.PageCount; i++)
                {
                    ARPage pg = m_objOwner.m_objDocument.Pages[i];
                    Size sz = new Size((int)(pg.Width * 96 * m_objOwner.m_sZoom), (int)(pg.Height * 96 * m_objOwner.m_sZoom));
                    m_objRects.Add(new Rectangle(mc_nGap, y, sz.Width, sz.Height));
                    y += sz.Height + mc_nGap; nWidth = Math.Max(nWidth, sz.Width + 2 * mc_nGap);
                }
                AutoScrollMinSize = new Size(nWidth, y);
                Invalidate();
            }

            internal void ScrollToPage(int nPage)
            {
                if (nPage < m_objRects.Count) AutoScrollPosition = new Point(-AutoScrollPosition.X, m_objRects[nPage].Y - mc_nGap);
            }

            internal int TopPage()
            {
                int y = -AutoScrollPosition.Y + mc_nGap;
                int n = m_objRects.FindIndex(r => r.Bottom >= y);
                return n < 0 ? 0 : n;
            }

            protected override void OnPaint(PaintEventArgs e)
            {
                base.OnPaint(e);
                Graphics g = e.Graphics;
                Point o = AutoScrollPosition;
                int dx = Math.Max(0, (ClientSize.Width - AutoScrollMinSize.Width) / 2);
                for (int i = 0; i < m_objRects.Count; i++)
                {
                    Rectangle r = m_objRects[i];
                    r.Offset(o.X + dx, o.Y);
                    if (!r.IntersectsWith(e.ClipRectangle)) continue;
                    g.FillRectangle(Brushes.Gray, r.X + 3, r.Y + 3, r.Width, r.Height);
                    g.FillRectangle(Brushes.White, r);
                    g.DrawRectangle(Pens.Black, r);
                    m_objOwner.m_objDocument.Pages[i].Draw(g, new RectangleF(r.X / g.DpiX, r.Y / g.DpiY, r.Width / g.DpiX, r.Height / g.DpiY));
                }
            }
        }
    }
}
