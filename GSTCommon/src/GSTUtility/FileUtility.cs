/*
 * Static wrappers over System.IO, Process, XmlDocument, GC and Convert, grouped by kind into six
 * classes that hold no state. Most forward their arguments unchanged, and any exception the
 * framework call raises reaches the caller. ToDecimal is the one that turns a failure into a
 * value, returning 0 for unparsable text.
 */
using System;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Xml;

namespace GSTUtility
{
    /// <summary>File, folder, process and number helpers of the server's live update.</summary>
    public static class FileUtility
    {
        /// <summary>
        /// Path.Combine drops the folder when the name is itself rooted: Combine(@"C:\a", @"C:\b")
        /// gives @"C:\b".
        /// </summary>
        public static string CombinePath(string folder, string name) => Path.Combine(folder, name);
        public static bool FileExists(string path) => File.Exists(path);
        /// <summary>
        /// The caller owns the returned stream and must close it.
        /// </summary>
        public static FileStream OpenFile(string path, FileMode mode, FileAccess access) => new FileStream(path, mode, access);
        /// <summary>
        /// Throws NotSupportedException for a stream that cannot seek.
        /// </summary>
        public static long GetFileLength(Stream stream) => stream.Length;
        public static void CloseFileStream(BinaryReader reader) => reader.Close();
        public static void CloseFileStream(BinaryWriter writer) => writer.Close();
        /// <summary>
        /// This only waits for finalizers already queued, so GarbageCollection must run first for
        /// it to release the handles of unreachable streams.
        /// </summary>
        public static void WaitForPendingFinalizers() => GC.WaitForPendingFinalizers();
        public static void GarbageCollection() => GC.Collect();
        public static void SetFileAttributes(string path, FileAttributes attributes) => File.SetAttributes(path, attributes);
        public static void WriteAllText(string path, string text) => File.WriteAllText(path, text);
    }

    public static class PathUtility
    {
        public static string GetAppPath() => AppDomain.CurrentDomain.BaseDirectory;
    }

    public static class DirectoryUtility
    {
        public static bool Exists(string path) => Directory.Exists(path);
        /// <summary>
        /// With recursive false, a folder that is not empty throws IOException.
        /// </summary>
        public static void Delete(string path, bool recursive) => Directory.Delete(path, recursive);
        public static DirectoryInfo CreateDirectory(string path) => Directory.CreateDirectory(path);
        public static DirectoryInfo GetDirectoryInfo(string path) => new DirectoryInfo(path);
    }

    public static class XmlUtility
    {
        public static void LoadXMLDocument(XmlDocument document, string path) => document.Load(path);
    }

    public static class ProcessUtility
    {
        /// <summary>The running processes of that program name.</summary>
        public static Process[] GetProcessesByName(string processName) => Process.GetProcessesByName(processName);
        public static bool CloseMainWindow(Process process) => process.CloseMainWindow();
        public static void Kill(Process process) => process.Kill();
        public static Process StartProcess(string path) => Process.Start(path);
    }

    public static class NumberUtility
    {
        /// <summary>
        /// Fractions round to even, so 2.5 gives 2 and 3.5 gives 4. null gives 0, and text that is
        /// not a number throws FormatException.
        /// </summary>
        public static int ToInt32(object value) => Convert.ToInt32(value, CultureInfo.InvariantCulture);

        /// <summary>The number the text holds, or 0 when it holds none.</summary>
        public static decimal ToDecimal(string value)
        {
            decimal result;
            // NumberStyles.Number allows a sign and thousands separators but not currency or
            // exponents, so "1,234.5" gives 1234.5 and "1e3" gives 0.
            return decimal.TryParse(value, NumberStyles.Number, CultureInfo.InvariantCulture, out result) ? result : 0;
        }
    }
}
