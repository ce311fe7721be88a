// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.UI.Windows.Forms.GroupBox, the framework's group box.
using System.ComponentModel;
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.UI.Windows.Forms
{
    public class GroupBox : SWF.GroupBox
    {
        /// <summary>The form the group box sits on.</summary>
        [DefaultValue(null)]
        public SWF.ContainerControl ParentContainer { get; set; }

        /// <summary>True keeps the group box out of the form's enabling by edit state.</summary>
        [DefaultValue(false)]
        public bool IgnoreManageReadOnlyState { get; set; }

        /// <summary>When a bound value is written back to its source.</summary>
        [DefaultValue(SWF.ControlUpdateMode.OnPropertyChanged)]
        public SWF.ControlUpdateMode ControlSourceUpdateMode { get; set; } = SWF.ControlUpdateMode.OnPropertyChanged;
    }
}
