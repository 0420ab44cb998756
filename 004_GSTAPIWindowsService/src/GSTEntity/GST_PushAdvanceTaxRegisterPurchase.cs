using System;
using Newtonsoft.Json;

namespace GSTEntity
{
    /// <summary>
    /// A line of an advance paid on purchases: a row of gst_advancetaxPurchase as the source API serves
    /// it, with the columns of an advance received on sales.
    /// </summary>
    [Serializable]
    [JsonObject(MemberSerialization.OptOut)]
    public class GST_PushAdvanceTaxRegisterPurchase : GST_PushAdvanceTaxRegister
    {
        public override string GetTableName()
        {
            return "gst_advancetaxPurchase";
        }
    }
}
