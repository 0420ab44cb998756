/*
 * Shows a 200 by 150 pixel preview of a file uploaded through the Telerik async upload control, by
 * copying the upload's bytes into the Thumbnail control's DataValue.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using Telerik.Web.UI;
using System.Drawing.Imaging;
using System.IO;
namespace GstRegistration
{
    public partial class ImageCheck :System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
        }

        protected void AsyncUpload1_FileUploaded(object sender, FileUploadedEventArgs e)
        {
            Thumbnail.Width = Unit.Pixel(200);
            Thumbnail.Height = Unit.Pixel(150);

            // The buffer is sized from the stream length, and the int cast caps it at int.MaxValue
            // bytes.
            byte[] byteResult = new byte[e.File.InputStream.Length];
            using (Stream stream = e.File.InputStream)
            {
                stream.Read(byteResult, 0, (int)e.File.InputStream.Length);
            }
            Thumbnail.DataValue = byteResult;

        }

        protected void Unnamed1_Click(object sender, EventArgs e)
        {

        }
    }
}
