// Stand-in for ActiveReports: the report and the run that lays it out into pages
// (namespace DataDynamics.ActiveReports).
// Members: ActiveReport (Sections, Fields, PageSettings, PrintWidth, Document, DataSource, DataMember,
// LayoutAction, PageNumber, CurrentPage, Run, LoadLayout, Dispose; events ReportStart, DataInitialize,
// FetchData, NoData, ReportEnd), ActiveReport.FetchEventArgs, PageSettings.
//
// Layout files (.rpx) read by LoadLayout are plain XML, defined by this stand-in:
//   <ActiveReportLayout PrintWidth="7.5">                      attributes set report members
//     <PageHeader Name="PageHeader" Height="0.5">             one element per section, in print order;
//       <TextBox Name="txtTitle" Left="0" Top="0" Width="7.5"  element name = section type
//                Height="0.3" Font="Arial, 12pt, style=Bold"   (ReportHeader, PageHeader, GroupHeader,
//                Alignment="Center" DataField="Title" />       Detail, GroupFooter, PageFooter, ReportFooter)
//       <Line X1="0" Y1="0.45" X2="7.5" Y2="0.45" />          child elements are controls in index order,
//     </PageHeader>                                           element name = control class (Label, TextBox,
//     <GroupHeader Name="ghRound" DataField="Round" />        RichTextBox, Picture, Shape, Line, SubReport)
//     <Detail Name="Detail" Height="0.2" ColumnCount="3" />   Every other attribute names a public member of
//   </ActiveReportLayout>                                     the object and is converted with its TypeConverter.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Drawing.Printing;
using Margins = DataDynamics.ActiveReports.Document.Margins;
using System.IO;
using System.Reflection;
using System.Xml;
using DataDynamics.ActiveReports.Document;
using ARDocument = DataDynamics.ActiveReports.Document.Document;

namespace DataDynamics.ActiveReports
{
    public class PageSettings
    {
        public Margins Margins { get; set; } = new Margins();
        public PageOrientation Orientation { get; set; } = PageOrientation.Portrait;
        public PaperKind PaperKind { get; set; } = PaperKind.Letter;
        public float PaperWidth { get; set; } = 8.5f;
        public float PaperHeight { get; set; } = 11f;

        /// <summary>Paper size in inches for the kind and orientation.</summary>
        internal SizeF PaperSize(Printer objPrinter)
        {
            SizeF s = new SizeF(8.5f, 11f);
            if (PaperKind == PaperKind.Custom) s = new SizeF(PaperWidth, PaperHeight);
            else if (PaperKind == PaperKind.Legal) s = new SizeF(8.5f, 14f);
            else if (PaperKind == PaperKind.A4) s = new SizeF(8.27f, 11.69f);
            else if (PaperKind != PaperKind.Letter)
                foreach (PaperSize p in objPrinter.PaperSizes)
                    if (p.Kind == PaperKind) { s = new SizeF(p.Width / 100f, p.Height / 100f); break; }
            if (Orientation == PageOrientation.Landscape && s.Width < s.Height) s = new SizeF(s.Height, s.Width);
            return s;
        }
    }

    public class ActiveReport : IDisposable
    {
        public class FetchEventArgs : EventArgs { public bool EOF { get; set; } = true; }
        public delegate void FetchEventHandler(object sender, FetchEventArgs eArgs);

        private readonly SectionCollection m_objSections = new SectionCollection();
        private readonly FieldCollection m_objFields = new FieldCollection();
        private readonly PageSettings m_objPageSettings = new PageSettings();
        private readonly ARDocument m_objDocument = new ARDocument();

        public float PrintWidth { get; set; } = 6.5f;
        public object DataSource { get; set; }
        public string DataMember { get; set; }
        public LayoutAction LayoutAction { get; set; } = mc_nAllActions;

        public event EventHandler ReportStart;
        public event EventHandler DataInitialize;
        public event FetchEventHandler FetchData;
        public event EventHandler NoData;
        public event EventHandler ReportEnd;

        private const LayoutAction mc_nAllActions = LayoutAction.PrintSection | LayoutAction.MoveLayout | LayoutAction.NextRecord;

        public SectionCollection Sections { get { return m_objSections; } }
        public FieldCollection Fields { get { return m_objFields; } }
        public PageSettings PageSettings { get { return m_objPageSettings; } }
        public ARDocument Document { get { return m_objDocument; } }
        public int PageNumber { get { return m_nPageNumber; } }
        public Page CurrentPage { get { return m_objPage; } }

        #region Layout
        /// <summary>Reads the layout from the resource of that name in the type's assembly (format above).</summary>
        public void LoadLayout(Type objType, string szResource)
        {
            using (Stream s = objType.Assembly.GetManifestResourceStream(szResource))
            {
                if (s == null) throw new FileNotFoundException("Report layout resource not found: " + szResource);
                LoadLayout(s);
            }
        }

        public void LoadLayout(Stream objStream)
        {
            XmlDocument doc = new XmlDocument();
            doc.Load(objStream);
            m_objSections.List.Clear();
            SetMembers(this, doc.DocumentElement);
            foreach (XmlNode nSection in doc.DocumentElement.ChildNodes)
            {
                if (!(nSection is XmlElement)) continue;
                Section s = Section.Create((SectionType)Enum.Parse(typeof(SectionType), nSection.Name));
                s.Name = nSection.Name;
                SetMembers(s, (XmlElement)nSection);
                m_objSections.Append(s);
                foreach (XmlNode nControl in nSection.ChildNodes)
                {
                    if (!(nControl is XmlElement)) continue;
                    Type t = typeof(ARControl).Assembly.GetType("DataDynamics.ActiveReports." + nControl.Name, true);
                    ARControl c = (ARControl)Activator.CreateInstance(t);
                    SetMembers(c, (XmlElement)nControl);
                    s.Controls.Add(c);
                }
            }
        }

        private static void SetMembers(object obj, XmlElement el)
        {
            foreach (XmlAttribute a in el.Attributes)
            {
                const BindingFlags f = BindingFlags.Public | BindingFlags.Instance | BindingFlags.IgnoreCase;
                PropertyInfo p = obj.GetType().GetProperty(a.Name, f);
                FieldInfo fi = p == null ? obj.GetType().GetField(a.Name, f) : null;
                Type t = p != null ? p.PropertyType : fi != null ? fi.FieldType : null;
                if (t == null) throw new XmlException("Unknown layout attribute " + el.Name + "." + a.Name);
                object v = TypeDescriptor.GetConverter(t).ConvertFromInvariantString(a.Value);
                if (p != null) p.SetValue(obj, v, null); else fi.SetValue(obj, v);
            }
        }
        #endregion

        #region Run
        private Page m_objPage;
        private int m_nPageNumber;
        private bool m_bEmbedded, m_bBodyEmpty, m_bBreakPending, m_bInBand;
        private float m_sY, m_sBottom, m_sLeft, m_sWidth;
        private int m_nCol;
        private float m_sColTop, m_sRowMax, m_sBandMax;
        private int m_nOpen;
        private List<GroupHeader> m_objHeaders;
        private List<GroupFooter> m_objFooters;
        private Section m_objPH, m_objPF, m_objRH, m_objRF;
        private Detail m_objDetail;
        private bool m_bUnboundDone;

        public void Run() { Run(false); }

        /// <summary>Runs the report: its pages are added to Document.Pages.</summary>
        public void Run(bool bSyncDocument) { RunCore(null, 0, 0); }

        /// <summary>Runs as a subreport onto one open page of the given width; down-across columns turn at
        /// sHeight, the room left below it on the page. Returns the height used.</summary>
        internal float RunEmbedded(Page objTarget, float sWidth, float sHeight) { return RunCore(objTarget, sWidth, sHeight); }

        private float RunCore(Page objTarget, float sWidth, float sHeight)
        {
            m_bEmbedded = objTarget != null;
            m_objPage = null; m_nPageNumber = 0; m_nOpen = 0; m_bInBand = false; m_bBreakPending = false; m_bUnboundDone = false;
            int nFirstPage = m_objDocument.Pages.Count;
            if (ReportStart != null) ReportStart(this, EventArgs.Empty);
            if (DataInitialize != null) DataInitialize(this, EventArgs.Empty);
            IEnumerator<object[]> objRows = OpenSource();

            m_objHeaders = new List<GroupHeader>(); m_objFooters = new List<GroupFooter>();
            m_objPH = m_objPF = m_objRH = m_objRF = null; m_objDetail = null;
            foreach (Section s in m_objSections.List)
            {
                switch (s.Type)
                {
                    case SectionType.PageHeader: m_objPH = s; break;
                    case SectionType.PageFooter: m_objPF = s; break;
                    case SectionType.ReportHeader: m_objRH = s; break;
                    case SectionType.ReportFooter: m_objRF = s; break;
                    case SectionType.Detail: m_objDetail = (Detail)s; break;
                    case SectionType.GroupHeader: m_objHeaders.Add((GroupHeader)s); break;
                    case SectionType.GroupFooter: m_objFooters.Insert(0, (GroupFooter)s); break;  // outer first
                }
            }

            // The first record is read before the first page starts, so the page header shows its fields.
            bool bFirst = Fetch(objRows), bFirstTaken = false;
            if (m_bEmbedded)
            {
                m_objPage = objTarget; m_sY = 0; m_sLeft = 0; m_sWidth = sWidth; m_sBottom = sHeight; m_bBodyEmpty = true;
            }
            else NewPage();
            if (m_objRH != null) PrintSection(m_objRH);

            bool bAny = false, bFetch = true;
            object[] objKeys = null;
            while (true)
            {
                if (bFetch)
                {
                    object[] objBefore = m_objFields.Snapshot();
                    if (!(bFirstTaken ? Fetch(objRows) : bFirst)) break;
                    bFirstTaken = true;
                    object[] objNew = GroupKeys();
                    int k = bAny ? -1 : 0;
                    for (int i = 0; k < 0 && i < objNew.Length; i++) if (!Equals(objNew[i], objKeys[i])) k = i;
                    if (k >= 0 && bAny)
                    {   // footers of the groups that end show the last record of the group
                        object[] objNow = m_objFields.Snapshot();
                        m_objFields.Restore(objBefore);
                        CloseGroups(k);
                        m_objFields.Restore(objNow);
                    }
                    if (k >= 0) OpenGroups(k);
                    objKeys = objNew; bAny = true;
                }
                LayoutAction = mc_nAllActions;
                PrintDetail();
                bFetch = (LayoutAction & LayoutAction.NextRecord) != 0;
            }
            if (!bAny) { if (NoData != null) NoData(this, EventArgs.Empty); }
            else CloseGroups(0);
            if (m_objRF != null) PrintSection(m_objRF);
            EndBand();
            if (!m_bEmbedded) FinishPage();

            for (int i = nFirstPage; i < m_objDocument.Pages.Count; i++)
                foreach (PageItem o in m_objDocument.Pages[i].Items)
                    if (o.PageTotal) o.Text = (m_objDocument.Pages.Count - nFirstPage).ToString();
            if (ReportEnd != null) ReportEnd(this, EventArgs.Empty);
            return m_sY;
        }

        private IEnumerator<object[]> OpenSource()
        {
            object src = DataSource;
            DataSet ds = src as DataSet;
            if (ds != null) src = string.IsNullOrEmpty(DataMember) ? (ds.Tables.Count > 0 ? ds.Tables[0] : null) : ds.Tables[DataMember];
            if (src is DataTable) src = ((DataTable)src).DefaultView;
            if (src is DataView) return ViewRows((DataView)src);
            if (src is IDataReader) return ReaderRows((IDataReader)src);
            return null;
        }

        private IEnumerator<object[]> ViewRows(DataView dv)
        {
            Field[] objFields = new Field[dv.Table.Columns.Count];
            for (int i = 0; i < objFields.Length; i++) objFields[i] = m_objFields.Add(dv.Table.Columns[i].ColumnName);
            foreach (DataRowView r in dv)
            {
                object[] v = r.Row.ItemArray;
                for (int i = 0; i < objFields.Length; i++) objFields[i].Value = v[i];
                yield return v;
            }
        }

        private IEnumerator<object[]> ReaderRows(IDataReader rd)
        {
            Field[] objFields = new Field[rd.FieldCount];
            for (int i = 0; i < objFields.Length; i++) objFields[i] = m_objFields.Add(rd.GetName(i));
            while (rd.Read())
            {
                object[] v = new object[objFields.Length];
                rd.GetValues(v);
                for (int i = 0; i < objFields.Length; i++) objFields[i].Value = v[i];
                yield return v;
            }
        }

        /// <summary>Moves to the next record: from the data source, else from the FetchData handlers.</summary>
        private bool Fetch(IEnumerator<object[]> objRows)
        {
            FetchEventArgs e = new FetchEventArgs();
            if (objRows != null)
            {
                if (!objRows.MoveNext()) return false;
                e.EOF = false;
                if (FetchData != null) FetchData(this, e);
                return true;
            }
            if (FetchData == null)
            {   // no data at all: the detail prints once
                bool b = !m_bUnboundDone; m_bUnboundDone = true; return b;
            }
            FetchData(this, e);
            return !e.EOF;
        }

        private object[] GroupKeys()
        {
            object[] o = new object[m_objHeaders.Count];
            for (int i = 0; i < o.Length; i++)
            {
                Field f = string.IsNullOrEmpty(m_objHeaders[i].DataField) ? null : m_objFields.Find(m_objHeaders[i].DataField);
                o[i] = f == null || f.Value is DBNull ? null : f.Value;
            }
            return o;
        }

        private void OpenGroups(int nFrom)
        {
            for (int i = nFrom; i < m_objHeaders.Count; i++) { m_nOpen = i; PrintSection(m_objHeaders[i]); m_nOpen = i + 1; }
        }

        private void CloseGroups(int nTo)
        {
            for (int i = m_nOpen - 1; i >= nTo; i--)
            {
                m_nOpen = i + 1;
                if (i < m_objFooters.Count) PrintSection(m_objFooters[i]);
                m_nOpen = i;
            }
        }

        /// <summary>Fills bound controls, raises Format and measures; -1 when the section is hidden.</summary>
        private float Prepare(Section s)
        {
            foreach (ARControl c in s.Controls)
            {
                TextBox tb = c as TextBox;
                if (tb != null && tb.SummaryType == SummaryType.PageCount)
                {
                    tb.m_bPageTotal = tb.SummaryRunning == SummaryRunning.None;
                    if (!tb.m_bPageTotal) tb.Text = m_nPageNumber.ToString();
                }
                else if (!string.IsNullOrEmpty(c.DataField))
                {
                    Field f = m_objFields.Find(c.DataField);
                    if (f != null) c.Bind(f.Value);
                }
            }
            s.OnFormat();
            if (!s.Visible) return -1;
            float h = s.Height;
            foreach (ARControl c in s.Controls)
            {
                if (!c.Visible) continue;
                SubReport sr = c as SubReport;
                if (sr != null) sr.RunReport(m_sBottom == float.MaxValue ? float.MaxValue : Math.Max(0, m_sBottom - m_sY - c.Top));
                if (s.CanGrow) h = Math.Max(h, c.Top + c.NeededHeight());
            }
            return h;
        }

        private void Place(Section s, float x, float y, float h)
        {
            s.OnBeforePrint();
            if (s.BackColor.A > 0) { m_objPage.BackColor = s.BackColor; m_objPage.FillRect(x, y, m_sWidth, h); }
            foreach (ARControl c in s.Controls) if (c.Visible) c.Render(m_objPage, x, y);
            s.OnAfterPrint();
        }

        /// <summary>Prints a full-width section at the cursor, breaking the page where it does not fit.</summary>
        private void PrintSection(Section s)
        {
            EndBand();
            GroupHeader gh = s as GroupHeader;
            GroupFooter gf = s as GroupFooter;
            NewPage nBreak = gh != null ? gh.NewPage : gf != null ? gf.NewPage : ActiveReports.NewPage.None;
            if ((m_bBreakPending || (nBreak & ActiveReports.NewPage.Before) != 0) && !m_bBodyEmpty) NewPage();
            m_bBreakPending = false;
            float h = Prepare(s);
            if (h < 0) return;
            float sNeed = h;
            if (gh != null && gh.GroupKeepTogether != GroupKeepTogether.None && m_objDetail != null) sNeed += m_objDetail.Height;
            if (m_sY + sNeed > m_sBottom && !m_bBodyEmpty && !m_bEmbedded) { NewPage(); h = Prepare(s); if (h < 0) return; }
            if (gf != null && gf.PrintAtBottom && !m_bEmbedded) m_sY = Math.Max(m_sY, m_sBottom - h);
            Place(s, m_sLeft, m_sY, h);
            m_sY += h; m_bBodyEmpty = false;
            if ((nBreak & ActiveReports.NewPage.After) != 0) m_bBreakPending = true;
        }

        /// <summary>Prints the detail in its column, obeying the LayoutAction its Format left.</summary>
        private void PrintDetail()
        {
            if (m_objDetail == null) return;
            if (m_bBreakPending && !m_bBodyEmpty) { EndBand(); NewPage(); }
            m_bBreakPending = false;
            if (!m_bInBand) { m_bInBand = true; m_nCol = 0; m_sRowMax = 0; m_sColTop = m_sBandMax = m_sY; }
            float h = Prepare(m_objDetail);
            LayoutAction la = LayoutAction;
            if (h < 0) return;
            bool bPrint = (la & LayoutAction.PrintSection) != 0, bMove = (la & LayoutAction.MoveLayout) != 0;
            int n = Math.Max(1, m_objDetail.ColumnCount);
            float sColWidth = n == 1 ? m_sWidth : (m_sWidth - (n - 1) * m_objDetail.ColumnSpacing) / n;
            if (n > 1 && m_objDetail.ColumnDirection == ColumnDirection.DownAcross)
            {
                if (m_sY + h > m_sBottom && m_sY > m_sColTop)
                {
                    if (m_nCol < n - 1) { m_nCol++; m_sY = m_sColTop; }
                    else NewPage();
                }
            }
            else if (m_nCol == 0 && m_sY + h > m_sBottom && !m_bBodyEmpty) NewPage();
            float x = m_sLeft + m_nCol * (sColWidth + m_objDetail.ColumnSpacing), y = m_sY;
            if (bPrint) { Place(m_objDetail, x, y, h); m_bBodyEmpty = false; }
            if (!bMove) return;
            m_sBandMax = Math.Max(m_sBandMax, y + h);
            if (n > 1 && m_objDetail.ColumnDirection == ColumnDirection.DownAcross) m_sY += h;
            else
            {
                m_sRowMax = Math.Max(m_sRowMax, h);
                if (++m_nCol >= n) { m_sY += m_sRowMax; m_nCol = 0; m_sRowMax = 0; }
            }
        }

        /// <summary>Leaves the detail columns: the cursor goes below the lowest detail printed.</summary>
        private void EndBand()
        {
            if (!m_bInBand) return;
            m_sY = Math.Max(m_sY + m_sRowMax, m_sBandMax);
            m_bInBand = false; m_nCol = 0; m_sRowMax = 0;
        }

        /// <summary>Ends the page (footer) and starts the next with its header and repeating group headers.</summary>
        private void NewPage()
        {
            if (m_bEmbedded) return;
            if (m_objPage != null) FinishPage();
            SizeF sz = m_objPageSettings.PaperSize(m_objDocument.Printer);
            Margins m = m_objPageSettings.Margins;
            m_objPage = new Page();
            m_objPage.Width = sz.Width; m_objPage.Height = sz.Height;
            m_objPage.Orientation = sz.Width > sz.Height ? PageOrientation.Landscape : PageOrientation.Portrait;
            m_objPage.Margins.Left = m.Left; m_objPage.Margins.Right = m.Right; m_objPage.Margins.Top = m.Top; m_objPage.Margins.Bottom = m.Bottom;
            m_objDocument.Pages.Add(m_objPage);
            m_nPageNumber++;
            m_sY = m.Top; m_sLeft = m.Left; m_sWidth = PrintWidth;
            m_sBottom = sz.Height - m.Bottom - (m_objPF != null && m_objPF.Visible ? m_objPF.Height : 0);
            if (m_objPH != null) PrintPlain(m_objPH);
            for (int i = 0; i < m_nOpen; i++)
                if (m_objHeaders[i].RepeatStyle != RepeatStyle.None && m_objHeaders[i].RepeatStyle != RepeatStyle.OnColumn)
                    PrintPlain(m_objHeaders[i]);
            m_bBodyEmpty = true;
            if (m_bInBand) { m_nCol = 0; m_sRowMax = 0; m_sColTop = m_sBandMax = m_sY; }
        }

        private void PrintPlain(Section s)
        {
            float h = Prepare(s);
            if (h < 0) return;
            Place(s, m_sLeft, m_sY, h);
            m_sY += h;
        }

        private void FinishPage()
        {
            if (m_objPF == null) return;
            float h = Prepare(m_objPF);
            if (h < 0) return;
            Place(m_objPF, m_sLeft, m_objPage.Height - m_objPageSettings.Margins.Bottom - h, h);
        }
        #endregion

        public void Dispose() { m_objDocument.Dispose(); }
    }
}
