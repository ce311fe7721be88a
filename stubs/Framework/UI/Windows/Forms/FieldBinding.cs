// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for the framework's control binding: the two-way link of a control to a field
// (BindingField) of a business object's current row, shared by Textbox, CheckBox, ComboBox,
// RadioButtonGroup and SyntaxEditor.
using System;
using System.ComponentModel;
using VelmeNex.StrataFrame.Business;
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.UI.Windows.Forms
{
    /// <summary>A control bound through a FieldBinding.</summary>
    internal interface IBusinessBound
    {
        FieldBinding Binding { get; }
    }

    internal sealed class FieldBinding
    {
        private readonly Func<object> _read;
        private readonly Action<object> _show;
        private BusinessLayer _bo;
        private string _field = "";
        private bool _busy;

        /// <param name="read">Reads the control's value.</param>
        /// <param name="show">Shows a field value (null when there is no current row).</param>
        internal FieldBinding(SWF.Control control, Func<object> read, Action<object> show)
        {
            Control = control;
            _read = read;
            _show = show;
        }

        internal SWF.Control Control { get; private set; }

        internal BusinessLayer BusinessObject
        {
            get { return _bo; }
            set
            {
                if (_bo != null) _bo.Navigated -= BusinessObject_Navigated;
                _bo = value;
                if (_bo != null) _bo.Navigated += BusinessObject_Navigated;
                Show();
            }
        }

        internal string Field
        {
            get { return _field; }
            set { _field = value ?? ""; Show(); }
        }

        private PropertyDescriptor Property
        {
            get { return _bo == null || _field.Length == 0 ? null : TypeDescriptor.GetProperties(_bo)[_field]; }
        }

        /// <summary>Shows the field of the current row.</summary>
        internal void Show()
        {
            PropertyDescriptor p = Property;
            if (_busy || p == null) return;
            Quietly(() => _show(_bo.CurrentRow == null ? null : p.GetValue(_bo)));
        }

        /// <summary>Writes the control's value into the field of the current row (not while its StandardForm loads).</summary>
        internal void ControlChanged()
        {
            PropertyDescriptor p = Property;
            if (_busy || p == null || _bo.CurrentRow == null) return;
            var form = Control.FindForm() as StandardForm;
            if (form != null && form.Loading) return;
            Quietly(() => p.SetValue(_bo, ToType(_read(), p.PropertyType)));
        }

        /// <summary>Runs an action during which the control and the field do not update each other.</summary>
        internal void Quietly(Action action)
        {
            bool was = _busy;
            _busy = true;
            try { action(); }
            finally { _busy = was; }
        }

        private void BusinessObject_Navigated(object sender, EventArgs e) { Show(); }

        internal static object ToType(object value, Type type)
        {
            if (value == null || value == DBNull.Value) return type.IsValueType ? Activator.CreateInstance(type) : null;
            if (type.IsInstanceOfType(value)) return value;
            return type.IsEnum ? Enum.ToObject(type, Convert.ToInt64(value)) : Convert.ChangeType(value, type);
        }

        /// <summary>Equal values, an enum and its number counting as equal.</summary>
        internal static bool SameValue(object a, object b)
        {
            if (Equals(a, b)) return true;
            if (a == null || b == null || !(IsNumber(a) && IsNumber(b))) return false;
            return Convert.ToInt64(a) == Convert.ToInt64(b);
        }

        private static bool IsNumber(object v)
        {
            return v is Enum || v is int || v is long || v is short || v is byte;
        }
    }
}
