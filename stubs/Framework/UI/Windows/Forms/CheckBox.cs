// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.UI.Windows.Forms.CheckBox, a check box whose Checked is
// bound to a Boolean field (BindingField) of a business object's current row.
using System.ComponentModel;
using VelmeNex.StrataFrame.Business;
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.UI.Windows.Forms
{
    public class CheckBox : SWF.CheckBox, IBusinessBound
    {
        private readonly FieldBinding Binding;

        public CheckBox()
        {
            Binding = new FieldBinding(this, () => Checked, v => Checked = v is bool && (bool)v);
            CheckedChanged += (s, e) => Binding.ControlChanged();
        }

        /// <summary>The form the check box sits on.</summary>
        [DefaultValue(null)]
        public SWF.ContainerControl ParentContainer { get; set; }

        /// <summary>The business object whose current row the check box shows.</summary>
        [DefaultValue(null)]
        public BusinessLayer BusinessObject
        {
            get { return Binding.BusinessObject; }
            set { Binding.BusinessObject = value; }
        }

        /// <summary>The name of the business object's property Checked is bound to.</summary>
        [DefaultValue("")]
        public string BindingField
        {
            get { return Binding.Field; }
            set { Binding.Field = value; }
        }

        FieldBinding IBusinessBound.Binding { get { return Binding; } }

        /// <summary>Whether the BusinessObject has been looked at by the designer.</summary>
        [DefaultValue(false)]
        public bool BusinessObjectEvaluated { get; set; }

        /// <summary>True keeps the check box out of the form's enabling by edit state.</summary>
        [DefaultValue(false)]
        public bool IgnoreManageReadOnlyState { get; set; }
    }
}
