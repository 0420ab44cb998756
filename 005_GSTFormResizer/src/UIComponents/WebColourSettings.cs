using System.Drawing;

namespace UIComponents
{
    /// <summary>
    /// The client's colours: back colour, default back colour, and the header colour of panels and grids.
    /// </summary>
    public class WebColourSettings
    {
        public static Color BackColour()
        {
            return Color.FromArgb(0, 84, 147);
        }

        public static Color DefaultBackColour()
        {
            return Color.FromArgb(214, 229, 245);
        }

        public static Color HeaderColour()
        {
            return Color.FromArgb(153, 194, 235);
        }
    }
}
