// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.UI.Windows.Forms.Button, the framework's themed button.
using System.ComponentModel;
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.UI.Windows.Forms
{
    public class Button : SWF.Button
    {
        /// <summary>The form the button sits on.</summary>
        [DefaultValue(null)]
        public SWF.ContainerControl ParentContainer { get; set; }

        /// <summary>When a bound value is written back to its source.</summary>
        [DefaultValue(SWF.ControlUpdateMode.OnPropertyChanged)]
        public SWF.ControlUpdateMode ControlSourceUpdateMode { get; set; } = SWF.ControlUpdateMode.OnPropertyChanged;
    }
}
