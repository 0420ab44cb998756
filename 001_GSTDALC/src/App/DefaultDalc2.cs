using System.Collections.Generic;

namespace App
{
    /// <summary>
    /// This class adds no members beyond its own unused dictionary field.
    /// </summary>
    internal sealed class DefaultDalc2 : GSTDALC.BaseDALC
    {
        // This method will allow us to create Dictionary object with values sent as parameters
        private Dictionary<string, string> sqlParam;
    }
}
