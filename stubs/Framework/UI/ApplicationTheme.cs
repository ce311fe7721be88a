// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.UI.ApplicationTheme, the global colour theme the themed
// controls draw with, and ApplicationThemeName, the stored theme choice (an Integer preference).
using System;

namespace VelmeNex.StrataFrame.UI
{
    /// <summary>The built-in themes; Custom means a user theme class loaded by LoadCustomTheme.</summary>
    public enum ApplicationThemeName : int
    {
        Standard = 0,
        Custom = 1
    }

    /// <summary>The theme the themed controls use for the whole application.</summary>
    public static class ApplicationTheme
    {
        private static ApplicationThemeName _theme = ApplicationThemeName.Standard;

        /// <summary>The current theme.</summary>
        public static ApplicationThemeName Theme
        {
            get { return _theme; }
            set { _theme = value; }
        }

        /// <summary>The user theme class last loaded, if any.</summary>
        internal static Type CustomThemeType { get; private set; }

        /// <summary>Activates a user theme class, given its type.</summary>
        public static void LoadCustomTheme(Type themeType)
        {
            if (themeType == null) throw new ArgumentNullException(nameof(themeType));
            CustomThemeType = themeType;
            _theme = ApplicationThemeName.Custom;
        }
    }
}
