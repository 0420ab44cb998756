/*
 * Registers no external login providers; RegisterAuth has an empty body.
 */
using Microsoft.Web.WebPages.OAuth;

namespace GSTWebApp
{
    public static class AuthConfig
    {
        public static void RegisterAuth()
        {
        }
    }
}
