// EnmThemeType.cs imports these namespaces and uses none of their types; they are declared so that it
// compiles.
namespace GstUtility.Model.Domain
{
}
