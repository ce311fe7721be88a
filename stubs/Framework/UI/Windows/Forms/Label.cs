// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.UI.Windows.Forms.Label, the framework's label.
using System.ComponentModel;
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.UI.Windows.Forms
{
    public class Label : SWF.Label
    {
        /// <summary>The form the label sits on.</summary>
        [DefaultValue(null)]
        public SWF.ContainerControl ParentContainer { get; set; }

        /// <summary>True keeps the label out of the form's enabling by edit state.</summary>
        [DefaultValue(false)]
        public bool IgnoreManageReadOnlyState { get; set; }

        /// <summary>When a bound value is written back to its source.</summary>
        [DefaultValue(SWF.ControlUpdateMode.OnPropertyChanged)]
        public SWF.ControlUpdateMode ControlSourceUpdateMode { get; set; } = SWF.ControlUpdateMode.OnPropertyChanged;
    }
}
