using System.Web;
using System.Web.Mvc;
using GSTWebApp.Utils;
using GSTWebApp.Models;
using System.Transactions;
using System.Dynamic;
using System.Data.Entity;
using GSTWebApp.Entity;
using GST.Entities;

namespace GSTWebApp.Controllers
{
    public partial class HomeController : Controller
    {

    }
}
