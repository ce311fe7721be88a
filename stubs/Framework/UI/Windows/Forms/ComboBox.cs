// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.UI.Windows.Forms.ComboBox, a combo box whose SelectedValue
// is bound to a field (BindingField) of a business object's current row, and which raises
// ParentFormLoading when its host form loads so the list can be filled before binding (on a
// StandardForm before its business objects load). Filling the list writes nothing into the field.
using System;
using System.ComponentModel;
using VelmeNex.StrataFrame.Business;
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.UI.Windows.Forms
{
    public class ComboBox : SWF.ComboBox, IBusinessBound
    {
        private readonly FieldBinding Binding;

        public ComboBox()
        {
            Binding = new FieldBinding(this, () => SelectedValue, ShowValue);
            SelectedValueChanged += (s, e) => Binding.ControlChanged();
        }

        public delegate void ParentFormLoadingEventHandler();

        /// <summary>Raised when the host form (ParentContainer) loads.</summary>
        public event ParentFormLoadingEventHandler ParentFormLoading;

        private SWF.ContainerControl _parentContainer;

        /// <summary>The form the combo box sits on; its loading raises ParentFormLoading (a StandardForm's before its rows are shown).</summary>
        [DefaultValue(null)]
        public SWF.ContainerControl ParentContainer
        {
            get { return _parentContainer; }
            set
            {
                if (_parentContainer is StandardForm oldStandard) oldStandard.ListsLoading -= ParentForm_Load;
                else if (_parentContainer is SWF.Form oldForm) oldForm.Load -= ParentForm_Load;
                _parentContainer = value;
                if (_parentContainer is StandardForm newStandard) newStandard.ListsLoading += ParentForm_Load;
                else if (_parentContainer is SWF.Form newForm) newForm.Load += ParentForm_Load;
            }
        }

        /// <summary>The business object whose current row the combo box shows.</summary>
        [DefaultValue(null)]
        public BusinessLayer BusinessObject
        {
            get { return Binding.BusinessObject; }
            set { Binding.BusinessObject = value; }
        }

        /// <summary>The name of the business object's property SelectedValue is bound to.</summary>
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

        /// <summary>Selects the item whose value is the field's (none when no item has it).</summary>
        private void ShowValue(object value)
        {
            int index = -1;
            for (int i = 0; i < Items.Count && index < 0; i++)
                if (FieldBinding.SameValue(FilterItemOnProperty(Items[i], ValueMember), value)) index = i;
            SelectedIndex = index;
        }

        /// <summary>A new list does not write its first item into the field; the field's value is shown instead.</summary>
        protected override void OnDataSourceChanged(EventArgs e)
        {
            Binding.Quietly(() => base.OnDataSourceChanged(e));
            Binding.Show();
        }

        /// <summary>Nor does the list a data source fills once the form gives it a binding context.</summary>
        protected override void OnBindingContextChanged(EventArgs e)
        {
            Binding.Quietly(() => base.OnBindingContextChanged(e));
            Binding.Show();
        }

        private void ParentForm_Load(object sender, EventArgs e)
        {
            ParentFormLoading?.Invoke();
        }
    }
}
