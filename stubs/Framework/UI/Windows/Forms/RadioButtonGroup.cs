// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.UI.Windows.Forms.RadioButtonGroup, a panel of RadioButtons
// whose Value (the MyValue of the checked button) is bound to an Integer field of a business
// object's current row.
using System.ComponentModel;
using VelmeNex.StrataFrame.Business;
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.UI.Windows.Forms
{
    public class RadioButtonGroup : SWF.Panel
    {
        /// <summary>The business object whose current row the group shows.</summary>
        [DefaultValue(null)]
        public BusinessLayer BusinessObject { get; set; }

        /// <summary>The name of the business object's property Value is bound to.</summary>
        [DefaultValue("")]
        public string BindingField { get; set; } = "";

        /// <summary>Whether the BusinessObject has been looked at by the designer.</summary>
        [DefaultValue(false)]
        public bool BusinessObjectEvaluated { get; set; }

        /// <summary>The MyValue of the checked child RadioButton.</summary>
        [DefaultValue(0)]
        public int Value { get; set; }
    }
}
