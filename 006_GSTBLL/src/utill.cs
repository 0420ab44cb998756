/*
 * Holds the steps of the Getdbobj family: releasing the facade object, turning a record list into
 * bytes, and linking each record to its master entity. It also provides a shared error message and
 * makes new entity instances. The Error class provides the empty holder a call begins with.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using GSTDALC;
using GSTEntity;

namespace GSTBLL
{
    // The Getdbobj family: Getdbobj() gives the server's object, utill the record steps and the error
    // message, utill.Setdbobj lets go of the object.

    public static class utill
    {
        /// <summary>
        /// Passes the object to Remote.Release; it is the last step of a call made on Getdbobj's
        /// object.
        /// </summary>
        public static void Setdbobj(GetRemotClassObject remoteObject)
        {
            Remote.Release(remoteObject);
        }

        public static byte[] ListToByteArray(List<EntityPChild> records)
        {
            return EntityBytes.Serialize(records);
        }

        public static EntityPChild GetEntityPChild()
        {
            return new EntityPChild();
        }

        /// <summary>
        /// The master becomes the record's Parent, which GetEntitySet_FromChildEntity reads back.
        /// </summary>
        public static void GetBaseEntityValue(EntityPChild record, EntityBaseNew master)
        {
            record.Parent = master;
        }

        public static void AddEntityPChildToList(List<EntityPChild> records, EntityPChild record)
        {
            records.Add(record);
        }

        public static DialogResult ShowCommonErrorMessage(bll_UtilFunction bll, Exception ex, string location)
        {
            return UtilityBLL.SetException(bll, ex, location);
        }

        /// <summary>
        /// Each of these factories returns a new instance on every call, so no two callers share an
        /// entity.
        /// </summary>
        public static GST_1B2CSA GetGST_1B2CSA() => new GST_1B2CSA();
        public static GST_1RHSNSummary_OutSup GetGST_1RHSNSummary_OutSup() => new GST_1RHSNSummary_OutSup();
        public static gstr2_tdscredit Getgstr2_tdscredit() => new gstr2_tdscredit();
        public static GST_2ITCReceived GetGST_2ITCReceived() => new GST_2ITCReceived();
        public static GST_2AISDCreditReceived GetGST_2AISDCreditReceived() => new GST_2AISDCreditReceived();
        public static GST_2ISDCreditReceived GetGST_2ISDCreditReceived() => new GST_2ISDCreditReceived();
        public static GST_2Intermediate4ITCReceived GetGST_2Intermediate() => new GST_2Intermediate4ITCReceived();
        public static GST_2ATCSCreditReceived GetGST_2ATCSCredit() => new GST_2ATCSCreditReceived();
    }

    /// <summary>The holder a call starts with: no error yet.</summary>
    public static class Error
    {
        /// <summary>
        /// A new holder is built on every read, so a call that fills one leaves the holder from any
        /// other read untouched.
        /// </summary>
        public static BrasatiaException.BrasatiaException NONE_ERROR
        {
            get { return new BrasatiaException.BrasatiaException(); }
        }
    }
}
