// Example of GSTAPI.Entity: reads the party-wise sale summary rows of company 2 through APIContext and
// prints one line a row.
using System;
using System.Linq;
using GSTAPI.Entity;

namespace GSTAPI.Entity.Example
{
    static class Program
    {
        static void Main()
        {
            using (var context = new APIContext())
            {
                foreach (PartywiseSaleSummary row in context.entPartywiseSaleSummary.OrderBy(r => r.rowidx))
                    Console.WriteLine(string.Join("\t", row.rowidx, row.PartyName, row.TINNo, row.InvoiceNo, row.Date, row.HSNCode,
                        row.value, row.TaxableValue, row.IGSTValue, row.CGSTValue, row.SGSTValue, row.State));
            }
        }
    }
}
