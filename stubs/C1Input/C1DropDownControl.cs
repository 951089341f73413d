// Stand-in for ComponentOne's input controls (C1.Win.C1Input): the text box with a drop-down form.
// Members written:
//   C1DropDownControl (a C1TextBox): DropDownFormClassName, DropDownForm, DropDownOpened,
//     VisibleButtons
//   DropDownForm (a Form): OwnerControl, PostChanges, BorderStyle
// The button (or F4) makes the form named by DropDownFormClassName, raises DropDownOpened, shows
// the form under the box until it closes, then raises the form's PostChanges.
using System;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;

namespace C1.Win.C1Input
{
    public class DropDownForm : Form
    {
        public event EventHandler PostChanges;

        public DropDownForm()
        {
            FormBorderStyle = FormBorderStyle.None;
            StartPosition = FormStartPosition.Manual;
            ShowInTaskbar = false;
        }

        /// <summary>The control the form drops down from.</summary>
        public Control OwnerControl { get; internal set; }

        private BorderStyle m_eBorderStyle = BorderStyle.FixedSingle;

        /// <summary>The frame drawn round the form (it has no window frame): none, a line or a
        /// sunken edge.</summary>
        public BorderStyle BorderStyle
        {
            get => m_eBorderStyle;
            set { m_eBorderStyle = value; Invalidate(); }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (m_eBorderStyle == BorderStyle.FixedSingle)
                ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.WindowFrame, ButtonBorderStyle.Solid);
            else if (m_eBorderStyle == BorderStyle.Fixed3D)
                ControlPaint.DrawBorder3D(e.Graphics, ClientRectangle, Border3DStyle.Sunken);
        }

        internal void RaisePostChanges() => PostChanges?.Invoke(this, EventArgs.Empty);
    }

    public class C1DropDownControl : C1TextBox
    {
        private readonly Button m_objButton = new Button { Text = "\u25BE", TabStop = false, FlatStyle = FlatStyle.Popup, Cursor = Cursors.Default };
        private string m_szClassName;
        private DropDownForm m_objForm;

        public event EventHandler DropDownOpened;

        public C1DropDownControl()
        {
            m_objButton.Click += (s, e) => OpenDropDown();
            Controls.Add(m_objButton);
            VisibleButtons = DropDownControlButtonFlags.DropDown;
        }

        public override DropDownControlButtonFlags VisibleButtons
        {
            get => base.VisibleButtons;
            set
            {
                base.VisibleButtons = value;
                m_objButton.Visible = (value & DropDownControlButtonFlags.DropDown) != 0;
            }
        }

        /// <summary>The full name of the DropDownForm class to drop down.</summary>
        public string DropDownFormClassName
        {
            get => m_szClassName;
            set
            {
                m_szClassName = value;
                m_objForm?.Dispose();
                m_objForm = null;
            }
        }

        /// <summary>The drop-down form, made from DropDownFormClassName on first use.</summary>
        public DropDownForm DropDownForm
        {
            get
            {
                if (m_objForm == null && !string.IsNullOrEmpty(m_szClassName))
                {
                    Type t = null;
                    foreach (Assembly a in AppDomain.CurrentDomain.GetAssemblies())
                        if ((t = a.GetType(m_szClassName)) != null) break;
                    if (t == null) throw new TypeLoadException("Drop-down form class not found: " + m_szClassName);
                    m_objForm = (DropDownForm)Activator.CreateInstance(t);
                    m_objForm.OwnerControl = this;
                }
                return m_objForm;
            }
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            m_objButton.SetBounds(ClientSize.Width - ClientSize.Height, 0, ClientSize.Height, ClientSize.Height);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (!e.Handled && e.KeyCode == Keys.F4)
            {
                OpenDropDown();
                e.Handled = true;
            }
        }

        private void OpenDropDown()
        {
            DropDownForm f = DropDownForm;
            if (f == null) return;
            f.DialogResult = DialogResult.None;
            f.Location = PointToScreen(new Point(0, Height));
            DropDownOpened?.Invoke(this, EventArgs.Empty);
            f.ShowDialog(FindForm());
            f.RaisePostChanges();
        }
    }
}
