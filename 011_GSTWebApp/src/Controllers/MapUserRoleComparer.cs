using ClosedXML.Excel;
using GSTWebApp.DAL;
using GSTWebApp.Entity;
using GSTWebApp.Filters;
using GSTWebApp.Models;
using GSTWebApp.Util;
using PagedList;
using System.Collections.Generic;
using System.Web;
using System.Web.Security;
using System.Web.UI;

namespace GSTWebApp.Controllers
{
    /// <summary>
    /// Used with Distinct or HashSet to drop repeated assignments from lists.
    /// </summary>
    public class MapUserRoleComparer : IEqualityComparer<MapUserRole>
    {
        // Entries are equal if party, premise, party name and GSTN are equal.
        public bool Equals(MapUserRole x, MapUserRole y)
        {


            if (x.PartyId == y.PartyId && x.PremiseId == y.PremiseId && x.PartyName == y.PartyName
                 && x.GSTN == y.GSTN)
            {
                return true;
            }
            return false;
        }

        // If Equals() returns true for a pair of objects
        // then GetHashCode() must return the same value for these objects.

        public int GetHashCode(MapUserRole obj)
        {
            // Hashing only PartyId stays consistent with Equals, since equal entries always share
            // PartyId. Entries for one party with different premises land in the same bucket and
            // are separated by Equals.
            return obj.PartyId.GetHashCode();
        }
    }



}
