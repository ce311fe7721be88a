// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.UI.Windows.Forms.WizardPage, one page of a WizardControl,
// and for the arguments of its events (NextBackEventArgs, PageEventArgs).
using System;
using System.ComponentModel;
using System.Drawing;
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.UI.Windows.Forms
{
    public class WizardPage : SWF.Panel, ISupportInitialize
    {
        /// <summary>The designer brackets its settings with BeginInit/EndInit; nothing waits for them.</summary>
        public void BeginInit() { }
        public void EndInit() { }

        public delegate void BackClickedEventHandler(NextBackEventArgs e);
        public delegate void NextClickedEventHandler(NextBackEventArgs e);
        public delegate void PageActivatedEventHandler(PageEventArgs e);

        /// <summary>Raised when the user clicks Back on this page; the handler may cancel or redirect.</summary>
        public event BackClickedEventHandler BackClicked;

        /// <summary>Raised when the user clicks Next on this page; the handler may cancel or redirect.</summary>
        public event NextClickedEventHandler NextClicked;

        /// <summary>Raised when the page becomes the wizard's active page.</summary>
        public event PageActivatedEventHandler PageActivated;

        /// <summary>The header title shown while the page is active.</summary>
        [DefaultValue("")]
        public string HeaderTitle { get; set; } = "";

        /// <summary>The header detail text shown while the page is active.</summary>
        [DefaultValue("")]
        public string PageDescription { get; set; } = "";

        /// <summary>Name of the property whose text is replaced by a localized string.</summary>
        [DefaultValue("")]
        public string PropertyToLocalize { get; set; } = "";

        /// <summary>First colour of the page background gradient.</summary>
        public Color GradientBegin { get; set; }

        /// <summary>Last colour of the page background gradient.</summary>
        public Color GradientEnd { get; set; }

        /// <summary>First colour of the separator line.</summary>
        public Color SeparatorGradientBegin { get; set; }

        /// <summary>Last colour of the separator line.</summary>
        public Color SeparatorGradientEnd { get; set; }

        /// <summary>Image drawn when the page is a welcome page.</summary>
        [DefaultValue(null)]
        public Image WelcomePageImage { get; set; }

        /// <summary>The form the page sits on.</summary>
        [DefaultValue(null)]
        public SWF.ContainerControl ParentContainer { get; set; }

        internal void OnBackClicked(NextBackEventArgs e)
        {
            BackClicked?.Invoke(e);
        }

        internal void OnNextClicked(NextBackEventArgs e)
        {
            NextClicked?.Invoke(e);
        }

        internal void OnPageActivated(PageEventArgs e)
        {
            PageActivated?.Invoke(e);
        }
    }

    /// <summary>Arguments of WizardPage.BackClicked and NextClicked.</summary>
    public class NextBackEventArgs : EventArgs
    {
        /// <summary>True stops the page change.</summary>
        public bool CancelNavigation { get; set; }

        /// <summary>When set, the page shown instead of the next or previous one.</summary>
        public WizardPage NextPageToLoad { get; set; }
    }

    /// <summary>Arguments of WizardPage.PageActivated.</summary>
    public class PageEventArgs : EventArgs
    {
    }
}
