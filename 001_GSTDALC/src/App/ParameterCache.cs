/*
 * A BaseDALC subclass with one dictionary field and an empty constructor.
 */
using System.Collections.Generic;
namespace App
{
    internal sealed class ParameterCache : GSTDALC.BaseDALC
    {
        // Private variables
        Dictionary<string, string> qryPrmt;

        public ParameterCache()
		{
	    }
    }
}
