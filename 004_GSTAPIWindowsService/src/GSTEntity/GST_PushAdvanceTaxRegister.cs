using System;
using MySql.Data.MySqlClient;
using Newtonsoft.Json;

namespace GSTEntity
{
    /// <summary>
    /// A line of an advance received on sales (advance tax): a row of gst_advancetax as the source
    /// API serves it. The properties are its JSON names and the table's columns; JsonObject opts
    /// them in, since the base's DataContract would leave Json.NET filling none. ID is the table's
    /// key, 0 for a row not yet stored.
    /// </summary>
    [Serializable]
    [JsonObject(MemberSerialization.OptOut)]
    public class GST_PushAdvanceTaxRegister : EntityBaseNew
    {
        public long ID { get; set; }
        public string DocumentNo { get; set; }
        public DateTime? DocumentDt { get; set; }
        public string GoodServiceType { get; set; }
        public string HSNCode { get; set; }
        public decimal TaxableValue { get; set; }
        public decimal AdvanceAmt { get; set; }
        public decimal IGSTRate { get; set; }
        public decimal IGSTValue { get; set; }
        public decimal CGSTRate { get; set; }
        public decimal CGSTValue { get; set; }
        public decimal SGSTRate { get; set; }
        public decimal SGSTValue { get; set; }
        public decimal CessRate { get; set; }
        public decimal CessValue { get; set; }
        public int ImportType { get; set; }
        public string GSTIN { get; set; }
        public string PartyCode { get; set; }
        public string PortCode { get; set; }
        public string BusVerticalCode { get; set; }
        public string UnitCode { get; set; }
        public int Year { get; set; }
        public int Month { get; set; }
        public DateTime? CreatedDate { get; set; }
        public string LineItemCode { get; set; }
        public string POS { get; set; }
        public decimal GrossValue { get; set; }
        public int TaxType { get; set; }
        public string PartyGSTIN { get; set; }
        public string PartyUnitCode { get; set; }
        public int IsModified { get; set; }

        public override string GetTableName()
        {
            return "gst_advancetax";
        }

        public override long GetId()
        {
            return ID;
        }

        public override MySqlDbType CurrObjMySqlDbType(string PropertyName)
        {
            return PushColumnType.Of(this, PropertyName);
        }
    }
}
