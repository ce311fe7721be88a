// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.Tools (Common, Exceptions, EnumDisplayValueAttribute),
// VelmeNex.StrataFrame.Strings (StringBasics) and VelmeNex.StrataFrame.Security (PermissionInfo).
using System;
using System.Data;
using System.Reflection;
using System.Text;
using System.Windows.Forms;

namespace VelmeNex.StrataFrame.Tools
{
    [AttributeUsage(AttributeTargets.Field)]
    public class EnumDisplayValueAttribute : Attribute
    {
        public EnumDisplayValueAttribute(string displayValue)
        {
            DisplayValue = displayValue;
        }

        internal string DisplayValue { get; private set; }
    }

    public static class Common
    {
        /// <summary>
        /// Binds a table of the enum's members (display text, value) to the list control, so that
        /// SelectedValue is the enum value.
        /// </summary>
        public static DataTable BuildDataTableFromEnum(Type enumType, SortOrder sortOrder, ListControl control,
            string[] excludedNames = null, bool useDisplayValues = true, bool addEmptyItem = false, int emptyItemValue = 0)
        {
            var table = new DataTable();
            table.Columns.Add("Display", typeof(string));
            table.Columns.Add("Value", enumType);
            if (addEmptyItem) table.Rows.Add("", Enum.ToObject(enumType, emptyItemValue));
            foreach (FieldInfo f in enumType.GetFields(BindingFlags.Public | BindingFlags.Static))
            {
                if (excludedNames != null && Array.IndexOf(excludedNames, f.Name) >= 0) continue;
                string text = f.Name;
                var attr = (EnumDisplayValueAttribute)Attribute.GetCustomAttribute(f, typeof(EnumDisplayValueAttribute));
                if (useDisplayValues && attr != null) text = attr.DisplayValue;
                table.Rows.Add(text, f.GetValue(null));
            }
            if (sortOrder != SortOrder.None)
                table.DefaultView.Sort = "Display" + (sortOrder == SortOrder.Descending ? " DESC" : " ASC");
            control.DisplayMember = "Display";
            control.ValueMember = "Value";
            control.DataSource = table.DefaultView;
            return table;
        }

        /// <summary>"AllowNulls" gives "Allow Nulls".</summary>
        public static string SplitAtCaps(string value)
        {
            if (string.IsNullOrEmpty(value)) return value;
            var sb = new StringBuilder(value.Length + 8);
            for (int i = 0; i < value.Length; i++)
            {
                if (i > 0 && char.IsUpper(value[i]) && !char.IsUpper(value[i - 1])) sb.Append(' ');
                sb.Append(value[i]);
            }
            return sb.ToString();
        }

        public static bool IsRunningThemes()
        {
            return System.Windows.Forms.Application.RenderWithVisualStyles;
        }
    }

    public static class Exceptions
    {
        /// <summary>Full text of the exception and its inner exceptions, with stack traces.</summary>
        public static string CreateExceptionDetails(Exception ex)
        {
            var sb = new StringBuilder();
            for (Exception e = ex; e != null; e = e.InnerException)
            {
                if (sb.Length > 0) sb.AppendLine().AppendLine("---- Inner exception ----");
                sb.AppendLine(e.GetType().FullName + ": " + e.Message);
                if (e.StackTrace != null) sb.AppendLine(e.StackTrace);
            }
            return sb.ToString();
        }
    }
}

namespace VelmeNex.StrataFrame.Strings
{
    public static class StringBasics
    {
        /// <summary>Adds a trailing backslash to a folder path that lacks one.</summary>
        public static string AddBS(string path)
        {
            path = path ?? "";
            return path.EndsWith("\\") ? path : path + "\\";
        }
    }
}

namespace VelmeNex.StrataFrame.Security
{
    public class PermissionInfo
    {
    }
}
