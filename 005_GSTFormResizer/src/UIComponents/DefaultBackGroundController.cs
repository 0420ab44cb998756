using System.Drawing;

namespace UIComponents
{
    /// <summary>
    /// The default background and text colours, and the colour of caption text.
    /// </summary>
    public class DefaultBackGroundController
    {
        public static Color GetDefaultColour()
        {
            return Color.White;
        }

        public static Color GetDefaultTextColour()
        {
            return Color.FromArgb(0, 32, 96);
        }

        public static Color GetCaptionTextColour()
        {
            return Color.White;
        }
    }
}
