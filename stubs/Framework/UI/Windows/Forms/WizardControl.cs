// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.UI.Windows.Forms.WizardControl, a multi-page wizard with a
// header, a footer and Back/Next/Finish/Cancel buttons, and for its page collection.
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.UI.Windows.Forms
{
    public class WizardControl : SWF.UserControl, ISupportInitialize
    {
        /// <summary>The designer brackets its settings with BeginInit/EndInit; nothing waits for them.</summary>
        public void BeginInit() { }
        public void EndInit() { }

        public delegate void CancelClickedEventHandler();
        public delegate void FinishClickedEventHandler();

        /// <summary>Raised when the user clicks Cancel.</summary>
        public event CancelClickedEventHandler CancelClicked;

        /// <summary>Raised when the user clicks Finish.</summary>
        public event FinishClickedEventHandler FinishClicked;

        private readonly WizardPageCollection _pages;
        private readonly SWF.Button _back = new SWF.Button { Name = "cmdBack", Text = "< &Back" };
        private readonly SWF.Button _next = new SWF.Button { Name = "cmdNext", Text = "&Next >" };
        private readonly SWF.Button _finish = new SWF.Button { Name = "cmdFinish", Text = "&Finish" };
        private readonly SWF.Button _cancel = new SWF.Button { Name = "cmdCancel", Text = "Cancel" };

        public WizardControl()
        {
            _pages = new WizardPageCollection();
            var footer = new SWF.FlowLayoutPanel { Dock = SWF.DockStyle.Bottom, Height = 36, FlowDirection = SWF.FlowDirection.RightToLeft };
            footer.Controls.AddRange(new SWF.Control[] { _cancel, _finish, _next, _back });
            Controls.Add(footer);
            _back.Click += (s, e) => Navigate(-1);
            _next.Click += (s, e) => Navigate(1);
            _finish.Click += (s, e) => OnFinishClicked();
            _cancel.Click += (s, e) => OnCancelClicked();
        }

        /// <summary>Shows the first page when the wizard first appears.</summary>
        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            if (ActivePage == null && _pages.Count > 0)
                SetActivePage(_pages[0]);
        }

        /// <summary>Asks the active page, then moves by one page (or to the page it names).</summary>
        private void Navigate(int step)
        {
            if (ActivePage == null) return;
            var e = new NextBackEventArgs();
            if (step > 0) ActivePage.OnNextClicked(e); else ActivePage.OnBackClicked(e);
            if (e.CancelNavigation) return;
            int index = _pages.IndexOf(ActivePage) + step;
            var target = e.NextPageToLoad ?? (index >= 0 && index < _pages.Count ? _pages[index] : null);
            if (target != null) SetActivePage(target);
        }

        /// <summary>The wizard's pages, in order.</summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public WizardPageCollection PageCollection
        {
            get { return _pages; }
        }

        /// <summary>The header title shown when a page has none.</summary>
        [DefaultValue("")]
        public string DefaultHeaderTitle { get; set; } = "";

        /// <summary>The header detail text shown when a page has none.</summary>
        [DefaultValue("")]
        public string DefaultHeaderDetailText { get; set; } = "";

        /// <summary>The header image shown when a page has none.</summary>
        [DefaultValue(null)]
        public Image DefaultHeaderImage { get; set; }

        /// <summary>Font of the header title.</summary>
        public Font HeaderTitleFont { get; set; }

        /// <summary>Font of the header detail text.</summary>
        public Font HeaderDetailFont { get; set; }

        /// <summary>First colour of the footer gradient.</summary>
        public Color FooterGradientBegin { get; set; }

        /// <summary>Last colour of the footer gradient.</summary>
        public Color FooterGradientEnd { get; set; }

        /// <summary>First colour of the separator lines.</summary>
        public Color SeparatorGradientBegin { get; set; }

        /// <summary>Last colour of the separator lines.</summary>
        public Color SeparatorGradientEnd { get; set; }

        /// <summary>Whether a Help button is shown in the footer.</summary>
        [DefaultValue(false)]
        public bool ShowHelpButton { get; set; }

        /// <summary>Whether page numbers are drawn at design time.</summary>
        [DefaultValue(false)]
        public bool ShowPageNumbersInDesigner { get; set; }

        /// <summary>The form the wizard sits on.</summary>
        [DefaultValue(null)]
        public SWF.ContainerControl ParentContainer { get; set; }

        /// <summary>The page shown.</summary>
        internal WizardPage ActivePage { get; private set; }

        /// <summary>Shows the given page.</summary>
        public void SetActivePage(WizardPage page)
        {
            ActivePage = page;
            if (page == null) return;
            foreach (var other in _pages)
                other.Visible = other == page;
            page.BringToFront();
            int index = _pages.IndexOf(page);
            _back.Enabled = index > 0;
            _next.Enabled = index < _pages.Count - 1;
            page.OnPageActivated(new PageEventArgs());
        }

        /// <summary>Enables or disables a navigation button.</summary>
        public void SetNavigationButtonStatus(WizardNavigationButtons button, WizardNavigationButtonStatus status)
        {
            (button == WizardNavigationButtons.Next ? _next : _finish).Enabled = status == WizardNavigationButtonStatus.Enabled;
        }

        internal void OnCancelClicked()
        {
            CancelClicked?.Invoke();
        }

        internal void OnFinishClicked()
        {
            FinishClicked?.Invoke();
        }
    }

    /// <summary>The pages of a WizardControl, in order.</summary>
    public class WizardPageCollection : IEnumerable<WizardPage>
    {
        private readonly List<WizardPage> _list = new List<WizardPage>();

        internal WizardPageCollection()
        {
        }

        /// <summary>The number of pages.</summary>
        public int Count
        {
            get { return _list.Count; }
        }

        /// <summary>The page at the given position.</summary>
        public WizardPage this[int index]
        {
            get { return _list[index]; }
        }

        internal int IndexOf(WizardPage page)
        {
            return _list.IndexOf(page);
        }

        /// <summary>Appends the given pages.</summary>
        public void AddRange(WizardPage[] pages)
        {
            _list.AddRange(pages);
        }

        public IEnumerator<WizardPage> GetEnumerator()
        {
            return _list.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return _list.GetEnumerator();
        }
    }
}
