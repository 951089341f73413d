// Stand-in for ComponentOne's input controls (C1.Win.C1Input): the date box.
// Members written:
//   C1DateEdit (a C1TextBox holding a Date): Calendar.ShowClearButton, ShowDropDownButton,
//     ShowUpDownButtons, VisibleButtons
// Its drop-down button opens a month calendar (with a Clear button when Calendar.ShowClearButton);
// the up/down buttons and the Up/Down keys step the value by a day, or by a minute in the time
// formats.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace C1.Win.C1Input
{
    public class DateEditCalendar
    {
        public bool ShowClearButton { get; set; }
    }

    public class C1DateEdit : C1TextBox
    {
        private readonly Button m_objDropDown = new Button { Text = "\u25BE", TabStop = false, FlatStyle = FlatStyle.Popup, Cursor = Cursors.Default };
        private readonly Button m_objUp = new Button { Text = "+", TabStop = false, FlatStyle = FlatStyle.Popup, Cursor = Cursors.Default };
        private readonly Button m_objDown = new Button { Text = "-", TabStop = false, FlatStyle = FlatStyle.Popup, Cursor = Cursors.Default };
        private DropDownControlButtonFlags m_eButtons;

        public C1DateEdit()
        {
            DataType = typeof(DateTime);
            Calendar = new DateEditCalendar();
            m_objDropDown.Click += (s, e) => ShowCalendar();
            m_objUp.Click += (s, e) => StepValue(1);
            m_objDown.Click += (s, e) => StepValue(-1);
            Controls.AddRange(new Control[] { m_objDropDown, m_objUp, m_objDown });
            VisibleButtons = DropDownControlButtonFlags.DropDown;
        }

        public DateEditCalendar Calendar { get; }

        public override DropDownControlButtonFlags VisibleButtons
        {
            get => m_eButtons;
            set { m_eButtons = value; LayoutButtons(); }
        }

        public bool ShowDropDownButton
        {
            get => (m_eButtons & DropDownControlButtonFlags.DropDown) != 0;
            set => VisibleButtons = value ? m_eButtons | DropDownControlButtonFlags.DropDown : m_eButtons & ~DropDownControlButtonFlags.DropDown;
        }

        public bool ShowUpDownButtons
        {
            get => (m_eButtons & DropDownControlButtonFlags.UpDown) != 0;
            set => VisibleButtons = value ? m_eButtons | DropDownControlButtonFlags.UpDown : m_eButtons & ~DropDownControlButtonFlags.UpDown;
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            LayoutButtons();
        }

        private void LayoutButtons()
        {
            int h = ClientSize.Height, w = h, x = ClientSize.Width;
            m_objDropDown.Visible = ShowDropDownButton;
            m_objUp.Visible = m_objDown.Visible = ShowUpDownButtons;
            if (ShowDropDownButton) { x -= w; m_objDropDown.SetBounds(x, 0, w, h); }
            if (ShowUpDownButtons)
            {
                x -= w;
                m_objUp.SetBounds(x, 0, w, h / 2);
                m_objDown.SetBounds(x, h / 2, w, h - h / 2);
            }
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.Handled || ReadOnly) return;
            if (e.KeyCode == Keys.Up || e.KeyCode == Keys.Down)
            {
                StepValue(e.KeyCode == Keys.Up ? 1 : -1);
                e.Handled = true;
            }
            else if (e.KeyCode == Keys.F4 && ShowDropDownButton)
            {
                ShowCalendar();
                e.Handled = true;
            }
        }

        private void StepValue(int nStep)
        {
            if (!ParseText()) return;
            DateTime d = Value is DateTime v ? v : DateTime.Today;
            bool bTime = FormatType == FormatTypeEnum.ShortTime || FormatType == FormatTypeEnum.LongTime || FormatType == FormatTypeEnum.DateTime;
            Value = bTime ? d.AddMinutes(nStep) : d.AddDays(nStep);
            SelectAll();
        }

        private void ShowCalendar()
        {
            if (!ParseText()) return;
            MonthCalendar cal = new MonthCalendar { MaxSelectionCount = 1 };
            if (Value is DateTime d) cal.SetDate(d);
            ToolStripDropDown drop = new ToolStripDropDown { Padding = Padding.Empty };
            drop.Items.Add(new ToolStripControlHost(cal) { Margin = Padding.Empty, Padding = Padding.Empty });
            cal.DateSelected += (s, e) =>
            {
                // The time of day the value had is kept.
                Value = e.Start.Date + (Value is DateTime old ? old.TimeOfDay : TimeSpan.Zero);
                drop.Close();
            };
            if (Calendar.ShowClearButton)
            {
                ToolStripButton clear = new ToolStripButton("Clear");
                clear.Click += (s, e) => { Value = DBNull.Value; drop.Close(); };
                drop.Items.Add(clear);
            }
            drop.Closed += (s, e) => drop.Dispose();
            drop.Show(this, new Point(0, Height));
        }
    }
}
