using System;
using System.IO;
using System.Reflection;
using System.Text;

namespace App
{
    // The hidden string table: StringTable reads an encoded resource (absent from the source tree) through
    // StreamCache and the helpers below. Nothing here decodes it (DEVELOPERS.md); the members are declared so
    // that their callers compile, and each one fails when called. README.md names the jobs that rest on them.

    internal sealed partial class StringTable
    {
        internal static string Get(int offset) => throw HiddenStrings.NotDecoded();
        internal static string zn(int offset) => throw HiddenStrings.NotDecoded();
    }

    internal sealed partial class StreamCache
    {
        internal static byte[] Read(long key, Stream resource) => throw HiddenStrings.NotDecoded();
    }

    internal static class HiddenStrings
    {
        internal static Exception NotDecoded()
        {
            return new NotSupportedException("The hidden string table is not decoded here (DEVELOPERS.md).");
        }
    }

    internal static class Base64Decoder
    {
        internal static byte[] Decode(string text) => throw HiddenStrings.NotDecoded();
    }

    internal static class MemoryStreamFactory
    {
        internal static MemoryStream Create(int capacity) => throw HiddenStrings.NotDecoded();
    }

    internal static class SingletonHolder55
    {
        internal static object Create() => throw HiddenStrings.NotDecoded();
    }

    internal static class SingletonHolder104
    {
        internal static Assembly GetAssembly() => throw HiddenStrings.NotDecoded();
    }

    internal static class SingletonHolder123
    {
        internal static Encoding GetEncoding() => throw HiddenStrings.NotDecoded();
    }

    internal static class SingletonHolder147
    {
        internal static string Get() => throw HiddenStrings.NotDecoded();
    }

    internal static class SingletonHolder158
    {
        internal static Stream GetStream(Assembly assembly, string name) => throw HiddenStrings.NotDecoded();
    }

    internal static class SingletonHolder176
    {
        internal static string GetString(Encoding encoding, byte[] bytes, int index, int count) => throw HiddenStrings.NotDecoded();
    }
}
