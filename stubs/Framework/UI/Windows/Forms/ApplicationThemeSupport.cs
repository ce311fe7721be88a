// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.UI.Windows.Forms.ApplicationThemeSupport, how much of the
// application theme a themed control uses.
namespace VelmeNex.StrataFrame.UI.Windows.Forms
{
    public enum ApplicationThemeSupport
    {
        Inherit,
        Full,
        UseVisualStudioColorScheme,
        Drawing
    }
}
