// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.UI.Windows.Forms.ThemedPanel, a panel drawn in the
// application theme's colours.
using System.ComponentModel;
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.UI.Windows.Forms
{
    public class ThemedPanel : SWF.Panel
    {
        /// <summary>Whether the panel is painted in one solid colour rather than a gradient.</summary>
        [DefaultValue(false)]
        public bool RenderAsSolidBackground { get; set; }
    }
}
