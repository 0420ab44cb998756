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
        public bool Equals(MapUserRole Code1, MapUserRole Code2)
        {


            if (Code1.PartyId == Code2.PartyId && Code1.PremiseId == Code2.PremiseId && Code1.PartyName == Code2.PartyName
                 && Code1.GSTN == Code2.GSTN)
            {
                return true;
            }
            return false;
        }

        // If Equals() returns true for a pair of objects
        // then GetHashCode() must return the same value for these objects.

        public int GetHashCode(MapUserRole Code1)
        {
            // Hashing only PartyId stays consistent with Equals, since equal entries always share
            // PartyId. Entries for one party with different premises land in the same bucket and
            // are separated by Equals.
            return Code1.PartyId.GetHashCode();
        }
    }



}
