/*
 * A BaseDALC data-access class with a parameter dictionary field and an empty constructor,
 * defining no queries.
 */
using System.Collections.Generic;
using GSTDALC;

namespace App
{
    internal sealed class TaxCodeDALC : BaseDALC
    {
        #region " Private Variable "
        Dictionary<string, string> dbParams;

        #endregion

        #region " Constructor "

        public TaxCodeDALC()
        {
        }

        #endregion

    }

}
