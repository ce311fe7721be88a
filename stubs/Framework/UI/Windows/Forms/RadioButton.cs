// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.UI.Windows.Forms.RadioButton, a radio button carrying the
// value (MyValue) its RadioButtonGroup takes while it is checked.
using System.ComponentModel;
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.UI.Windows.Forms
{
    public class RadioButton : SWF.RadioButton
    {
        /// <summary>The form the radio button sits on.</summary>
        [DefaultValue(null)]
        public SWF.ContainerControl ParentContainer { get; set; }

        /// <summary>The value the owning RadioButtonGroup takes while this button is checked.</summary>
        [DefaultValue(0)]
        public int MyValue { get; set; }

        /// <summary>Whether MyValue has been given.</summary>
        [DefaultValue(false)]
        public bool MyValueInitialized { get; set; }
    }
}
