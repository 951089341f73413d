// Stand-in for ComponentOne's grid control (C1.Win.C1FlexGrid): cell styles.
// Members written:
//   CellStyle: Name, BackColor, ForeColor, Font, TextAlign, WordWrap, Format, Border, Margins,
//     ParseString(text), BuildString()
//   CellBorder: Style, Width, Color, Direction
//   CellStyleCollection: New(definition), Item(name), Item(CellStyleEnum), Add(name),
//     Add(name, basedOn), Normal, Alternate, Fixed, Highlight, Focus, Search, Frozen, EmptyArea
//   CellStyleEnum
// A style keeps only what was set on it and takes the rest from its parent (Normal for the
// built-in and added styles), and Normal takes the rest from the grid. Definitions are written
// "Name{Key:Value;...}" with a tab between styles; keys other than those above are skipped.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.Globalization;
using System.Text;
using System.Windows.Forms;

namespace C1.Win.C1FlexGrid
{
    public class CellBorder
    {
        private readonly CellStyle m_objStyle;
        private BorderStyleEnum m_eStyle = BorderStyleEnum.Flat;
        private int m_nWidth = 1;
        private Color m_objColor = SystemColors.ControlDark;
        private BorderDirEnum m_eDirection = BorderDirEnum.Both;

        internal CellBorder(CellStyle owner) { m_objStyle = owner; }

        public BorderStyleEnum Style { get => m_eStyle; set { m_eStyle = value; m_objStyle.Changed(); } }
        public int Width { get => m_nWidth; set { m_nWidth = value; m_objStyle.Changed(); } }
        public Color Color { get => m_objColor; set { m_objColor = value; m_objStyle.Changed(); } }
        public BorderDirEnum Direction { get => m_eDirection; set { m_eDirection = value; m_objStyle.Changed(); } }

        internal void CopyFrom(CellBorder b)
        {
            m_eStyle = b.m_eStyle; m_nWidth = b.m_nWidth; m_objColor = b.m_objColor; m_eDirection = b.m_eDirection;
        }

        internal void Parse(string s)
        {
            // Style,Width,Color,Direction as in "Flat,1,ControlDark,Both"
            string[] parts = s.Split(',');
            if (parts.Length > 0) Enum.TryParse(parts[0].Trim(), true, out m_eStyle);
            if (parts.Length > 1) int.TryParse(parts[1].Trim(), out m_nWidth);
            if (parts.Length > 2) m_objColor = CellStyle.ParseColor(parts[2]);
            if (parts.Length > 3) Enum.TryParse(parts[3].Trim(), true, out m_eDirection);
        }

        public override string ToString() =>
            string.Format("{0},{1},{2},{3}", m_eStyle, m_nWidth, CellStyle.ColorToString(m_objColor), m_eDirection);
    }

    public class CellStyle
    {
        private static readonly string[] s_aKeys = { "BackColor", "ForeColor", "Font", "TextAlign", "WordWrap", "Format" };
        private readonly Dictionary<string, object> m_objOwn = new Dictionary<string, object>();
        private CellBorder m_objBorder;
        private Margins m_objMargins;
        internal CellStyle Parent;
        internal CellStyleCollection Owner;

        internal CellStyle(string name, CellStyleCollection owner, CellStyle parent)
        {
            Name = name; Owner = owner; Parent = parent;
        }

        public string Name { get; }

        public Color BackColor { get => (Color)Get("BackColor"); set => Set("BackColor", value); }
        public Color ForeColor { get => (Color)Get("ForeColor"); set => Set("ForeColor", value); }
        public Font Font { get => (Font)Get("Font"); set => Set("Font", value); }
        public TextAlignEnum TextAlign { get => (TextAlignEnum)Get("TextAlign"); set => Set("TextAlign", value); }
        public bool WordWrap { get => (bool)Get("WordWrap"); set => Set("WordWrap", value); }
        public string Format { get => (string)Get("Format"); set => Set("Format", value); }

        /// <summary>The style's own border; the first read copies the inherited one.</summary>
        public CellBorder Border
        {
            get
            {
                if (m_objBorder == null)
                {
                    m_objBorder = new CellBorder(this);
                    CellBorder inherited = InheritedBorder();
                    if (inherited != null) m_objBorder.CopyFrom(inherited);
                }
                return m_objBorder;
            }
        }

        /// <summary>The style's own margins; the first read copies the inherited ones.</summary>
        public Margins Margins
        {
            get
            {
                if (m_objMargins == null)
                {
                    Margins inherited = InheritedMargins();
                    m_objMargins = inherited != null ? (Margins)inherited.Clone() : new Margins(2, 2, 1, 1);
                }
                return m_objMargins;
            }
        }

        private CellBorder InheritedBorder()
        {
            for (CellStyle s = Parent; s != null; s = s.Parent)
                if (s.m_objBorder != null) return s.m_objBorder;
            return null;
        }

        private Margins InheritedMargins()
        {
            for (CellStyle s = Parent; s != null; s = s.Parent)
                if (s.m_objMargins != null) return s.m_objMargins;
            return null;
        }

        internal bool HasOwn(string key) => m_objOwn.ContainsKey(key);

        internal object Get(string key)
        {
            for (CellStyle s = this; s != null; s = s.Parent)
                if (s.m_objOwn.TryGetValue(key, out object v)) return v;
            C1FlexGrid grid = Owner?.Grid;
            switch (key)
            {
                case "BackColor": return grid != null ? grid.BackColor : SystemColors.Window;
                case "ForeColor": return grid != null ? grid.ForeColor : SystemColors.WindowText;
                case "Font": return grid != null ? grid.Font : Control.DefaultFont;
                case "TextAlign": return TextAlignEnum.GeneralCenter;
                case "WordWrap": return false;
                default: return "";
            }
        }

        private void Set(string key, object value)
        {
            m_objOwn[key] = value;
            Changed();
        }

        internal void Changed()
        {
            Owner?.Grid?.Invalidate();
        }

        /// <summary>A detached style holding, for each setting, the value of the first style in
        /// over that sets it, else the value of baseStyle.</summary>
        internal static CellStyle Compose(CellStyle baseStyle, params CellStyle[] over)
        {
            CellStyle result = new CellStyle(baseStyle.Name, null, null);
            foreach (string key in s_aKeys)
            {
                object v = null;
                foreach (CellStyle s in over)
                    if (s != null && s.m_objOwn.TryGetValue(key, out v)) break;
                result.m_objOwn[key] = v ?? baseStyle.Get(key);
            }
            CellBorder b = null;
            Margins m = null;
            foreach (CellStyle s in over)
            {
                if (s == null) continue;
                if (b == null) b = s.m_objBorder;
                if (m == null) m = s.m_objMargins;
            }
            result.m_objBorder = new CellBorder(result);
            result.m_objBorder.CopyFrom(b ?? baseStyle.Border);
            result.m_objMargins = m ?? baseStyle.Margins;
            return result;
        }

        /// <summary>Applies settings written "Key:Value;Key:Value;".</summary>
        public void ParseString(string text)
        {
            if (string.IsNullOrEmpty(text)) return;
            foreach (string item in text.Split(';'))
            {
                int n = item.IndexOf(':');
                if (n <= 0) continue;
                string key = item.Substring(0, n).Trim();
                string value = item.Substring(n + 1).Trim();
                switch (key)
                {
                    case "BackColor": BackColor = ParseColor(value); break;
                    case "ForeColor": ForeColor = ParseColor(value); break;
                    case "Font": Font = ParseFont(value); break;
                    case "TextAlign":
                        if (Enum.TryParse(value, out TextAlignEnum a)) TextAlign = a;
                        break;
                    case "WordWrap": WordWrap = string.Equals(value, "True", StringComparison.OrdinalIgnoreCase); break;
                    case "Format": Format = value.Trim('"'); break;
                    case "Border": Border.Parse(value); Changed(); break;
                    case "Margins":
                        string[] p = value.Split(',');
                        if (p.Length == 4)
                        {
                            Margins.Left = int.Parse(p[0].Trim()); Margins.Top = int.Parse(p[1].Trim());
                            Margins.Right = int.Parse(p[2].Trim()); Margins.Bottom = int.Parse(p[3].Trim());
                        }
                        break;
                }
            }
        }

        /// <summary>The style's own settings in the form ParseString reads.</summary>
        public string BuildString()
        {
            StringBuilder sb = new StringBuilder();
            foreach (string key in s_aKeys)
            {
                if (!m_objOwn.TryGetValue(key, out object v)) continue;
                string text;
                if (v is Color c) text = ColorToString(c);
                else if (v is Font f) text = string.Format(CultureInfo.InvariantCulture, "{0}, {1}pt", f.Name, f.SizeInPoints);
                else if (v is bool bv) text = bv ? "True" : "False";
                else text = Convert.ToString(v, CultureInfo.InvariantCulture);
                sb.Append(key).Append(':').Append(text).Append(';');
            }
            if (m_objBorder != null) sb.Append("Border:").Append(m_objBorder).Append(';');
            if (m_objMargins != null)
                sb.AppendFormat("Margins:{0}, {1}, {2}, {3};", m_objMargins.Left, m_objMargins.Top, m_objMargins.Right, m_objMargins.Bottom);
            return sb.ToString();
        }

        internal static Color ParseColor(string text)
        {
            text = text.Trim();
            string[] rgb = text.Split(',');
            if (rgb.Length == 3)
                return Color.FromArgb(int.Parse(rgb[0].Trim()), int.Parse(rgb[1].Trim()), int.Parse(rgb[2].Trim()));
            return Color.FromName(text);
        }

        internal static string ColorToString(Color c) =>
            c.IsNamedColor ? c.Name : string.Format("{0}, {1}, {2}", c.R, c.G, c.B);

        private static Font ParseFont(string text)
        {
            // "Courier New, 8.25pt"
            string[] parts = text.Split(',');
            float size = 8.25f;
            if (parts.Length > 1)
                float.TryParse(parts[1].Trim().Replace("pt", ""), NumberStyles.Float, CultureInfo.InvariantCulture, out size);
            return new Font(parts[0].Trim(), size);
        }
    }

    /// <summary>The built-in styles by number.</summary>
    public enum CellStyleEnum { Normal, Fixed }

    public class CellStyleCollection
    {
        private readonly Dictionary<string, CellStyle> m_objStyles = new Dictionary<string, CellStyle>(StringComparer.OrdinalIgnoreCase);
        internal C1FlexGrid Grid;

        /// <summary>The built-in styles, then the settings written in definition.</summary>
        public CellStyleCollection(string definition)
        {
            Normal = Make("Normal", null);
            Alternate = Make("Alternate", Normal);
            Fixed = Make("Fixed", Normal);
            Fixed.ParseString("BackColor:Control;ForeColor:ControlText;");
            Highlight = Make("Highlight", Normal);
            Highlight.ParseString("BackColor:Highlight;ForeColor:HighlightText;");
            Focus = Make("Focus", Normal);
            Search = Make("Search", Normal);
            Search.ParseString("BackColor:Highlight;ForeColor:HighlightText;");
            Frozen = Make("Frozen", Normal);
            EmptyArea = Make("EmptyArea", Normal);
            EmptyArea.ParseString("BackColor:AppWorkspace;");
            if (string.IsNullOrEmpty(definition)) return;
            foreach (string item in definition.Split('\t'))
            {
                int n = item.IndexOf('{');
                if (n <= 0) continue;
                string name = item.Substring(0, n).Trim();
                CellStyle s = this[name] ?? Add(name);
                s.ParseString(item.Substring(n + 1).TrimEnd('}', ' '));
            }
        }

        private CellStyle Make(string name, CellStyle parent)
        {
            CellStyle s = new CellStyle(name, this, parent);
            m_objStyles[name] = s;
            return s;
        }

        public CellStyle Normal { get; }
        public CellStyle Alternate { get; }
        public CellStyle Fixed { get; }
        public CellStyle Highlight { get; }
        public CellStyle Focus { get; }
        public CellStyle Search { get; }
        public CellStyle Frozen { get; }
        public CellStyle EmptyArea { get; }

        /// <summary>The style of that name, or Nothing.</summary>
        public CellStyle this[string name] => m_objStyles.TryGetValue(name, out CellStyle s) ? s : null;

        public CellStyle this[CellStyleEnum style] => this[style.ToString()];

        /// <summary>A new style based on Normal (or the existing one of that name).</summary>
        public CellStyle Add(string name) => this[name] ?? Make(name, Normal);

        /// <summary>A new style that takes what it does not set from basedOn.</summary>
        public CellStyle Add(string name, CellStyle basedOn) => this[name] ?? Make(name, basedOn);

        /// <summary>A style not in the collection, for one row, column or cell.</summary>
        internal CellStyle NewOwnStyle() => new CellStyle("", this, null);
    }
}
