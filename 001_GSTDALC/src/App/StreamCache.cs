/*
 * Keeps static state for StreamCache: a lock object, two in-memory streams made by
 * MemoryStreamFactory.Create(0), and int bounds set to the full int range.
 */
using System.IO;

namespace App
{
internal sealed partial class StreamCache
{
private static readonly object syncLock;
private static readonly int upperBound;
private static readonly int lowerBound;
private static readonly MemoryStream inputBuffer;
private static readonly MemoryStream outputBuffer;
private static readonly byte keyByte;

/// <summary>
/// Runs once before the type is first used, so later code sees these fields already set.
/// </summary>
static StreamCache()
{
upperBound = int.MaxValue;
lowerBound = int.MinValue;
inputBuffer = MemoryStreamFactory.Create(0);
outputBuffer = MemoryStreamFactory.Create(0);
syncLock = SingletonHolder55.Create();
}

public StreamCache()
{
}
}
}
