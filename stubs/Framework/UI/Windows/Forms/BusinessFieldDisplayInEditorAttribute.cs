// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditorAttribute, the
// mark on a business object's field properties that lists them in the designer's field editors.
using System;

namespace VelmeNex.StrataFrame.UI.Windows.Forms
{
    [AttributeUsage(AttributeTargets.Property, AllowMultiple = false, Inherited = true)]
    public sealed class BusinessFieldDisplayInEditorAttribute : Attribute
    {
    }
}
