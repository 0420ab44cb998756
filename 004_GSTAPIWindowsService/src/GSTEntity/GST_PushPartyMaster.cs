using System;
using MySql.Data.MySqlClient;
using Newtonsoft.Json;

namespace GSTEntity
{
    /// <summary>
    /// A party (customer or supplier) of the party master: a row of gst_partymaster as the source
    /// API serves it. The properties are its JSON names and the table's columns; JsonObject opts
    /// them in, since the base's DataContract would leave Json.NET filling none. ID is the table's
    /// key, 0 for a row not yet stored.
    /// </summary>
    [Serializable]
    [JsonObject(MemberSerialization.OptOut)]
    public class GST_PushPartyMaster : EntityBaseNew
    {
        public long ID { get; set; }
        public string PartyName { get; set; }
        public string PartyCode { get; set; }
        public string TIN { get; set; }
        public string UIN { get; set; }
        public string PAN { get; set; }
        public string Line1 { get; set; }
        public string StateCode { get; set; }
        public string City { get; set; }
        public string PIN { get; set; }
        public string MobileNo { get; set; }
        public string Email { get; set; }
        public int IsCR { get; set; }
        public int IsDR { get; set; }
        public string GSTIN { get; set; }
        public string BusVerticalCode { get; set; }
        public string UnitCode { get; set; }
        public string RowId { get; set; }
        public int IsPartyRegistered { get; set; }
        public string UnitName { get; set; }
        public string PartyUnitCode { get; set; }

        public override string GetTableName()
        {
            return "gst_partymaster";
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
