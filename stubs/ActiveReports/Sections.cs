// Stand-in for ActiveReports: report sections, the section collection and the data fields
// (namespace DataDynamics.ActiveReports).
// Members: Section (Name, Type, Height, Visible, CanGrow, CanShrink, BackColor, KeepTogether,
// Controls, events Format / BeforePrint / AfterPrint), ReportHeader, ReportFooter, PageHeader,
// PageFooter, GroupHeader (DataField, RepeatStyle, NewPage, NewColumn, ColumnLayout, GroupKeepTogether,
// ColumnGroupKeepTogether), GroupFooter (PrintAtBottom, NewPage, NewColumn, ColumnLayout), Detail
// (ColumnCount, ColumnSpacing, ColumnDirection), SectionCollection (Item, Add, Remove, Insert*HF),
// FieldCollection, Field, and the enums these use.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;

namespace DataDynamics.ActiveReports
{
    public enum SectionType { ReportHeader = 0, PageHeader = 1, GroupHeader = 2, Detail = 3, GroupFooter = 4, PageFooter = 5, ReportFooter = 6 }
    // Numbers as the project's own report enums keep them (CSectionGroup casts by value).
    public enum NewPage { None = 0, Before = 1, After = 2, BeforeAfter = 3 }
    public enum NewColumn { None = 0, Before = 1, After = 2, BeforeAfter = 3 }
    public enum RepeatStyle { None = 0, OnPage = 1, OnColumn = 2, All = 3, OnPageIncludeNoDetail = 4 }
    public enum GroupKeepTogether { None = 0, FirstDetail = 1, All = 2 }
    public enum ColumnDirection { DownAcross = 0, AcrossDown = 1 }

    [Flags]
    public enum LayoutAction { MoveLayout = 1, NextRecord = 2, PrintSection = 4 }

    public abstract class Section
    {
        private readonly ControlCollection m_objControls;
        public string Name { get; set; } = "";
        public float Height { get; set; } = 0.25f;
        public bool Visible { get; set; } = true;
        public bool CanGrow { get; set; } = true;
        public bool CanShrink { get; set; }
        public bool KeepTogether { get; set; }
        public Color BackColor { get; set; } = Color.Transparent;

        public event EventHandler Format;
        public event EventHandler BeforePrint;
        public event EventHandler AfterPrint;

        protected Section() { m_objControls = new ControlCollection(this); }

        public abstract SectionType Type { get; }
        public ControlCollection Controls { get { return m_objControls; } }

        internal void OnFormat() { if (Format != null) Format(this, EventArgs.Empty); }
        internal void OnBeforePrint() { if (BeforePrint != null) BeforePrint(this, EventArgs.Empty); }
        internal void OnAfterPrint() { if (AfterPrint != null) AfterPrint(this, EventArgs.Empty); }

        internal static Section Create(SectionType nType)
        {
            switch (nType)
            {
                case SectionType.ReportHeader: return new ReportHeader();
                case SectionType.ReportFooter: return new ReportFooter();
                case SectionType.PageHeader: return new PageHeader();
                case SectionType.PageFooter: return new PageFooter();
                case SectionType.GroupHeader: return new GroupHeader();
                case SectionType.GroupFooter: return new GroupFooter();
                default: return new Detail();
            }
        }
    }

    public class ReportHeader : Section { public override SectionType Type { get { return SectionType.ReportHeader; } } }
    public class ReportFooter : Section { public override SectionType Type { get { return SectionType.ReportFooter; } } }
    public class PageHeader : Section { public override SectionType Type { get { return SectionType.PageHeader; } } }
    public class PageFooter : Section { public override SectionType Type { get { return SectionType.PageFooter; } } }

    public class GroupHeader : Section
    {
        public string DataField { get; set; }
        public RepeatStyle RepeatStyle { get; set; }
        public NewPage NewPage { get; set; }
        public NewColumn NewColumn { get; set; }
        public bool ColumnLayout { get; set; } = true;
        public GroupKeepTogether GroupKeepTogether { get; set; }
        public bool ColumnGroupKeepTogether { get; set; }
        public override SectionType Type { get { return SectionType.GroupHeader; } }
    }

    public class GroupFooter : Section
    {
        public bool PrintAtBottom { get; set; }
        public NewPage NewPage { get; set; }
        public NewColumn NewColumn { get; set; }
        public bool ColumnLayout { get; set; } = true;
        public override SectionType Type { get { return SectionType.GroupFooter; } }
    }

    public class Detail : Section
    {
        public int ColumnCount { get; set; } = 1;
        public float ColumnSpacing { get; set; }
        public ColumnDirection ColumnDirection { get; set; } = ColumnDirection.DownAcross;
        public override SectionType Type { get { return SectionType.Detail; } }
    }

    /// <summary>
    /// Sections in print order: report header, page header, group headers (outer first), detail,
    /// group footers (inner first), page footer, report footer.
    /// </summary>
    public class SectionCollection : IEnumerable
    {
        private readonly List<Section> m_objList = new List<Section>();

        public int Count { get { return m_objList.Count; } }
        public Section this[int nIndex] { get { return m_objList[nIndex]; } }
        public Section this[string szName] { get { return Find(szName); } }

        private Section Find(string szName)
        {
            return m_objList.Find(s => string.Equals(s.Name, szName, StringComparison.OrdinalIgnoreCase));
        }

        internal int IndexOf(Section objSection) { return m_objList.IndexOf(objSection); }
        internal List<Section> List { get { return m_objList; } }

        /// <summary>Adds a section of the given type where that type belongs in the print order.</summary>
        public Section Add(SectionType nType, string szName)
        {
            Section s = Section.Create(nType);
            s.Name = szName;
            int nAt;
            switch (nType)
            {
                case SectionType.ReportHeader: nAt = 0; break;
                case SectionType.PageHeader: nAt = m_objList.FindIndex(x => x.Type != SectionType.ReportHeader); break;
                case SectionType.GroupHeader:
                case SectionType.Detail: nAt = m_objList.FindIndex(x => x.Type >= SectionType.Detail); break;
                case SectionType.GroupFooter:
                    nAt = m_objList.FindIndex(x => x.Type == SectionType.Detail) + 1;
                    if (nAt == 0) nAt = m_objList.FindIndex(x => x.Type >= SectionType.GroupFooter);
                    break;
                case SectionType.PageFooter: nAt = m_objList.FindIndex(x => x.Type == SectionType.ReportFooter); break;
                default: nAt = -1; break;
            }
            if (nAt < 0) nAt = m_objList.Count;
            m_objList.Insert(nAt, s);
            return s;
        }

        public void Remove(Section objSection) { m_objList.Remove(objSection); }

        /// <summary>Adds a group header/footer pair inside the existing groups, named GroupHeaderN/GroupFooterN.</summary>
        public void InsertGroupHF()
        {
            int n = 1;
            while (Find("GroupHeader" + n) != null || Find("GroupFooter" + n) != null) n++;
            Add(SectionType.GroupHeader, "GroupHeader" + n);
            Add(SectionType.GroupFooter, "GroupFooter" + n);
        }

        /// <summary>Adds the page header and footer unless the report has them.</summary>
        public void InsertPageHF()
        {
            if (!m_objList.Exists(s => s.Type == SectionType.PageHeader)) Add(SectionType.PageHeader, "PageHeader");
            if (!m_objList.Exists(s => s.Type == SectionType.PageFooter)) Add(SectionType.PageFooter, "PageFooter");
        }

        /// <summary>Adds the report header and footer unless the report has them.</summary>
        public void InsertReportHF()
        {
            if (!m_objList.Exists(s => s.Type == SectionType.ReportHeader)) Add(SectionType.ReportHeader, "ReportHeader");
            if (!m_objList.Exists(s => s.Type == SectionType.ReportFooter)) Add(SectionType.ReportFooter, "ReportFooter");
        }

        internal void Append(Section objSection) { m_objList.Add(objSection); }

        public IEnumerator GetEnumerator() { return m_objList.ToArray().GetEnumerator(); }
    }

    public class Field
    {
        private readonly string m_szName;
        public object Value { get; set; }
        internal Field(string szName) { m_szName = szName; }
        public string Name { get { return m_szName; } }
    }

    public class FieldCollection : IEnumerable
    {
        private readonly List<Field> m_objList = new List<Field>();

        public int Count { get { return m_objList.Count; } }
        public Field this[int nIndex] { get { return m_objList[nIndex]; } }
        public Field this[string szName] { get { return Find(szName); } }

        internal Field Find(string szName)
        {
            return m_objList.Find(f => string.Equals(f.Name, szName, StringComparison.OrdinalIgnoreCase));
        }

        /// <summary>Adds a field of that name; a name already there keeps its field.</summary>
        public Field Add(string szName)
        {
            Field f = Find(szName);
            if (f == null) { f = new Field(szName); m_objList.Add(f); }
            return f;
        }

        internal object[] Snapshot() { return m_objList.ConvertAll(f => f.Value).ToArray(); }
        internal void Restore(object[] objValues)
        {
            for (int i = 0; i < objValues.Length && i < m_objList.Count; i++) m_objList[i].Value = objValues[i];
        }

        public IEnumerator GetEnumerator() { return m_objList.GetEnumerator(); }
    }
}
