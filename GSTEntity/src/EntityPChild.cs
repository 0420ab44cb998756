using System;
using System.Collections.Generic;

namespace GSTEntity
{
    /// <summary>
    /// A record as the layers hand it on: a master entity (Parent) with its detail entities (Child).
    /// MasterRef is the id of the master row that the details belong to.
    /// </summary>
    [Serializable]
    public class EntityPChild
    {
        public EntityBaseNew Parent;
        public List<EntityBaseNew> Child = new List<EntityBaseNew>();

        public virtual long MasterRef { get; set; }

        public List<EntityBaseNew> GetChild()
        {
            return Child;
        }

        /// <summary>The master entity of the record.</summary>
        public EntityBaseNew GetSelectedPChild()
        {
            return Parent;
        }
    }

    /// <summary>State of an entity in a saved tree: Delete keeps an existing row and saves only its details.</summary>
    public enum StateofEntity
    {
        Delete = 3
    }

    /// <summary>Tables whose rows the SQL Server builders treat specially; a plain entity is none of them.</summary>
    public enum EntityTableTypes
    {
        Agent = 1,
        Error,
        MailInbox,
        TaskInstanceRequestDetail
    }

    /// <summary>Which registers hold entries for one assessee, premise and month.</summary>
    [Serializable]
    public class GST_CheckRecord
    {
        public bool SaleRegister { get; set; }
        public bool PurchaseRegister { get; set; }
        public bool DebitCreditNote { get; set; }
        public bool DebitCreditPurchaseNote { get; set; }
        public bool PurchaseRegister2 { get; set; }
        public bool DebitCreditPurchaseNote2 { get; set; }
    }
}
