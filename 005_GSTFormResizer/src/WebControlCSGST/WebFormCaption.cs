/*
 * Stacks a caption label on a gradient panel that fills a control docked to the top of its form.
 * The three gradient properties read and write straight through to that panel, so setting one
 * repaints the bar.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace WebControlCSGST
{
    /// <summary>
    /// The caption bar at the top of a form: its text (_Caption) on a gradient background.
    /// </summary>
    public class WebFormCaption : UserControl
    {
        private WebGradientPanel Background = new WebGradientPanel();

        public Label _Caption = new Label();

        public WebFormCaption()
        {
            this.Dock = DockStyle.Top;
            this.Height = 32;

            _Caption.Dock = DockStyle.Fill;
            _Caption.TextAlign = ContentAlignment.MiddleLeft;
            // Transparent, so the panel's gradient shows behind the text instead of a flat label
            // colour.
            _Caption.BackColor = Color.Transparent;
            // The font keeps the control's family but is fixed at 11 points bold, whatever size is
            // inherited.
            _Caption.Font = new Font(this.Font.FontFamily, 11f, FontStyle.Bold);

            Background.Dock = DockStyle.Fill;
            Background.Controls.Add(_Caption);
            this.Controls.Add(Background);
        }

        public Color GradientStartColor
        {
            get { return Background.GradientStartColor; }
            set { Background.GradientStartColor = value; }
        }

        public Color GradientEndColor
        {
            get { return Background.GradientEndColor; }
            set { Background.GradientEndColor = value; }
        }

        public LinearGradientMode GradientMode
        {
            get { return Background.GradientMode; }
            set { Background.GradientMode = value; }
        }
    }
}
