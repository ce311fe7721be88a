// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.Extensibility.SystemTypeStringConverter, which turns a
// type's full name into its short name as written in code ("A.B.Outer+Inner" gives
// "Outer.Inner").
using System;
using System.ComponentModel;
using System.Globalization;

namespace VelmeNex.StrataFrame.Extensibility
{
    public class SystemTypeStringConverter : TypeConverter
    {
        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
        {
            if (destinationType == typeof(string))
            {
                string name = value is Type type ? type.FullName : Convert.ToString(value, culture);
                if (name == null) return "";
                return name.Substring(name.LastIndexOf('.') + 1).Replace('+', '.');
            }
            return base.ConvertTo(context, culture, value, destinationType);
        }
    }
}
