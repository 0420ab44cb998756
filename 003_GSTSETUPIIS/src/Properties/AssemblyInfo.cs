using System.Runtime.CompilerServices;

// The example may name the service database (mdl_global.ServiceDbName) from its argument.
[assembly: InternalsVisibleTo("GSTSETUPIIS.Example")]
