// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.UI.Windows.Forms.Textbox, a text box whose Text is bound to
// a field (BindingField) of a business object's current row.
using System.ComponentModel;
using VelmeNex.StrataFrame.Business;
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.UI.Windows.Forms
{
    public class Textbox : SWF.TextBox, IBusinessBound
    {
        private readonly FieldBinding Binding;

        public Textbox()
        {
            Binding = new FieldBinding(this, () => Text, v => Text = v == null ? "" : v.ToString());
            TextChanged += (s, e) => Binding.ControlChanged();
        }

        /// <summary>The business object whose current row the text box shows.</summary>
        [DefaultValue(null)]
        public BusinessLayer BusinessObject
        {
            get { return Binding.BusinessObject; }
            set { Binding.BusinessObject = value; }
        }

        /// <summary>The name of the business object's property the text is bound to.</summary>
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

        /// <summary>Whether the bound field may be edited through the text box.</summary>
        [DefaultValue(true)]
        public bool BindingEditable { get; set; } = true;

        /// <summary>True keeps the text box out of the form's enabling by edit state.</summary>
        [DefaultValue(false)]
        public bool IgnoreManageReadOnlyState { get; set; }
    }
}
