// Namespaces that 011's files import in using directives but take nothing from (the maker's own, and
// WebMatrix.WebData and Microsoft.Web.WebPages.OAuth of the site's first template, which no registry
// serves); declared so that the directives compile.
namespace GSTWebApp.Classes { }
namespace GSTWebApp.Utils { }
namespace GSTWebApp.ExceptionUtility { }
namespace GSTWebApp.DAL { }
namespace GSTWebApp.Filters { }
namespace GSTWebApp.Util { }
namespace GST.Entities { }
namespace WebMatrix.WebData { }
namespace Microsoft.Web.WebPages.OAuth { }
