using System.Runtime.CompilerServices;

// Many data classes are internal: the server's remoting facade (GetRemotClassObject, in this assembly) serves
// them. The tests and the example call them directly.
[assembly: InternalsVisibleTo("GST.Tests")]
[assembly: InternalsVisibleTo("GSTDALC.Example")]
// The client's business layer (006) calls some of them in-process.
[assembly: InternalsVisibleTo("GSTBLL")]
