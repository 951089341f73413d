// Stand-in for ComponentOne's input controls (C1.Win.C1Input): plain Windows Forms text boxes
// with the members the project calls.
// Members written:
//   C1TextBox (a TextBox): Value, ValueChanged, ValueIsDbNull, DataType, FormatType, CustomFormat,
//     EditMask, MaskInfo.AutoTabWhenFilled, NullText, EmptyAsNull, AllowDbNull, TrimStart,
//     TextDetached, DateTimeInput, VisibleButtons, BeginInit, EndInit
//   C1DateEdit: Calendar.ShowClearButton, ShowDropDownButton, ShowUpDownButtons
//   C1NumericEdit; FormatTypeEnum; DropDownControlButtonFlags
// The text shows Value in the FormatType's format (NullText while empty); what is typed becomes
// Value, converted to DataType, when the box is left.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace C1.Win.C1Input
{
    /// <summary>How Value is shown. Other numbers (the Designer files also write 18) show it
    /// plainly: a date alone, a date with its time, a number as it is.</summary>
    public enum FormatTypeEnum { ShortDate = 1, ShortDateStandard, ShortTime, LongTime, DateTime, ShortDateWithLongTime, Currency, CustomFormat }

    [Flags]
    public enum DropDownControlButtonFlags { None = 0, UpDown = 1, DropDown = 2 }

    public class MaskInfo
    {
        /// <summary>Moves the focus on once the mask is filled.</summary>
        public bool AutoTabWhenFilled { get; set; }
    }

    public class C1TextBox : TextBox, ISupportInitialize
    {
        private object m_objValue = DBNull.Value;
        private FormatTypeEnum m_eFormatType;
        private string m_szNullText = "";
        private bool m_bShowing, m_bTyped;

        public event EventHandler ValueChanged;

        public C1TextBox()
        {
            MaskInfo = new MaskInfo();
        }

        public Type DataType { get; set; } = typeof(string);
        public string EditMask { get; set; }
        public MaskInfo MaskInfo { get; }
        public string CustomFormat { get; set; }
        public bool EmptyAsNull { get; set; }
        public bool AllowDbNull { get; set; } = true;
        /// <summary>Trims leading blanks off typed text.</summary>
        public bool TrimStart { get; set; }
        /// <summary>True: Text is free and Value is not kept in step with it.</summary>
        public bool TextDetached { get; set; }
        /// <summary>Typing a date or time part by part (taken as plain typing here).</summary>
        public bool DateTimeInput { get; set; }
        public virtual DropDownControlButtonFlags VisibleButtons { get; set; }

        public FormatTypeEnum FormatType
        {
            get => m_eFormatType;
            set { m_eFormatType = value; ShowValue(); }
        }

        public string NullText
        {
            get => m_szNullText;
            set { m_szNullText = value ?? ""; ShowValue(); }
        }

        /// <summary>The value, DBNull.Value when there is none.</summary>
        public object Value
        {
            get => m_objValue;
            set
            {
                object v = value ?? DBNull.Value;
                if (!(v is DBNull) && DataType != null && !DataType.IsInstanceOfType(v))
                    v = Convert.ChangeType(v, DataType, CultureInfo.CurrentCulture);
                bool bChanged = !Equals(v, m_objValue);
                m_objValue = v;
                if (!TextDetached) ShowValue();
                if (bChanged) OnValueChanged(EventArgs.Empty);
            }
        }

        public bool ValueIsDbNull
        {
            get => m_objValue is DBNull;
            set
            {
                if (value) Value = DBNull.Value;
                else if (m_objValue is DBNull)
                    Value = DataType == typeof(DateTime) ? System.DateTime.Today : DataType == typeof(string) || DataType == null ? (object)"" : Activator.CreateInstance(DataType);
            }
        }

        protected virtual void OnValueChanged(EventArgs e) => ValueChanged?.Invoke(this, e);

        /// <summary>The value as text in the FormatType's format.</summary>
        protected string FormatValue(object v)
        {
            if (v is DBNull || v == null) return Focused ? "" : m_szNullText;
            string fmt;
            switch (m_eFormatType)
            {
                case FormatTypeEnum.ShortDate: case FormatTypeEnum.ShortDateStandard: fmt = "d"; break;
                case FormatTypeEnum.ShortTime: fmt = "t"; break;
                case FormatTypeEnum.LongTime: fmt = "T"; break;
                case FormatTypeEnum.DateTime: fmt = "g"; break;
                case FormatTypeEnum.ShortDateWithLongTime: fmt = "G"; break;
                case FormatTypeEnum.Currency: fmt = "C"; break;
                case FormatTypeEnum.CustomFormat: fmt = CustomFormat; break;
                default: fmt = v is System.DateTime d ? (d.TimeOfDay == TimeSpan.Zero ? "d" : "g") : null; break;
            }
            return v is IFormattable f && fmt != null ? f.ToString(fmt, CultureInfo.CurrentCulture) : Convert.ToString(v, CultureInfo.CurrentCulture);
        }

        protected void ShowValue()
        {
            if (TextDetached) return;
            m_bShowing = true;
            Text = FormatValue(m_objValue);
            m_bShowing = false;
            m_bTyped = false;
        }

        /// <summary>Turns the typed text into Value; False when it does not convert.</summary>
        protected bool ParseText()
        {
            if (TextDetached || !m_bTyped) return true;
            string s = TrimStart ? Text.TrimStart() : Text;
            if (s.Length == 0 || s == m_szNullText)
            {
                if (AllowDbNull || EmptyAsNull) Value = DBNull.Value;
                else ShowValue();
                return true;
            }
            object v;
            try
            {
                if (DataType == typeof(DateTime))
                {
                    System.DateTime d = System.DateTime.Parse(s, CultureInfo.CurrentCulture);
                    // A time typed into a time format keeps the date the value had.
                    bool bTimeOnly = m_eFormatType == FormatTypeEnum.ShortTime || m_eFormatType == FormatTypeEnum.LongTime;
                    v = bTimeOnly && m_objValue is System.DateTime old ? old.Date + d.TimeOfDay : d;
                }
                else if (DataType == typeof(decimal))
                    v = decimal.Parse(s, NumberStyles.Currency, CultureInfo.CurrentCulture);
                else v = Convert.ChangeType(s, DataType ?? typeof(string), CultureInfo.CurrentCulture);
            }
            catch (Exception ex) when (ex is FormatException || ex is OverflowException || ex is InvalidCastException)
            {
                return false;
            }
            Value = v;
            return true;
        }

        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            if (m_objValue is DBNull && !TextDetached && Text == m_szNullText) ShowValue();
        }

        protected override void OnValidating(CancelEventArgs e)
        {
            if (!ParseText()) e.Cancel = true;
            base.OnValidating(e);
        }

        protected override void OnLostFocus(EventArgs e)
        {
            base.OnLostFocus(e);
            if (!TextDetached) ShowValue();
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            if (m_bShowing) return;
            m_bTyped = true;
            if (string.IsNullOrEmpty(EditMask)) return;
            if (MaskInfo.AutoTabWhenFilled && Focused && Text.Length >= EditMask.Length)
                Parent?.SelectNextControl(this, true, true, true, true);
        }

        /// <summary>With an EditMask, a key goes in only where the mask allows it: '0' and '9' take
        /// digits, 'L' and '?' letters, 'A' and 'a' either; other mask characters are typed for the
        /// user.</summary>
        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            if (e.Handled || string.IsNullOrEmpty(EditMask) || char.IsControl(e.KeyChar)) return;
            int n = SelectionStart;
            while (n < EditMask.Length && "09L?Aa#".IndexOf(EditMask[n]) < 0)
            {
                if (e.KeyChar == EditMask[n]) return;
                SelectedText = EditMask[n].ToString();
                n++;
            }
            bool bOk = n < EditMask.Length && Text.Length - SelectionLength < EditMask.Length;
            if (bOk)
            {
                char m = EditMask[n];
                bOk = (m == '0' || m == '9' || m == '#') ? char.IsDigit(e.KeyChar) || (m == '#' && "+-".IndexOf(e.KeyChar) >= 0)
                    : (m == 'L' || m == '?') ? char.IsLetter(e.KeyChar) : char.IsLetterOrDigit(e.KeyChar);
            }
            e.Handled = !bOk;
        }

        public void BeginInit() { m_bShowing = true; }

        public void EndInit()
        {
            m_bShowing = false;
            ShowValue();
        }
    }

    public class C1NumericEdit : C1TextBox
    {
        public C1NumericEdit()
        {
            DataType = typeof(decimal);
            TextAlign = HorizontalAlignment.Right;
        }
    }
}
