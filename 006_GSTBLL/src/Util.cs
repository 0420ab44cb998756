using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Xml;
using GSTDALC;
using GSTEntity;
using BrasatiaHolder = BrasatiaException.BrasatiaException;

namespace GSTBLL
{
    /// <summary>
    /// The Util family: the record steps of the classes that call the data classes in-process, the files,
    /// numbers and holders of the live update, the report and organisation classes' steps.
    /// </summary>
    public static class Util
    {
        #region records

        public static EntityPChild NewEntityPChild() => new EntityPChild();
        public static companylist NewcompanyList() => new companylist();
        public static companylogin NewcompanyLogin() => new companylogin();

        public static void Add_DataEntity_ToEPC_Master(EntityPChild record, EntityBaseNew master)
        {
            record.Parent = master;
        }

        public static void Add_DataEntity_ToEBC(EntityPChild record, EntityBaseNew master)
        {
            record.Parent = master;
        }

        public static void EntityPChildfromcompanylist(EntityPChild record, companylist company)
        {
            record.Parent = company;
        }

        /// <summary>The record whose details a detail entity joins.</summary>
        public static EntityPChild Get_EPC_Child_Objcet(EntityPChild record) => record;
        public static EntityPChild companyloginfromEntityP(EntityPChild record) => record;

        public static void Add_DataEntity_ToEPC_Child(EntityPChild record, EntityBaseNew detail)
        {
            record.Child.Add(detail);
        }

        public static void companyloginfromEntityP(EntityPChild record, companylogin login)
        {
            record.Child.Add(login);
        }

        public static void Add_With_Denormalize(List<EntityPChild> records, EntityPChild record)
        {
            records.Add(record);
        }

        /// <summary>The records as the bytes the data layer reads.</summary>
        public static byte[] CompressEncode_List_For_Json(List<EntityPChild> records) => EntityBytes.Serialize(records);
        public static byte[] ListtoByteArray(List<EntityPChild> records) => EntityBytes.Serialize(records);

        #endregion

        #region holders, data sets, numbers and text

        public static BrasatiaHolder Exception() => new BrasatiaHolder();

        public static void Exception(BrasatiaHolder holder, string message)
        {
            holder.CreateErrorLog(message);
        }

        public static DataSet NewDataset() => new DataSet();

        public static int CintForParseInt(string text) => int.Parse(text.Trim(), CultureInfo.InvariantCulture);
        public static double DLblForParseDouble(string text) => double.Parse(text.Trim(), CultureInfo.InvariantCulture);
        public static decimal CDecForParse(string text) => decimal.Parse(text.Trim(), CultureInfo.InvariantCulture);

        public static string StringForMajorMinorVersion(ref int major, string separator, ref int minor)
        {
            return major + separator + minor;
        }

        public static string StringForCombined(params string[] parts) => string.Concat(parts);

        public static void SetReportCaption(bll_UtilFunction report, string caption)
        {
            report.ReportCaption = caption;
        }

        #endregion

        #region files

        /// <summary>The client's own folder, ending with its separator.</summary>
        public static string Get_LocalFolderPath() => AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar) + Path.DirectorySeparatorChar;

        /// <summary>Moves a reader's stream to the position; false when the stream cannot seek.</summary>
        public static bool Bool_SafeBinaryReader(Stream stream, int position)
        {
            if (!stream.CanSeek)
                return false;
            stream.Position = position;
            return true;
        }

        /// <summary>Lets go of the objects of the last file step (there is nothing held).</summary>
        public static void Nothing() { }

        public static void Flush()
        {
            Trace.Flush();
        }

        public static class File
        {
            public static bool Exists(string path) => System.IO.File.Exists(path);
            public static void Delete(string path) => System.IO.File.Delete(path);
            public static void LoadXml(XmlDocument document, string path) => document.Load(path);
            public static Stream OpenReadWriteFile(string path, FileMode mode, FileAccess access) => new FileStream(path, mode, access);
            public static BinaryWriter CreateBinaryWriterFile(Stream stream) => new BinaryWriter(stream);
            public static BinaryReader OpenBinaryReaderFile(Stream stream) => new BinaryReader(stream);
            public static Stream ReturnMemoryIndependentBinaryReader(BinaryReader reader) => reader.BaseStream;
            public static int LengthByte(BinaryReader reader) => (int)reader.BaseStream.Length;
            public static byte[] ReturnByteFromLBinaryReaderAsByte(BinaryReader reader, int count) => reader.ReadBytes(count);
            public static void AssignFileSetAttributes(string path, FileAttributes attributes) => System.IO.File.SetAttributes(path, attributes);
            public static void DisposeAll(BinaryWriter writer) => writer.Dispose();
            public static void Dispose(BinaryReader reader) => reader.Dispose();
        }

        #endregion
    }

    /// <summary>
    /// The calls of the in-process data classes (001) in the shapes the business classes make them that
    /// the classes do not have: a save of the records' bytes (the data layer's entity save), and a
    /// representative's delete and premise read that live elsewhere.
    /// </summary>
    internal static class DirectDataCalls
    {
        static bool Save(BaseDALC dalc, byte[] data, out BrasatiaHolder ex)
        {
            ex = new BrasatiaHolder();
            return dalc.Insert_New(PSDatasetEntity.Instance.ByteToEntity(data), ref ex);
        }

        public static bool InsertIntoBankMasterRegister(this GST_BankMaster_DALC dalc, byte[] data, out BrasatiaHolder ex) => Save(dalc, data, out ex);
        public static bool InsertGST_AuthRepresentative(this GST_AuthRepresentative_DALC dalc, byte[] data, out BrasatiaHolder ex) => Save(dalc, data, out ex);
        public static bool InsertBusinessPlace(this GST_BusinessPlace_DALC dalc, byte[] data, out BrasatiaHolder ex) => Save(dalc, data, out ex);
        public static bool InsertBusinessVerticalDetails(this GST_BusinessVerticalDetail_DALC dalc, byte[] data, out BrasatiaHolder ex) => Save(dalc, data, out ex);
        public static bool Insert(this GST_ChallanDetails_DALC dalc, byte[] data, out BrasatiaHolder ex) => Save(dalc, data, out ex);
        public static bool InsertGST_businessdetail(this GST_bussinessdetail_DALC dalc, byte[] data, out BrasatiaHolder ex) => Save(dalc, data, out ex);

        /// <summary>Deletes the assessee premise's representatives: their rows, read by the list, go to the entity delete.</summary>
        public static bool DeleteGST_AuthRepresentative(this GST_AuthRepresentative_DALC dalc, double assesseeId, double premiseId, out BrasatiaHolder ex)
        {
            ex = new BrasatiaHolder();
            DataSet rows = dalc.GetDataGST_AuthRepresentativeList(assesseeId, premiseId, ref ex);
            List<EntityPChild> representatives = rows.Tables.Count == 0 ? new List<EntityPChild>()
                : rows.Tables[0].Rows.Cast<DataRow>().Select(row => (EntityPChild)new GST_AuthRepresentative { Id = Convert.ToInt64(row["ID"]) }).ToList();
            return new GST_AuthRepresentative_DALC().Delete(representatives, ref ex);
        }

        /// <summary>The premises of a business vertical: the premise data class reads them.</summary>
        public static DataSet GetPremiseDataByBusVirticalCode(this GST_BusinessPlace_DALC dalc, string code, out BrasatiaHolder ex)
        {
            ex = new BrasatiaHolder();
            return new GST_PremiseMaster_DALC().GetPremiseDataByBusVirticalCode(code, ref ex);
        }
    }
}
