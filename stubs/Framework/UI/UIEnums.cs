// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for the enums of VelmeNex.StrataFrame.UI that the add-in uses: the title styles of
// ThemedGroupBox and the wizard's navigation buttons and their states.
namespace VelmeNex.StrataFrame.UI
{
    /// <summary>How a ThemedGroupBox draws its title.</summary>
    public enum ThemedGroupBoxTitleType
    {
        Default,
        None,
        StandardFont,
        Hidden,
        FlatTop,
        Plain
    }

    /// <summary>A navigation button of the WizardControl.</summary>
    public enum WizardNavigationButtons
    {
        Next,
        Finish
    }

    /// <summary>Whether a wizard navigation button can be clicked.</summary>
    public enum WizardNavigationButtonStatus
    {
        Enabled,
        Disabled
    }
}
