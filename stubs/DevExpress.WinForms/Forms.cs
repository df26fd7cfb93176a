// Stand-in for DevExpress XtraForm, XtraMessageBox, XtraWaitForm (WaitForm, ProgressPanel) and
// XtraSplashScreen.SplashScreenManager, written from SelvaVan's callers. Forms are plain
// System.Windows.Forms forms; message boxes are System.Windows.Forms.MessageBox; the wait form is
// shown modeless on the calling thread.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;

namespace DevExpress.XtraEditors
{
    public enum FormBorderEffect { Default = 0, None = 1, Shadow = 2, Glow = 3 }

    /// <summary>The DevExpress form: a plain Form with the extra settings held.</summary>
    public class XtraForm : Form
    {
        public XtraForm() { }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public DevExpress.LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new DevExpress.LookAndFeel.UserLookAndFeel();
        public FormBorderEffect FormBorderEffect { get; set; }
        FormIconOptions iconOptions;
        public FormIconOptions IconOptions => iconOptions ?? (iconOptions = new FormIconOptions(this));
    }

    /// <summary>The form's icon settings; Icon and ShowIcon reach the form.</summary>
    public class FormIconOptions
    {
        readonly Form form;
        public FormIconOptions(Form form) { this.form = form; }
        public Image LargeImage { get; set; }
        public Icon Icon { get => form.Icon; set => form.Icon = value; }
        public DevExpress.Utils.Svg.SvgImage SvgImage { get; set; }
        public bool ShowIcon { get => form.ShowIcon; set => form.ShowIcon = value; }
    }

    /// <summary>Message boxes: System.Windows.Forms.MessageBox, returning its DialogResult.</summary>
    public static class XtraMessageBox
    {
        public static DialogResult Show(string text) => MessageBox.Show(text);
        public static DialogResult Show(string text, string caption) => MessageBox.Show(text, caption);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons) => MessageBox.Show(text, caption, buttons);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) => MessageBox.Show(text, caption, buttons, icon);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, MessageBoxDefaultButton defaultButton) => MessageBox.Show(text, caption, buttons, icon, defaultButton);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, DefaultBoolean allowHtmlText) => MessageBox.Show(text, caption, buttons, icon);
    }
}

namespace DevExpress.XtraWaitForm
{
    /// <summary>A wait form: a small borderless form whose ProgressPanel shows caption and description.</summary>
    public class WaitForm : DevExpress.XtraEditors.XtraForm
    {
        public WaitForm()
        {
            FormBorderStyle = FormBorderStyle.FixedSingle;
            ControlBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterScreen;
            TopMost = true;
        }

        ProgressPanel FindPanel(Control parent)
        {
            foreach (Control c in parent.Controls)
            {
                if (c is ProgressPanel p) return p;
                var inner = FindPanel(c);
                if (inner != null) return inner;
            }
            return null;
        }

        internal virtual void SetCaption(string caption) { var p = FindPanel(this); if (p != null) p.Caption = caption; }
        internal virtual void SetDescription(string description) { var p = FindPanel(this); if (p != null) p.Description = description; }
    }

    /// <summary>A panel with a caption and a description line.</summary>
    public class ProgressPanel : Control
    {
        readonly Label caption = new Label { Dock = DockStyle.Top, Height = 30, TextAlign = ContentAlignment.MiddleCenter };
        readonly Label description = new Label { Dock = DockStyle.Fill, TextAlign = ContentAlignment.TopCenter };

        public ProgressPanel()
        {
            Controls.Add(description);
            Controls.Add(caption);
            Appearance.Changed += (s, e) => { if (!Appearance.BackColor.IsEmpty) BackColor = Appearance.BackColor; if (!Appearance.ForeColor.IsEmpty) ForeColor = Appearance.ForeColor; };
            AppearanceCaption.Changed += (s, e) => { if (AppearanceCaption.Font != null) caption.Font = AppearanceCaption.Font; };
            AppearanceDescription.Changed += (s, e) => { if (AppearanceDescription.Font != null) description.Font = AppearanceDescription.Font; };
        }

        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public AppearanceObject AppearanceCaption { get; } = new AppearanceObject();
        public AppearanceObject AppearanceDescription { get; } = new AppearanceObject();
        public DevExpress.XtraEditors.Controls.BorderStyles BorderStyle { get; set; }
        public string Caption { get => caption.Text; set => caption.Text = value; }
        public string Description { get => description.Text; set => description.Text = value; }
    }
}

namespace DevExpress.XtraSplashScreen
{
    /// <summary>Shows and closes a wait form. Closing what is not open does nothing.</summary>
    public class SplashScreenManager : Component
    {
        readonly Form parentForm;
        readonly Type waitFormType;
        Form waitForm;

        public SplashScreenManager() { }
        public SplashScreenManager(Form parentForm, Type splashFormType, bool useFadeIn, bool useFadeOut)
        {
            this.parentForm = parentForm;
            waitFormType = splashFormType;
        }

        public bool IsSplashFormVisible => waitForm != null && !waitForm.IsDisposed && waitForm.Visible;

        public void ShowWaitForm()
        {
            if (IsSplashFormVisible) return;
            waitForm = CreateForm(waitFormType);
            waitForm.Show();
            waitForm.Refresh();
        }

        public void CloseWaitForm()
        {
            var f = waitForm;
            waitForm = null;
            // Disposed, not closed: Mono ignores Close on a form that a modal dialog has disabled (a dialog's Load closes the wait form).
            if (f != null && !f.IsDisposed) f.Dispose();
        }

        public void SetWaitFormCaption(string caption) { if (waitForm is XtraWaitForm.WaitForm w) { w.SetCaption(caption); w.Refresh(); } }
        public void SetWaitFormDescription(string description) { if (waitForm is XtraWaitForm.WaitForm w) { w.SetDescription(description); w.Refresh(); } }

        static Form CreateForm(Type type)
        {
            if (type != null && typeof(Form).IsAssignableFrom(type)) return (Form)Activator.CreateInstance(type);
            return new XtraWaitForm.WaitForm { Size = new Size(300, 100), Controls = { new XtraWaitForm.ProgressPanel { Dock = DockStyle.Fill, Caption = "Please Wait..." } } };
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) CloseWaitForm();
            base.Dispose(disposing);
        }
    }
}
