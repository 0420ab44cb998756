// 015's pages call Utility and Encryption64 from their own namespace: both are 011's Utility (its DES
// Encrypt/Decrypt are Encryption64's), compiled into this site from 011_GSTWebApp/src/Utility.cs.
global using Utility = GSTWebApp.Utility;
global using Encryption64 = GSTWebApp.Utility;

namespace GstRegistration
{
    public enum UserType { ADMIN = 1, CLIENT = 2, Employee = 3 }
}

// Namespaces that files import and take nothing from.
namespace GstRegistration.DAL { }
namespace ClientByTalmeRia { }
