/*
 * Paints a panel's whole background as one linear gradient between two colours. Each colour or
 * mode change invalidates the panel, and the next paint fills the client rectangle with a fresh
 * brush; with the default colours the result is flat.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace WebControlCSGST
{
    /// <summary>
    /// A panel whose background is a gradient from GradientStartColor to GradientEndColor in GradientMode.
    /// </summary>
    public class WebGradientPanel : Panel
    {
        private Color _GradientStartColor = SystemColors.Control;
        private Color _GradientEndColor = SystemColors.Control;
        private LinearGradientMode _GradientMode = LinearGradientMode.Vertical;

        public WebGradientPanel()
        {
            // The gradient spans the full client area, so a resize must repaint all of it;
            // otherwise only newly exposed strips would be drawn, leaving stale bands.
            this.ResizeRedraw = true;
        }

        public Color GradientStartColor
        {
            get { return _GradientStartColor; }
            set { _GradientStartColor = value; this.Invalidate(); }
        }

        public Color GradientEndColor
        {
            get { return _GradientEndColor; }
            set { _GradientEndColor = value; this.Invalidate(); }
        }

        public LinearGradientMode GradientMode
        {
            get { return _GradientMode; }
            set { _GradientMode = value; this.Invalidate(); }
        }

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            // A gradient brush needs an area; an empty panel paints nothing.
            if (this.ClientRectangle.Width == 0 || this.ClientRectangle.Height == 0)
            {
                return;
            }

            // The base background paint is skipped because this fill covers every pixel; the brush
            // is disposed after each paint.
            using (LinearGradientBrush Brush = new LinearGradientBrush(this.ClientRectangle, _GradientStartColor, _GradientEndColor, _GradientMode))
            {
                e.Graphics.FillRectangle(Brush, this.ClientRectangle);
            }
        }
    }
}
