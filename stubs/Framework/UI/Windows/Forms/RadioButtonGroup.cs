// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.UI.Windows.Forms.RadioButtonGroup, a panel of RadioButtons
// whose Value (the MyValue of the checked button) is bound to an Integer field of a business
// object's current row.
using System;
using System.ComponentModel;
using VelmeNex.StrataFrame.Business;
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.UI.Windows.Forms
{
    public class RadioButtonGroup : SWF.Panel, IBusinessBound
    {
        private readonly FieldBinding Binding;
        private int _value;

        public RadioButtonGroup()
        {
            Binding = new FieldBinding(this, () => Value, v => Value = v == null ? 0 : Convert.ToInt32(v));
        }

        /// <summary>The business object whose current row the group shows.</summary>
        [DefaultValue(null)]
        public BusinessLayer BusinessObject
        {
            get { return Binding.BusinessObject; }
            set { Binding.BusinessObject = value; }
        }

        /// <summary>The name of the business object's property Value is bound to.</summary>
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

        /// <summary>The MyValue of the checked child RadioButton.</summary>
        [DefaultValue(0)]
        public int Value
        {
            get { return _value; }
            set
            {
                _value = value;
                foreach (SWF.Control c in Controls)
                {
                    var rb = c as RadioButton;
                    if (rb != null) rb.Checked = rb.MyValue == value;
                }
                Binding.ControlChanged();
            }
        }

        /// <summary>Checking a child RadioButton sets Value to its MyValue.</summary>
        protected override void OnControlAdded(SWF.ControlEventArgs e)
        {
            base.OnControlAdded(e);
            var rb = e.Control as RadioButton;
            if (rb != null) rb.CheckedChanged += (s, a) => { if (rb.Checked && _value != rb.MyValue) Value = rb.MyValue; };
        }
    }
}
