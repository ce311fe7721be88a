// Part of the stand-in replacement for the StrataFrame framework, which can't be had here.
// Stands in for VelmeNex.StrataFrame.UI.Windows.Forms.GradientFormHeader, the themed banner at
// the top of a dialog showing a bold title, a detail text and an image.
using System.ComponentModel;
using System.Drawing;
using SWF = System.Windows.Forms;

namespace VelmeNex.StrataFrame.UI.Windows.Forms
{
    public class GradientFormHeader : SWF.Control
    {
        public GradientFormHeader()
        {
            ResizeRedraw = true;
        }

        /// <summary>Creates the header and adds it to the form's component container.</summary>
        public GradientFormHeader(IContainer container) : this()
        {
            if (container != null) container.Add(this);
        }

        private string _title = "";
        private string _detailText = "";
        private Image _headerImage;

        /// <summary>The bold title line.</summary>
        [DefaultValue("")]
        public string Title
        {
            get { return _title; }
            set { _title = value ?? ""; Invalidate(); }
        }

        /// <summary>The text under the title.</summary>
        [DefaultValue("")]
        public string DetailText
        {
            get { return _detailText; }
            set { _detailText = value ?? ""; Invalidate(); }
        }

        /// <summary>The image drawn at the side of the header.</summary>
        [DefaultValue(null)]
        public Image HeaderImage
        {
            get { return _headerImage; }
            set { _headerImage = value; Invalidate(); }
        }

        /// <summary>Name of the property whose text is replaced by a localized string.</summary>
        [DefaultValue("")]
        public string PropertyToLocalize { get; set; } = "";

        /// <summary>The form the header sits on.</summary>
        [DefaultValue(null)]
        public SWF.ContainerControl ParentContainer { get; set; }

        /// <summary>Whether the header draws with the theme's alternate colours.</summary>
        [DefaultValue(false)]
        public bool UseAlternateThemeColors { get; set; }

        /// <summary>Plainest form of the banner: the image at the left, the bold title, the detail text under it.</summary>
        protected override void OnPaint(SWF.PaintEventArgs e)
        {
            base.OnPaint(e);
            int x = 8;
            if (_headerImage != null)
            {
                e.Graphics.DrawImage(_headerImage, x, (Height - _headerImage.Height) / 2, _headerImage.Width, _headerImage.Height);
                x += _headerImage.Width + 8;
            }
            using (var bold = new Font(Font, FontStyle.Bold))
            {
                SWF.TextRenderer.DrawText(e.Graphics, _title, bold, new Point(x, 8), ForeColor);
                var detail = new Rectangle(x + 8, 12 + bold.Height, Width - x - 16, Height - 12 - bold.Height);
                SWF.TextRenderer.DrawText(e.Graphics, _detailText, Font, detail, ForeColor, SWF.TextFormatFlags.WordBreak);
            }
        }
    }
}
