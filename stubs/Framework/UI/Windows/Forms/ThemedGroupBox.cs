// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.UI.Windows.Forms.ThemedGroupBox, a group panel that paints
// its own title bar (style per TitleStyle) in the application theme's colours.
using System.ComponentModel;
using System.Drawing;
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.UI.Windows.Forms
{
    public class ThemedGroupBox : SWF.Panel, ISupportInitialize
    {
        /// <summary>The designer brackets its settings with BeginInit/EndInit; nothing waits for them.</summary>
        public void BeginInit() { }
        public void EndInit() { }

        private string _title = "";

        /// <summary>The text of the title bar.</summary>
        [DefaultValue("")]
        public string Title
        {
            get { return _title; }
            set { _title = value ?? ""; Invalidate(); }
        }

        /// <summary>How the title bar is drawn.</summary>
        [DefaultValue(ThemedGroupBoxTitleType.Default)]
        public ThemedGroupBoxTitleType TitleStyle { get; set; } = ThemedGroupBoxTitleType.Default;

        /// <summary>How much of the application theme the group uses.</summary>
        [DefaultValue(ApplicationThemeSupport.Inherit)]
        public ApplicationThemeSupport ThemeSupport { get; set; } = ApplicationThemeSupport.Inherit;

        /// <summary>Whether the body under the title is filled with the theme colour.</summary>
        [DefaultValue(false)]
        public bool FillBody { get; set; }

        /// <summary>Whether the group lets its parent's background show through.</summary>
        [DefaultValue(false)]
        public bool TransparentBackground { get; set; }

        /// <summary>The form the group sits on.</summary>
        [DefaultValue(null)]
        public SWF.ContainerControl ParentContainer { get; set; }

        /// <summary>The body under the title bar, where docked children go (the whole group when the title is hidden).</summary>
        public override Rectangle DisplayRectangle
        {
            get
            {
                if (TitleStyle == ThemedGroupBoxTitleType.Hidden) return base.DisplayRectangle;
                int top = Font.Height + 3;
                return new Rectangle(2, top, System.Math.Max(0, Width - 4), System.Math.Max(0, Height - top - 2));
            }
        }

        /// <summary>Plainest form of the title bar: the title text at the top.</summary>
        protected override void OnPaint(SWF.PaintEventArgs e)
        {
            base.OnPaint(e);
            if (TitleStyle != ThemedGroupBoxTitleType.Hidden)
                SWF.TextRenderer.DrawText(e.Graphics, _title, Font, new Point(2, 1), ForeColor);
        }
    }
}
