using System.Drawing;

namespace InstateThemeSetter
{
    /// <summary>
    /// The client theme's form back colour.
    /// </summary>
    public class colorpallete
    {
        public static Color GetBackColorPallete()
        {
            return Color.FromArgb(235, 242, 250);
        }
    }

    /// <summary>
    /// The admin theme's panel and caption colour.
    /// </summary>
    public class AdminColourSettings
    {
        public static Color BackColour()
        {
            return Color.FromArgb(128, 0, 0);
        }
    }

    /// <summary>
    /// Where the client theme's caption gradient starts.
    /// </summary>
    public class CaptionGradientStartColour
    {
        public static Color BackColour()
        {
            return Color.FromArgb(0, 51, 102);
        }
    }

    /// <summary>
    /// Where the client theme's caption gradient ends.
    /// </summary>
    public class CaptionGradientEndColour
    {
        public static Color BackColour()
        {
            return Color.FromArgb(0, 122, 204);
        }
    }
}
