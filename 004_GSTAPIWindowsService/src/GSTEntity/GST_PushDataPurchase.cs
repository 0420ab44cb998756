using System;
using Newtonsoft.Json;

namespace GSTEntity
{
    /// <summary>
    /// A line of a purchase invoice: a row of gst_purchaseregistermaster as the source API serves it,
    /// the columns of a sale line and the supplier's and input tax credit's.
    /// </summary>
    [Serializable]
    [JsonObject(MemberSerialization.OptOut)]
    public class GST_PushDataPurchase : GST_PushDataSale
    {
        public int IsImplaneded { get; set; }
        public string PartyName { get; set; }
        public string PartyUIN { get; set; }
        public string PartyState { get; set; }
        public string Address { get; set; }
        public string EligibilityOfITC { get; set; }

        public override string GetTableName()
        {
            return "gst_purchaseregistermaster";
        }
    }
}
