// The controls of the page's markup that its code uses (the designer declarations no file held).
namespace GstRegistration
{
    public partial class ImageCheck
    {
        protected global::Telerik.Web.UI.RadBinaryImage Thumbnail;
    }
}
