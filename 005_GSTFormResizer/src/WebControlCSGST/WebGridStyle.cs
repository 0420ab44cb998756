using System.Windows.Forms;

using UIComponents;

namespace WebControlCSGST
{
    /// <summary>
    /// The look of the client's lists.
    /// </summary>
    public class WebGridStyle
    {
        /// <summary>
        /// Shows the list as a grid of full-row entries in the current colours.
        /// </summary>
        public static void SetListViewStyle(ListView ListViewObj)
        {
            ListViewObj.View = View.Details;
            ListViewObj.FullRowSelect = true;
            ListViewObj.GridLines = true;
            ListViewObj.BackColor = WebColourSettings.DefaultBackColour();
            ListViewObj.ForeColor = DefaultBackGroundController.GetDefaultTextColour();
        }
    }
}
