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
    public class WizardControl : SWF.UserControl
    {
        public delegate void CancelClickedEventHandler();
        public delegate void FinishClickedEventHandler();

        /// <summary>Raised when the user clicks Cancel.</summary>
        public event CancelClickedEventHandler CancelClicked;

        /// <summary>Raised when the user clicks Finish.</summary>
        public event FinishClickedEventHandler FinishClicked;

        private readonly WizardPageCollection _pages;

        public WizardControl()
        {
            _pages = new WizardPageCollection();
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
            page.Visible = true;
            page.BringToFront();
            page.OnPageActivated(new PageEventArgs());
        }

        /// <summary>Enables or disables a navigation button.</summary>
        public void SetNavigationButtonStatus(WizardNavigationButtons button, WizardNavigationButtonStatus status)
        {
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
