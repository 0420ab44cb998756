using System;

namespace App.SingletonHolders
{
    /// <summary>
    /// The business layer's numbered string resources. They are hidden from a reader and not in the tree
    /// (DEVELOPERS.md): nothing here decodes them. GetString is declared so its callers compile and fails
    /// when called; README.md names the jobs that rest on it.
    /// </summary>
    public static class ResourceLoader
    {
        public static string GetString(int id)
        {
            throw new NotSupportedException("The business layer's string resources are hidden and not decoded here (DEVELOPERS.md).");
        }
    }
}
