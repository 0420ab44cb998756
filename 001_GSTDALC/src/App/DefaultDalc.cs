/*
 * An internal sealed subclass of BaseDALC whose only member is a private where-parameter
 * dictionary.
 */
using System.Collections.Generic;
using GSTDALC;

namespace App
{
    internal sealed class DefaultDalc : BaseDALC
    {
        Dictionary<string, string> dictWhereParams;
    }
}
