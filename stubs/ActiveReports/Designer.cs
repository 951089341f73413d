// Stand-in for ActiveReports: the report designer (namespace DataDynamics.ActiveReports.Design). A plain
// surface that shows the report's sections one under the other with their controls; a click selects
// (Ctrl adds), dragging moves a control or its lower-right handle resizes it, dragging a section's lower
// edge sets its height, a click with ToolBoxItem set places a new control of that class, Delete removes
// the selected controls or group section, a right click raises ContextMenuOpen. ExecuteAction carries out
// the alignment, sizing, spacing, order, font, text-alignment, clipboard, grid and group-order actions.
// Members: Designer (Report, NewReport, Selection, IsDirty, ToolBoxItem, DesignUnits, DrawGrid, GridX, GridY,
// SnapGrid, LockControls, ShowDataSourceIcon, QueryActionEnabled, QueryActionChecked, ExecuteAction; events
// SelectionChanged, StatusChanged, LayoutChanged, ContextMenuOpen), Designer.ContextMenuOpenArgs, Selection,
// DesignerAction, ContextMenuTypes, LayoutChangeType, LayoutChangedArgs, MeasurementUnits.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DataDynamics.ActiveReports.Document;

namespace DataDynamics.ActiveReports.Design
{
    public enum MeasurementUnits { Inches = 0, Centimeters = 1 }
    public enum ContextMenuTypes { Report = 0, Section = 1, Control = 2 }
    // Numbers as the project's report designer reads them (frmReportDesigner's LayoutChanged).
    public enum LayoutChangeType { ControlAdd = 0, ControlDelete = 1, Moving = 2, Resizing = 3, MoveEnd = 4, ResizeEnd = 5, Section = 6, SectionDelete = 7, SectionReorder = 8, Size = 11 }

    public enum DesignerAction
    {
        None = 0,
        AlignControlsLefts, AlignControlsCenters, AlignControlsRights, AlignControlsTops, AlignControlsMiddles, AlignControlsBottoms,
        AlignControlsToGrid, SizeControlstoGrid, MakeControlsSameWidth, MakeControlsSameHeight, MakeControlsSameSize,
        MakeHorizSpaceEqual, IncreaseHorizSpace, DecreaseHorizSpace, RemoveHorizSpace,
        MakeVertSpaceEqual, IncreaseVertSpace, DecreaseVertSpace, RemoveVertSpace,
        CenterControlsHorizontally, CenterControlsVertically,
        ControlBringtoFront, ControlSendtoBack, FontBoldToggle, FontItalicToggle, FontUnderlineToggle,
        AlignTextLeft, AlignTextCenter, AlignTextRight, AlignTextJustified,
        Cut, Copy, Paste, DeleteControls, ViewGrid, ReorderGroups,
        // the same actions under the other names the parts use
        BringToFront = ControlBringtoFront, SendToBack = ControlSendtoBack, Delete = DeleteControls,
        Bold = FontBoldToggle, Italic = FontItalicToggle, Underline = FontUnderlineToggle,
        AlignLeft = AlignTextLeft, AlignCenter = AlignTextCenter, AlignRight = AlignTextRight, AlignJustify = AlignTextJustified
    }

    public class LayoutChangedArgs : EventArgs
    {
        private readonly LayoutChangeType m_nType;
        internal LayoutChangedArgs(LayoutChangeType nType) { m_nType = nType; }
        public LayoutChangeType Type { get { return m_nType; } }
    }

    public delegate void LayoutChangedEventHandler(object sender, LayoutChangedArgs e);

    /// <summary>The selected report, sections or controls (first one is the reference for alignment).</summary>
    public class Selection : IEnumerable
    {
        private readonly List<object> m_objList = new List<object>();
        private readonly Designer m_objOwner;
        internal Selection(Designer objOwner) { m_objOwner = objOwner; }

        public int Count { get { return m_objList.Count; } }
        public object this[int nIndex] { get { return m_objList[nIndex]; } }

        /// <summary>Selects this object alone.</summary>
        public void Select(object obj) { m_objList.Clear(); if (obj != null) m_objList.Add(obj); m_objOwner.OnSelectionChanged(); }
        public void Clear() { m_objList.Clear(); m_objOwner.OnSelectionChanged(); }

        internal void Toggle(object obj)
        {
            if (!m_objList.Remove(obj)) { m_objList.RemoveAll(o => !(o is ARControl)); m_objList.Add(obj); }
            m_objOwner.OnSelectionChanged();
        }
        internal void SetMany(IEnumerable<object> obj) { m_objList.Clear(); m_objList.AddRange(obj); m_objOwner.OnSelectionChanged(); }
        internal bool Contains(object obj) { return m_objList.Contains(obj); }
        internal List<ARControl> Controls { get { return m_objList.OfType<ARControl>().ToList(); } }
        internal void Remove(object obj) { m_objList.Remove(obj); }

        public IEnumerator GetEnumerator() { return m_objList.ToArray().GetEnumerator(); }
    }

    public class Designer : UserControl
    {
        public class ContextMenuOpenArgs : EventArgs
        {
            private readonly ContextMenuTypes m_nType;
            internal ContextMenuOpenArgs(ContextMenuTypes nType) { m_nType = nType; }
            public ContextMenuTypes MenuType { get { return m_nType; } }
            public bool Cancel { get; set; }
        }
        public delegate void ContextMenuOpenEventHandler(object sender, ContextMenuOpenArgs eArgs);

        private const int mc_nDpi = 96, mc_nBar = 18, mc_nPad = 8, mc_nHandle = 6;
        private readonly Selection m_objSelection;
        private readonly Surface m_objSurface;
        private ActiveReport m_objReport = new ActiveReport();
        private readonly List<ARControl> m_objClipboard = new List<ARControl>();
        private int m_nGridX = 16, m_nGridY = 16;

        public event EventHandler SelectionChanged;
        public event EventHandler StatusChanged;
        public event LayoutChangedEventHandler LayoutChanged;
        public event ContextMenuOpenEventHandler ContextMenuOpen;

        public Designer()
        {
            m_objSelection = new Selection(this);
            m_objSurface = new Surface(this);
            Controls.Add(m_objSurface);
        }

        public ActiveReport Report { get { return m_objReport; } }
        public Selection Selection { get { return m_objSelection; } }
        public bool IsDirty { get; set; }
        /// <summary>Name of the control class the next click places (Textbox, Line, Picture, ...), or Nothing.</summary>
        public object ToolBoxItem { get; set; }
        public MeasurementUnits DesignUnits { get; set; }
        public bool DrawGrid { get { return m_bGrid; } set { m_bGrid = value; m_objSurface.Invalidate(); } }
        private bool m_bGrid = true;
        public int GridX { get { return m_nGridX; } set { m_nGridX = Math.Max(1, value); m_objSurface.Invalidate(); } }
        public int GridY { get { return m_nGridY; } set { m_nGridY = Math.Max(1, value); m_objSurface.Invalidate(); } }
        public bool SnapGrid { get; set; } = true;
        public bool LockControls { get; set; }
        public bool ShowDataSourceIcon { get; set; }

        /// <summary>Starts an empty report with a page header, detail and page footer.</summary>
        public void NewReport()
        {
            m_objReport = new ActiveReport();
            m_objReport.Sections.Add(SectionType.PageHeader, "PageHeader");
            m_objReport.Sections.Add(SectionType.Detail, "Detail").Height = 2f;
            m_objReport.Sections.Add(SectionType.PageFooter, "PageFooter");
            m_objSelection.Clear();
            IsDirty = false;
        }

        public override void Refresh() { m_objSurface.Relayout(); base.Refresh(); }

        internal void OnSelectionChanged()
        {
            m_objSurface.Invalidate();
            if (SelectionChanged != null) SelectionChanged(this, EventArgs.Empty);
            if (StatusChanged != null) StatusChanged(this, EventArgs.Empty);
        }

        private void OnLayoutChanged(LayoutChangeType nType)
        {
            IsDirty = true;
            m_objSurface.Relayout();
            if (LayoutChanged != null) LayoutChanged(this, new LayoutChangedArgs(nType));
            if (StatusChanged != null) StatusChanged(this, EventArgs.Empty);
        }

        #region Actions
        private float Snap(float v, int nGrid) { return SnapGrid ? (float)Math.Round(v * nGrid) / nGrid : v; }

        private Section SelectedSection()
        {
            foreach (object o in m_objSelection)
            {
                if (o is Section) return (Section)o;
                if (o is ARControl) return ((ARControl)o).Parent;
            }
            return null;
        }

        public bool QueryActionEnabled(DesignerAction nAction)
        {
            int nControls = m_objSelection.Controls.Count;
            switch (nAction)
            {
                case DesignerAction.Paste: return m_objClipboard.Count > 0 && SelectedSection() != null;
                case DesignerAction.Cut: case DesignerAction.Copy: case DesignerAction.DeleteControls:
                case DesignerAction.ControlBringtoFront: case DesignerAction.ControlSendtoBack:
                case DesignerAction.AlignControlsToGrid: case DesignerAction.SizeControlstoGrid:
                case DesignerAction.CenterControlsHorizontally: case DesignerAction.CenterControlsVertically:
                    return nControls > 0 && !LockControls;
                case DesignerAction.FontBoldToggle: case DesignerAction.FontItalicToggle: case DesignerAction.FontUnderlineToggle:
                case DesignerAction.AlignTextLeft: case DesignerAction.AlignTextCenter: case DesignerAction.AlignTextRight: case DesignerAction.AlignTextJustified:
                    return m_objSelection.Controls.OfType<TextControl>().Any();
                case DesignerAction.ViewGrid: return true;
                case DesignerAction.ReorderGroups: return m_objReport.Sections.List.Count(s => s.Type == SectionType.GroupHeader) > 1;
                case DesignerAction.None: return false;
                default: return nControls > 1 && !LockControls;     // alignment, sizing and spacing of several controls
            }
        }

        public bool QueryActionChecked(DesignerAction nAction)
        {
            List<TextControl> t = m_objSelection.Controls.OfType<TextControl>().ToList();
            switch (nAction)
            {
                case DesignerAction.ViewGrid: return DrawGrid;
                case DesignerAction.FontBoldToggle: return t.Count > 0 && t.All(c => c.Font.Bold);
                case DesignerAction.FontItalicToggle: return t.Count > 0 && t.All(c => c.Font.Italic);
                case DesignerAction.FontUnderlineToggle: return t.Count > 0 && t.All(c => c.Font.Underline);
                case DesignerAction.AlignTextLeft: return t.Count > 0 && t.All(c => c.Alignment == TextAlignment.Left);
                case DesignerAction.AlignTextCenter: return t.Count > 0 && t.All(c => c.Alignment == TextAlignment.Center);
                case DesignerAction.AlignTextRight: return t.Count > 0 && t.All(c => c.Alignment == TextAlignment.Right);
                case DesignerAction.AlignTextJustified: return t.Count > 0 && t.All(c => c.Alignment == TextAlignment.Justify);
                default: return false;
            }
        }

        public void ExecuteAction(DesignerAction nAction)
        {
            if (!QueryActionEnabled(nAction)) return;
            List<ARControl> c = m_objSelection.Controls;
            ARControl r = c.Count > 0 ? c[0] : null;
            LayoutChangeType nChange = LayoutChangeType.Moving;
            switch (nAction)
            {
                case DesignerAction.AlignControlsLefts: c.ForEach(o => o.Left = r.Left); break;
                case DesignerAction.AlignControlsRights: c.ForEach(o => o.Left = r.Left + r.Width - o.Width); break;
                case DesignerAction.AlignControlsCenters: c.ForEach(o => o.Left = r.Left + (r.Width - o.Width) / 2); break;
                case DesignerAction.AlignControlsTops: c.ForEach(o => o.Top = r.Top); break;
                case DesignerAction.AlignControlsBottoms: c.ForEach(o => o.Top = r.Top + r.Height - o.Height); break;
                case DesignerAction.AlignControlsMiddles: c.ForEach(o => o.Top = r.Top + (r.Height - o.Height) / 2); break;
                case DesignerAction.AlignControlsToGrid: c.ForEach(o => { o.Left = Snap(o.Left, m_nGridX); o.Top = Snap(o.Top, m_nGridY); }); break;
                case DesignerAction.SizeControlstoGrid:
                    c.ForEach(o => { o.Width = Snap(o.Width, m_nGridX); o.Height = Snap(o.Height, m_nGridY); }); nChange = LayoutChangeType.Resizing; break;
                case DesignerAction.MakeControlsSameWidth: c.ForEach(o => o.Width = r.Width); nChange = LayoutChangeType.Resizing; break;
                case DesignerAction.MakeControlsSameHeight: c.ForEach(o => o.Height = r.Height); nChange = LayoutChangeType.Resizing; break;
                case DesignerAction.MakeControlsSameSize: c.ForEach(o => o.Size = r.Size); nChange = LayoutChangeType.Resizing; break;
                case DesignerAction.MakeHorizSpaceEqual: Space(c, true, null); break;
                case DesignerAction.IncreaseHorizSpace: Space(c, true, 1f / m_nGridX); break;
                case DesignerAction.DecreaseHorizSpace: Space(c, true, -1f / m_nGridX); break;
                case DesignerAction.RemoveHorizSpace: Space(c, true, 0f); break;
                case DesignerAction.MakeVertSpaceEqual: Space(c, false, null); break;
                case DesignerAction.IncreaseVertSpace: Space(c, false, 1f / m_nGridY); break;
                case DesignerAction.DecreaseVertSpace: Space(c, false, -1f / m_nGridY); break;
                case DesignerAction.RemoveVertSpace: Space(c, false, 0f); break;
                case DesignerAction.CenterControlsHorizontally:
                    { float l = c.Min(o => o.Left), w = c.Max(o => o.Left + o.Width) - l, d = (m_objReport.PrintWidth - w) / 2 - l; c.ForEach(o => o.Left += d); }
                    break;
                case DesignerAction.CenterControlsVertically:
                    {
                        float t = c.Min(o => o.Top), h = c.Max(o => o.Top + o.Height) - t, d = (r.Parent.Height - h) / 2 - t;
                        c.ForEach(o => o.Top += d);
                    }
                    break;
                case DesignerAction.ControlBringtoFront: c.ForEach(o => o.BringToFront()); nChange = LayoutChangeType.ResizeEnd; break;
                case DesignerAction.ControlSendtoBack: c.ForEach(o => o.SendToBack()); nChange = LayoutChangeType.ResizeEnd; break;
                case DesignerAction.FontBoldToggle: ToggleFont(FontStyle.Bold); return;
                case DesignerAction.FontItalicToggle: ToggleFont(FontStyle.Italic); return;
                case DesignerAction.FontUnderlineToggle: ToggleFont(FontStyle.Underline); return;
                case DesignerAction.AlignTextLeft: SetAlign(TextAlignment.Left); return;
                case DesignerAction.AlignTextCenter: SetAlign(TextAlignment.Center); return;
                case DesignerAction.AlignTextRight: SetAlign(TextAlignment.Right); return;
                case DesignerAction.AlignTextJustified: SetAlign(TextAlignment.Justify); return;
                case DesignerAction.Copy: m_objClipboard.Clear(); m_objClipboard.AddRange(c.Select(Clone)); OnSelectionChanged(); return;
                case DesignerAction.Cut: m_objClipboard.Clear(); m_objClipboard.AddRange(c.Select(Clone)); DeleteControls(); return;
                case DesignerAction.DeleteControls: DeleteControls(); return;
                case DesignerAction.Paste:
                    {
                        Section s = SelectedSection();
                        List<object> objNew = new List<object>();
                        foreach (ARControl o in m_objClipboard)
                        {   // the copy goes one grid step down and right of the original
                            ARControl n = Clone(o); n.Name = UniqueName(n.GetType().Name);
                            n.Left += 1f / m_nGridX; n.Top += 1f / m_nGridY;
                            s.Controls.Add(n); objNew.Add(n);
                        }
                        m_objSelection.SetMany(objNew);
                        nChange = LayoutChangeType.ControlAdd;
                    }
                    break;
                case DesignerAction.ViewGrid: DrawGrid = !DrawGrid; if (StatusChanged != null) StatusChanged(this, EventArgs.Empty); return;
                case DesignerAction.ReorderGroups: if (!ReorderGroups()) return; nChange = LayoutChangeType.SectionReorder; break;
            }
            OnLayoutChanged(nChange);
        }

        /// <summary>Spaces controls (ordered by position) equally, or widens each gap by the step (0 closes them).</summary>
        private static void Space(List<ARControl> c, bool bHoriz, float? sStep)
        {
            Func<ARControl, float> pos = o => bHoriz ? o.Left : o.Top, len = o => bHoriz ? o.Width : o.Height;
            Action<ARControl, float> set = (o, v) => { if (bHoriz) o.Left = v; else o.Top = v; };
            List<ARControl> s = c.OrderBy(pos).ToList();
            float sGap = (pos(s[s.Count - 1]) + len(s[s.Count - 1]) - pos(s[0]) - s.Sum(len)) / (s.Count - 1);
            for (int i = 1; i < s.Count; i++)
            {
                if (sStep.HasValue && sStep.Value != 0) set(s[i], pos(s[i]) + sStep.Value * i);
                else set(s[i], pos(s[i - 1]) + len(s[i - 1]) + (sStep.HasValue ? 0 : sGap));
            }
        }

        private void ToggleFont(FontStyle n)
        {
            bool bOn = !m_objSelection.Controls.OfType<TextControl>().All(t => (t.Font.Style & n) != 0);
            foreach (TextControl t in m_objSelection.Controls.OfType<TextControl>())
                t.Font = new Font(t.Font, bOn ? t.Font.Style | n : t.Font.Style & ~n);
            OnLayoutChanged(LayoutChangeType.ResizeEnd);
        }

        private void SetAlign(TextAlignment n)
        {
            foreach (TextControl t in m_objSelection.Controls.OfType<TextControl>()) t.Alignment = n;
            OnLayoutChanged(LayoutChangeType.ResizeEnd);
        }

        private void DeleteControls()
        {
            foreach (ARControl o in m_objSelection.Controls) if (o.Parent != null) o.Parent.Controls.Remove(o);
            m_objSelection.Clear();
            OnLayoutChanged(LayoutChangeType.ControlDelete);
        }

        /// <summary>A copy as the clipboard keeps it: its own border, and its tag in text form.</summary>
        private static ARControl Clone(ARControl o)
        {
            ARControl n = (ARControl)typeof(object).GetMethod("MemberwiseClone", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(o, null);
            Border b = new Border();
            b.LeftColor = o.Border.LeftColor; b.RightColor = o.Border.RightColor; b.TopColor = o.Border.TopColor; b.BottomColor = o.Border.BottomColor;
            b.LeftStyle = o.Border.LeftStyle; b.RightStyle = o.Border.RightStyle; b.TopStyle = o.Border.TopStyle; b.BottomStyle = o.Border.BottomStyle;
            n.Border = b;
            n.m_objParent = null;
            if (n.Tag != null && !(n.Tag is string)) n.Tag = n.Tag.ToString();
            return n;
        }

        private string UniqueName(string szBase)
        {
            HashSet<string> szUsed = new HashSet<string>(m_objReport.Sections.List.SelectMany(s => s.Controls.Cast<ARControl>()).Select(o => o.Name), StringComparer.OrdinalIgnoreCase);
            int n = 1;
            while (szUsed.Contains(szBase + n)) n++;
            return szBase + n;
        }

        /// <summary>Lets the user move group header/footer pairs up or down; true when the order changed.</summary>
        private bool ReorderGroups()
        {
            List<Section> objList = m_objReport.Sections.List;
            List<GroupHeader> objHeaders = objList.OfType<GroupHeader>().ToList();
            List<GroupFooter> objFooters = objList.OfType<GroupFooter>().Reverse().ToList();   // outer first
            using (Form frm = new Form())
            using (ListBox lst = new ListBox())
            using (System.Windows.Forms.Button cmdUp = new System.Windows.Forms.Button(), cmdDown = new System.Windows.Forms.Button(), cmdOK = new System.Windows.Forms.Button())
            {
                frm.Text = "Reorder Groups"; frm.ClientSize = new Size(300, 220); frm.FormBorderStyle = FormBorderStyle.FixedDialog;
                lst.SetBounds(8, 8, 200, 204); lst.Items.AddRange(objHeaders.Select(h => h.Name).ToArray());
                cmdUp.Text = "Up"; cmdUp.SetBounds(216, 8, 76, 24); cmdDown.Text = "Down"; cmdDown.SetBounds(216, 40, 76, 24);
                cmdOK.Text = "OK"; cmdOK.SetBounds(216, 188, 76, 24); cmdOK.DialogResult = DialogResult.OK; frm.AcceptButton = cmdOK;
                Action<int> move = d =>
                {
                    int i = lst.SelectedIndex, j = i + d;
                    if (i < 0 || j < 0 || j >= lst.Items.Count) return;
                    object o = lst.Items[i]; lst.Items.RemoveAt(i); lst.Items.Insert(j, o); lst.SelectedIndex = j;
                };
                cmdUp.Click += (s, e) => move(-1); cmdDown.Click += (s, e) => move(1);
                frm.Controls.AddRange(new Control[] { lst, cmdUp, cmdDown, cmdOK });
                if (frm.ShowDialog(this) != DialogResult.OK) return false;
                List<int> nOrder = lst.Items.Cast<string>().Select(n => objHeaders.FindIndex(h => h.Name == n)).ToList();
                if (nOrder.SequenceEqual(Enumerable.Range(0, nOrder.Count))) return false;
                int nFirstH = objList.IndexOf(objHeaders[0]);
                objList.RemoveAll(s => s is GroupHeader || s is GroupFooter);
                objList.InsertRange(nFirstH, nOrder.Select(i => (Section)objHeaders[i]));
                int nAfterDetail = objList.FindIndex(s => s.Type == SectionType.Detail) + 1;
                if (nAfterDetail == 0) nAfterDetail = nFirstH + nOrder.Count;
                objList.InsertRange(nAfterDetail, nOrder.Where(i => i < objFooters.Count).Select(i => (Section)objFooters[i]).Reverse());
                return true;
            }
        }
        #endregion

        /// <summary>The drawing and mouse surface.</summary>
        private sealed class Surface : Panel
        {
            private readonly Designer m_objOwner;
            private readonly List<KeyValuePair<Section, Rectangle>> m_objAreas = new List<KeyValuePair<Section, Rectangle>>();
            private enum Drag { None, Move, Resize, Section }
            private Drag m_nDrag;
            private Point m_ptStart;
            private Section m_objDragSection;
            private Dictionary<ARControl, RectangleF> m_objStart;
            private float m_sStartHeight;

            internal Surface(Designer objOwner)
            {
                m_objOwner = objOwner;
                Dock = DockStyle.Fill; AutoScroll = true; BackColor = SystemColors.AppWorkspace; DoubleBuffered = true;
                SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.Selectable, true);
            }

            private ActiveReport Report { get { return m_objOwner.m_objReport; } }

            internal void Relayout()
            {
                m_objAreas.Clear();
                int y = mc_nPad, w = (int)(Report.PrintWidth * mc_nDpi);
                foreach (Section s in Report.Sections.List)
                {
                    y += mc_nBar;
                    int h = Math.Max(1, (int)(s.Height * mc_nDpi));
                    m_objAreas.Add(new KeyValuePair<Section, Rectangle>(s, new Rectangle(mc_nPad, y, w, h)));
                    y += h;
                }
                AutoScrollMinSize = new Size(w + 2 * mc_nPad, y + mc_nPad);
                Invalidate();
            }

            private Point Doc(Point p) { return new Point(p.X - AutoScrollPosition.X, p.Y - AutoScrollPosition.Y); }

            private static RectangleF Pixels(ARControl c, Rectangle a)
            {
                return new RectangleF(a.X + c.Left * mc_nDpi, a.Y + c.Top * mc_nDpi, Math.Max(3, c.Width * mc_nDpi), Math.Max(3, c.Height * mc_nDpi));
            }

            protected override void OnPaint(PaintEventArgs e)
            {
                if (m_objAreas.Count != Report.Sections.Count) { Relayout(); return; }
                Graphics g = e.Graphics;
                g.TranslateTransform(AutoScrollPosition.X, AutoScrollPosition.Y);
                foreach (KeyValuePair<Section, Rectangle> kv in m_objAreas)
                {
                    Section s = kv.Key; Rectangle a = kv.Value;
                    bool bSel = m_objOwner.m_objSelection.Contains(s);
                    g.FillRectangle(bSel ? SystemBrushes.Highlight : SystemBrushes.ControlDark, a.X, a.Y - mc_nBar, a.Width, mc_nBar);
                    g.DrawString(s.Name, Font, bSel ? SystemBrushes.HighlightText : SystemBrushes.ControlText, a.X + 4, a.Y - mc_nBar + 2);
                    g.FillRectangle(Brushes.White, a);
                    if (m_objOwner.DrawGrid)
                        for (float x = 0; x < a.Width; x += mc_nDpi / (float)m_objOwner.GridX)
                            for (float y = 0; y < a.Height; y += mc_nDpi / (float)m_objOwner.GridY)
                                if (x % (mc_nDpi / 4f) < 1 || y % (mc_nDpi / 4f) < 1) g.FillRectangle(Brushes.LightGray, a.X + x, a.Y + y, 1, 1);
                    Page pg = new Page();
                    pg.Width = Report.PrintWidth; pg.Height = Math.Max(0.01f, s.Height);
                    foreach (ARControl c in s.Controls) c.Render(pg, 0, 0);
                    System.Drawing.Drawing2D.GraphicsState st = g.Save();
                    g.SetClip(a);
                    pg.Draw(g, new RectangleF(a.X / g.DpiX, a.Y / g.DpiY, a.Width / g.DpiX, a.Height / g.DpiY));
                    g.Restore(st);
                    foreach (ARControl c in s.Controls)
                    {
                        RectangleF r = Pixels(c, a);
                        TextControl t = c as TextControl;
                        if (t != null && string.IsNullOrEmpty(t.Text))
                            g.DrawString(string.IsNullOrEmpty(c.DataField) ? c.Name : c.DataField, Font, Brushes.Gray, r);
                        using (Pen p = new Pen(Color.Silver) { DashStyle = System.Drawing.Drawing2D.DashStyle.Dot }) g.DrawRectangle(p, r.X, r.Y, r.Width, r.Height);
                        if (m_objOwner.m_objSelection.Contains(c))
                        {
                            g.DrawRectangle(SystemPens.Highlight, r.X - 1, r.Y - 1, r.Width + 2, r.Height + 2);
                            g.FillRectangle(SystemBrushes.Highlight, r.Right - mc_nHandle / 2, r.Bottom - mc_nHandle / 2, mc_nHandle, mc_nHandle);
                        }
                    }
                }
            }

            /// <summary>The section under the point, the control under it (topmost), and whether it is on a handle or edge.</summary>
            private Section HitTest(Point p, out ARControl objControl, out Drag nDrag)
            {
                objControl = null; nDrag = Drag.None;
                foreach (KeyValuePair<Section, Rectangle> kv in m_objAreas)
                {
                    Rectangle a = kv.Value;
                    if (Math.Abs(p.Y - a.Bottom) <= 3 && p.X >= a.X && p.X <= a.Right) { nDrag = Drag.Section; return kv.Key; }
                    if (p.Y < a.Y - mc_nBar || p.Y > a.Bottom || p.X < a.X || p.X > a.Right) continue;
                    for (int i = kv.Key.Controls.Count - 1; i >= 0; i--)
                    {
                        ARControl c = kv.Key.Controls[i];
                        RectangleF r = Pixels(c, a);
                        if (m_objOwner.m_objSelection.Contains(c) && Math.Abs(p.X - r.Right) <= mc_nHandle && Math.Abs(p.Y - r.Bottom) <= mc_nHandle)
                        { objControl = c; nDrag = Drag.Resize; return kv.Key; }
                        if (r.Contains(p)) { objControl = c; nDrag = Drag.Move; return kv.Key; }
                    }
                    return kv.Key;
                }
                return null;
            }

            protected override void OnMouseDown(MouseEventArgs e)
            {
                Focus();
                Point p = Doc(e.Location);
                ARControl c; Drag nDrag;
                Section s = HitTest(p, out c, out nDrag);
                Selection sel = m_objOwner.m_objSelection;
                if (e.Button == MouseButtons.Right)
                {
                    if (c != null && !sel.Contains(c)) sel.Select(c); else if (c == null && s != null) sel.Select(s);
                    ContextMenuOpenArgs a = new ContextMenuOpenArgs(c != null ? ContextMenuTypes.Control : s != null ? ContextMenuTypes.Section : ContextMenuTypes.Report);
                    if (m_objOwner.ContextMenuOpen != null) m_objOwner.ContextMenuOpen(m_objOwner, a);
                    return;
                }
                if (s != null && nDrag == Drag.None && c == null && m_objOwner.ToolBoxItem != null) { Place(s, p); return; }
                if (c == null)
                {
                    if (s == null) sel.Select(Report); else sel.Select(s);
                    if (nDrag == Drag.Section && !m_objOwner.LockControls) { m_nDrag = Drag.Section; m_objDragSection = s; m_sStartHeight = s.Height; m_ptStart = p; }
                    return;
                }
                if ((ModifierKeys & (Keys.Control | Keys.Shift)) != 0) { sel.Toggle(c); return; }
                if (!sel.Contains(c)) sel.Select(c);
                if (m_objOwner.LockControls) return;
                m_nDrag = nDrag; m_ptStart = p;
                m_objStart = sel.Controls.ToDictionary(o => o, o => o.Bounds);
            }

            private void Place(Section s, Point p)
            {
                string szName = Convert.ToString(m_objOwner.ToolBoxItem);
                Type t = typeof(ARControl).Assembly.GetTypes().FirstOrDefault(x => x.IsSubclassOf(typeof(ARControl)) && !x.IsAbstract
                    && string.Equals(x.Name, szName, StringComparison.OrdinalIgnoreCase));
                if (t == null) return;
                Rectangle a = m_objAreas.First(kv => kv.Key == s).Value;
                ARControl c = (ARControl)Activator.CreateInstance(t);
                c.Name = m_objOwner.UniqueName(t.Name);
                c.Left = m_objOwner.Snap((p.X - a.X) / (float)mc_nDpi, m_objOwner.GridX);
                c.Top = m_objOwner.Snap((p.Y - a.Y) / (float)mc_nDpi, m_objOwner.GridY);
                if (c is Line) { ((Line)c).X2 = c.Left + 1f; ((Line)c).Y2 = c.Top; }
                s.Controls.Add(c);
                m_objOwner.ToolBoxItem = null;
                m_objOwner.m_objSelection.Select(c);
                m_objOwner.OnLayoutChanged(LayoutChangeType.ControlAdd);
            }

            protected override void OnMouseMove(MouseEventArgs e)
            {
                if (m_nDrag == Drag.None) return;
                Point p = Doc(e.Location);
                float dx = (p.X - m_ptStart.X) / (float)mc_nDpi, dy = (p.Y - m_ptStart.Y) / (float)mc_nDpi;
                if (m_nDrag == Drag.Section)
                {
                    m_objDragSection.Height = Math.Max(0, m_objOwner.Snap(m_sStartHeight + dy, m_objOwner.GridY));
                    Relayout();
                    return;
                }
                foreach (KeyValuePair<ARControl, RectangleF> kv in m_objStart)
                {
                    if (m_nDrag == Drag.Move)
                    {
                        kv.Key.Left = m_objOwner.Snap(kv.Value.X + dx, m_objOwner.GridX);
                        kv.Key.Top = m_objOwner.Snap(kv.Value.Y + dy, m_objOwner.GridY);
                    }
                    else
                    {
                        kv.Key.Width = Math.Max(0, m_objOwner.Snap(kv.Value.Width + dx, m_objOwner.GridX));
                        kv.Key.Height = Math.Max(0, m_objOwner.Snap(kv.Value.Height + dy, m_objOwner.GridY));
                    }
                }
                m_objOwner.OnLayoutChanged(m_nDrag == Drag.Move ? LayoutChangeType.Moving : LayoutChangeType.Resizing);
            }

            protected override void OnMouseUp(MouseEventArgs e)
            {
                Drag n = m_nDrag;
                m_nDrag = Drag.None;
                if (n == Drag.Section) m_objOwner.OnLayoutChanged(LayoutChangeType.Section);
                else if (n == Drag.Move && Doc(e.Location) != m_ptStart) m_objOwner.OnLayoutChanged(LayoutChangeType.MoveEnd);
                else if (n == Drag.Resize) m_objOwner.OnLayoutChanged(LayoutChangeType.ResizeEnd);
            }

            protected override void OnKeyDown(KeyEventArgs e)
            {
                base.OnKeyDown(e);
                if (e.KeyCode != Keys.Delete) return;
                Selection sel = m_objOwner.m_objSelection;
                if (sel.Controls.Count > 0) { m_objOwner.ExecuteAction(DesignerAction.DeleteControls); return; }
                Section s = sel.Count == 1 ? sel[0] as Section : null;
                if (s == null || s.Type == SectionType.Detail) return;
                // a header goes with its footer: group pairs by nesting, page and report pairs by type
                List<Section> objList = Report.Sections.List;
                Section objOther = null;
                if (s is GroupHeader || s is GroupFooter)
                {
                    List<GroupHeader> h = objList.OfType<GroupHeader>().ToList();
                    List<GroupFooter> f = objList.OfType<GroupFooter>().Reverse().ToList();
                    int i = s is GroupHeader ? h.IndexOf((GroupHeader)s) : f.IndexOf((GroupFooter)s);
                    objOther = s is GroupHeader ? (i < f.Count ? (Section)f[i] : null) : (i < h.Count ? h[i] : null);
                }
                else
                {
                    SectionType nOther = s.Type == SectionType.PageHeader ? SectionType.PageFooter : s.Type == SectionType.PageFooter ? SectionType.PageHeader
                        : s.Type == SectionType.ReportHeader ? SectionType.ReportFooter : SectionType.ReportHeader;
                    objOther = objList.FirstOrDefault(x => x.Type == nOther);
                }
                objList.Remove(s);
                if (objOther != null) objList.Remove(objOther);
                sel.Select(Report);
                m_objOwner.OnLayoutChanged(LayoutChangeType.SectionDelete);
            }

            protected override bool IsInputKey(Keys k) { return k == Keys.Delete || base.IsInputKey(k); }
        }
    }
}
