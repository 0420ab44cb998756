/*
 * Reads a resource stream, found by name on an assembly, once in the static constructor and keeps
 * the bytes from StreamCache.Read in EncodedBytes.
 */
using System.IO;

namespace App
{
internal sealed partial class StringTable
{
internal static readonly byte[] EncodedBytes;

static StringTable()
{
if (EncodedBytes == null)
{
// The name is stored as Base64 text and turned back into a string before the stream lookup.
string resourceName = "R1NUREFMQyQ=";
byte[] nameBytes = Base64Decoder.Decode(resourceName);
resourceName = SingletonHolder176.GetString(SingletonHolder123.GetEncoding(), nameBytes, 0, nameBytes.Length);
Stream resourceStream = SingletonHolder158.GetStream(SingletonHolder104.GetAssembly(), resourceName);
EncodedBytes = StreamCache.Read(97L, resourceStream);
}
}

public StringTable()
{
}
}
}
