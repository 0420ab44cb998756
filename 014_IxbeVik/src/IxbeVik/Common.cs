using System;
using System.Data;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Text;
using System.Xml;
using GSTUtility;

namespace IxbeVik
{
    /// <summary>The messages of the Tally configuration dialog.</summary>
    public static class ClsCommon
    {
        public const string MSG_PORT_EMPTY = "Port number cannot be empty.";
        public const string MSG_PATH_EMPTY = "Tally path cannot be empty.";
        public const string MSG_TALLY_NOT_EXIST = "tally.exe is not in this Tally path. Save the path anyway?";
        public const string MSG_CONFIRM_CANCEL = "Are you sure you want to cancel the Tally configuration?";
    }

    public static class GlobalVeriable
    {
        /// <summary>The caption of the dialogs' messages, as the Tally configuration dialog has it.</summary>
        public const string ApplicationName = "TallyBridge";
    }

    /// <summary>Text, file and date helpers of Tally_Util; null and DBNull count as "".</summary>
    public static class clsCommon
    {
        public static string NZ(object value) => UtilityFunction.DBNullToStr(value);
        public static string LCase(object value) => NZ(value).ToLower();
        public static string Trim(string value) => NZ(value).Trim();
        public static string LTrim(string value) => NZ(value).TrimStart();
        /// <summary>The number, or 0 when the value holds none.</summary>
        public static int ConvertToInt32(object value) => UtilityFunction.DBNullToint(value);
        public static bool fnc_CheckExistFile(string path) => FileUtility.FileExists(path);
        public static bool fnc_CheckExistDir(string path) => DirectoryUtility.Exists(path);
        /// <summary>The text with every occurrence of subString taken out.</summary>
        public static string fnc_RemoveStringBySubString(string text, string subString) => NZ(text).Replace(subString, "");

        /// <summary>The text without Vietnamese tone and vowel marks, e.g. "Máy chủ" gives "May chu".</summary>
        public static string VNOnly(string text)
        {
            var plain = new StringBuilder();
            foreach (char c in NZ(text).Normalize(NormalizationForm.FormD))
            {
                if (CharUnicodeInfo.GetUnicodeCategory(c) != UnicodeCategory.NonSpacingMark) plain.Append(c);
            }
            return plain.ToString().Normalize(NormalizationForm.FormC).Replace('đ', 'd').Replace('Đ', 'D');
        }

        /// <summary>Appends the message as a line to the log file.</summary>
        public static void WriteErrorLog(string path, string message) => File.AppendAllText(path, message + "\r\n");

        public static string MMYYYY(DateTime date) => date.ToString("MM-yyyy", CultureInfo.InvariantCulture);
        public static string DDMMYYYY(DateTime date) => date.ToString("dd-MM-yyyy", CultureInfo.InvariantCulture);
        public static string DDMMYYYYHHMM(DateTime date) => date.ToString("dd-MM-yyyy HH:mm", CultureInfo.InvariantCulture);

        /// <summary>The name of the method that calls this one.</summary>
        public static string fnc_GetMethodName() => new StackFrame(1).GetMethod().Name;
    }

    /// <summary>Reads an XML settings file through a DataSet, as Tally_Util.ReadTallyConfig does.</summary>
    public static class clsGSTUltity
    {
        public static DataSet fnc_ReadXMLValueIntoDataSet(string path)
        {
            var data = new DataSet();
            data.ReadXml(path);
            return data;
        }

        public static void fnc_LoadXMLIntoXMLDocument(ref XmlDocument document, DataSet data) => document.LoadXml(data.GetXml());
    }
}
