using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.Linq.Expressions;
using GstUtility.Model;
using GstUtility;
using GstUtility.Model.Domain;

namespace GSTFormResizer
{
    /// <summary>
    /// Members take implicit values 0 through 6; reordering or inserting renumbers them.
    /// </summary>
    public enum EnmThemeType
    {
        Theme1,
        Theme2,
        Theme3,
        Theme4,
        Theme5,
        Client_Theem,
        Admin_Theem
    }
}
