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

        /// <summary>Makes the entity the master of this record (the client layer's names for it).</summary>
        public void ParentChild(EntityBaseNew master)
        {
            Parent = master;
        }

        public void SetDataObject(EntityBaseNew master)
        {
            Parent = master;
        }

        /// <summary>The record that an entity added with AddEntityKey belongs to.</summary>
        public EntityPChild GetEntityKey()
        {
            return this;
        }

        public static EntityPChild GetEntityPChild(EntityPChild record)
        {
            return record;
        }

        /// <summary>Adds an entity to a record: the first becomes its master, the next ones its details.</summary>
        public static void AddEntityKey(EntityPChild record, EntityBaseNew entity)
        {
            if (record.Parent == null)
                record.Parent = entity;
            else
                record.Child.Add(entity);
        }

        /// <summary>
        /// The records as the data layer saves them: each master entity with the record's details among
        /// its own (a record that is itself an entity stands for itself).
        /// </summary>
        public static List<EntityPChild> ToMasters(IEnumerable<EntityPChild> records)
        {
            var masters = new List<EntityPChild>();
            foreach (EntityPChild record in records)
            {
                EntityBaseNew master = record as EntityBaseNew ?? record.Parent;
                if (master == null)
                    continue;
                if (master != record)
                    foreach (EntityBaseNew detail in record.Child)
                        if (!master.Child.Contains(detail))
                            master.Child.Add(detail);
                masters.Add(master);
            }
            return masters;
        }
    }

    /// <summary>The client layer's way of adding a detail entity to a record's or a master's details.</summary>
    public static class EntityChildList
    {
        public static void ChildChild(this List<EntityBaseNew> details, EntityBaseNew detail)
        {
            details.Add(detail);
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
