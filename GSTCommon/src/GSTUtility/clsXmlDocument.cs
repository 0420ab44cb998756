using System;
using System.Xml;

namespace GSTUtility
{
    public static class clsXmlDocument
    {
        /// <summary>The text of the first element of that name, or "" when there is none.</summary>
        public static string GetNodevalue(XmlDocument document, string nodeName)
        {
            XmlNodeList nodes = document.GetElementsByTagName(nodeName);
            return nodes.Count > 0 ? nodes[0].InnerText : "";
        }
    }

    /// <summary>
    /// Decrypts the values of the application server's config file. The scheme and its keys are the
    /// maker's and are not in the tree, so it is declared only; see README.md.
    /// </summary>
    public static class clsDataSecurity
    {
        public static string Decrypt(string value, int keyIndex)
        {
            throw new NotSupportedException("The config file's encryption is not in the source tree.");
        }
    }
}
