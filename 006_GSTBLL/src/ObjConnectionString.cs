/*
 * Static helpers that the business classes chain together to make one call on the server's facade.
 * The caller opens a facade object and builds an EntityPChild record, with a master entity as
 * Parent and detail entities in Child. It collects the records in a list, turns the list into
 * bytes, and passes the bytes to a DALC wrapper, then closes the object. Every wrapper that takes
 * a facade object goes through Remote.Call, which makes a new BrasatiaHolder, hands it by ref to
 * the facade method, and gives it back through out ex. The helpers keep no state between calls:
 * the caller owns the facade object from OpenConnection until CloseConnection.
 */
using System.Collections.Generic;
using System.Data;
using GSTDALC;
using GSTEntity;
using BrasatiaHolder = BrasatiaException.BrasatiaException;

namespace GSTBLL
{
    // The ObjConnectionString family: the connection, the record steps, and one wrapper a data class
    // that hands each call on to the server's facade (001's GetRemotClassObject).

    public static class ObjConnectionString
    {
        /// <summary>
        /// Remote.Open constructs a new GetRemotClassObject on each call, so each open should be
        /// paired with one CloseConnection.
        /// </summary>
        public static GetRemotClassObject OpenConnection()
        {
            return Remote.Open();
        }

        /// <summary>
        /// Remote.Release acts only when the object is non-null and a COM object; for null or any
        /// other object nothing happens.
        /// </summary>
        public static void CloseConnection(GetRemotClassObject remoteObject)
        {
            Remote.Release(remoteObject);
        }
    }

    public static class ObjClsPublicDatatable
    {
        /// <summary>
        /// The DataSet has no tables yet (Tables.Count is 0) until something fills it.
        /// </summary>
        public static DataSet InitiateDatatable()
        {
            return new DataSet();
        }
    }

    public static class ObjClsCreateException
    {
        /// <summary>
        /// Each call gives a new holder, so nothing recorded on an earlier holder carries over.
        /// </summary>
        public static BrasatiaHolder createWeberrExc()
        {
            return new BrasatiaHolder();
        }
    }

    public static class ObjClassConversion
    {
        /// <summary>
        /// A record has a single Parent, so a second call replaces the first master. A master that
        /// is not an EntityBaseNew throws InvalidCastException at the cast.
        /// </summary>
        public static void ConvertToEntityPChild(EntityPChild record, object master)
        {
            record.Parent = (EntityBaseNew)master;
        }

        /// <summary>
        /// Returns the same record, not a copy, so details added through the result land on the
        /// caller's record.
        /// </summary>
        public static EntityPChild GetOBJChild(EntityPChild record)
        {
            return record;
        }

        /// <summary>
        /// Appends without checking: adding the same detail twice puts it in Child twice. The cast
        /// fails the same way as for the master.
        /// </summary>
        public static void ConvertToEntityPC(EntityPChild record, object detail)
        {
            record.Child.Add((EntityBaseNew)detail);
        }

        /// <summary>
        /// A new record with no master yet; set Parent and add details before adding it to a list.
        /// </summary>
        public static EntityPChild CreateObjEPC()
        {
            return new EntityPChild();
        }

        /// <summary>Prepares the record list of a delete: the master, marked with the row to delete, becomes its record.</summary>
        public static void DeleteObjColumns(GSTR1A_SaleRegisterMaster_BLL bll)
        {
            bll.AddGST_SaleRegisterMaster1A();
            bll.AddSaleRegisterRecord1A();
        }
    }

    public static class clsListAdd
    {
        /// <summary>
        /// Appends on every call, with no null or duplicate check.
        /// </summary>
        public static void AddToList(List<EntityPChild> records, EntityPChild record)
        {
            records.Add(record);
        }
    }

    public static class clsBinarySerializer
    {
        public static byte[] SerializeToArray(List<EntityPChild> records)
        {
            // EntityBytes.Serialize runs a BinaryFormatter over EntityPChild.ToMasters(records)
            // into a MemoryStream and returns its array; these are the bytes the insert, update
            // and delete wrappers pass on.
            return EntityBytes.Serialize(records);
        }
    }

    public static class ObjGSTR1A_SaleRegisterMaster_DALC
    {
        /// <summary>
        /// A new, empty master entity for a sale register record.
        /// </summary>
        public static GSTR1A_SaleRegisterMaster GetDataEntity() => new GSTR1A_SaleRegisterMaster();

        /// <summary>
        /// Returns the facade method's bool. Because the holder goes to the facade by ref, whatever
        /// the facade sets on it, or replaces it with, comes back in ex, so callers can read ex
        /// when the result is false.
        /// </summary>
        public static bool InsertSaleRegister1A(GetRemotClassObject remote, byte[] data, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.DALC_InsertSaleRegisterMaster1A(data, ref e));

        public static bool UpdateSaleRegister1A(GetRemotClassObject remote, byte[] data, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GSTR1A_SaleRegisterMaster_DALC_UpdateSaleRegisterMaster1A(data, ref e));

        public static bool DeleteSaleRegister1A(GetRemotClassObject remote, byte[] data, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.DALC_DeleteSaleRegister1A(data, ref e));

        /// <summary>
        /// Passes the invoice id to the facade unchanged and returns the facade's DataSet, with the
        /// holder handled as in the insert above.
        /// </summary>
        public static DataSet GetInvoiceData1A(GetRemotClassObject remote, long invoiceId, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.DALC_GetSaleInvoiceData1A(invoiceId, ref e));

        /// <summary>
        /// Passes both the id and the number to the facade and returns its bool unchanged.
        /// </summary>
        public static bool IfInvoiceExist1A(GetRemotClassObject remote, long invoiceId, string invoiceNo, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.DALC_IfInvoiceExist1A(invoiceId, invoiceNo, ref e));

        /// <summary>
        /// The order here is assessee, premise, year, month, which differs from the GSTR-1 and
        /// GSTR-2 return reads below.
        /// </summary>
        public static DataSet GST1A_GetInvoiceListForCompare(GetRemotClassObject remote, double assesseeId, double premiseId, int fyear, int monthId, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GSTR1A_SaleRegisterMaster_DALC_GST1A_GetInvoiceDataForCompare(assesseeId, premiseId, fyear, monthId, ref e));
    }

    public static class ObjGSTR1A_ItemwiseSaleRegister_DALC
    {
        public static GSTR1A_ItemwiseSaleRegister GetDataEntity() => new GSTR1A_ItemwiseSaleRegister();
    }

    public static class ObjGSTR1Return_DALC
    {
        /// <summary>
        /// The order here is year, month, assessee, premise; swapping these with the order of the
        /// compare reads would compile, because the types differ only between the int and double
        /// pairs.
        /// </summary>
        public static DataSet GetDataGSTR1Return(GetRemotClassObject remote, int fyear, int monthId, double assesseeId, double premiseId, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GSTR1Return_DALC_GetDataGSTR1Return(fyear, monthId, assesseeId, premiseId, ref e));
    }

    public static class ObjGSTR2Return_DALC
    {
        /// <summary>
        /// Takes the same argument order as the GSTR-1 return read.
        /// </summary>
        public static DataSet GetDataGSTR2Return(GetRemotClassObject remote, int fyear, int monthId, double assesseeId, double premiseId, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GetDataGSTR2Return(fyear, monthId, assesseeId, premiseId, ref e));
    }

    public static class ObjGSTR2A_TDSCreditDALC
    {
        public static GSTR2A_TDSCredit GetDataEntGSTR2A_TDSCredit() => new GSTR2A_TDSCredit();

        public static bool Insert(GetRemotClassObject remote, byte[] data, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GSTR2A_TDSCredit_DALC_Insert(data, ref e));

        public static bool Update(GetRemotClassObject remote, byte[] data, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GSTR2A_TDSCredit_DALC_Update(data, ref e));

        /// <summary>
        /// Takes assessee, premise, year, month, like the sale register compare read.
        /// </summary>
        public static DataSet GetGSTR2A_TDSCreditData(GetRemotClassObject remote, double assesseeId, double premiseId, int fyear, int monthId, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GSTR2A_TDSCredit_DALC_GetDataGSTR2A_TDSCredit(assesseeId, premiseId, fyear, monthId, ref e));

        public static DataSet GetGSTR2A_TDSCreditDataForCompare(GetRemotClassObject remote, double assesseeId, double premiseId, int fyear, int monthId, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GSTR2A_TDSCredit_DALC_GetDataGSTR2A_TDSCreditForCompare(assesseeId, premiseId, fyear, monthId, ref e));
    }

    public static class ObjGSTR2_DebitCreditNoteRegister_DALC
    {
        public static bool Insert(GetRemotClassObject remote, byte[] data, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GSTR2_DebitCreditNoteRegister_DALC_Insert(data, ref e));

        /// <summary>
        /// Unlike Insert, this update goes to the facade's CreditDebit2_DALC_Update.
        /// </summary>
        public static bool UpdateGST2DrCrRegister(GetRemotClassObject remote, byte[] data, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.CreditDebit2_DALC_Update(data, ref e));

        public static DataSet GetData(GetRemotClassObject remote, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GSTR2_DebitCreditNoteRegister_DALC_GetData(ref e));

        public static DataSet GetDrCrData(GetRemotClassObject remote, long noteId, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.DALC_GetDebitCreditData(noteId, ref e));

        public static DataSet GetDrCrList(GetRemotClassObject remote, double assesseeId, double premiseId, int fyear, int monthId, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GSTR2_DbCr_DALC_GetDbCrList(assesseeId, premiseId, fyear, monthId, ref e));

        /// <summary>
        /// Takes no month id: the facade reads the whole year.
        /// </summary>
        public static DataSet GetDrCrListYearly(GetRemotClassObject remote, double assesseeId, double premiseId, int fyear, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GSTR2_DbCr_DALC_GetDbCrListYearly(assesseeId, premiseId, fyear, ref e));

        public static DataSet GetDrCrListForCompare(GetRemotClassObject remote, double assesseeId, double premiseId, int fyear, int monthId, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GSTR2_DbCr_DALC_GetDbCrListForCompare(assesseeId, premiseId, fyear, monthId, ref e));

        public static DataSet GetDrCrData_dup(GetRemotClassObject remote, double assesseeId, double premiseId, int fyear, int monthId, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GSTR2_CreditDebitMaster_DALC_GetDrCrData_dup(assesseeId, premiseId, fyear, monthId, ref e));

        /// <summary>
        /// Deletes by note id alone; no record bytes are built for this call.
        /// </summary>
        public static bool DeleteNoteById(GetRemotClassObject remote, long noteId, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GSTR2_DebitCreditNoteRegister_DALC_DeleteGSTR2DrCrNoteByNoteId(noteId, ref e));

        /// <summary>
        /// Passes all seven values to the facade in the order they are received.
        /// </summary>
        public static bool IfNoteExist(GetRemotClassObject remote, long noteId, string noteNo, double partyId, double assesseeId, double premiseId, string noteType, int fyear, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GSTR2_DebitCreditNoteRegister_DALC_IfNoteExist(noteId, noteNo, partyId, assesseeId, premiseId, noteType, fyear, ref e));

        public static DataSet GetCurrentMonthData(GetRemotClassObject remote, double assesseeId, double premiseId, int fyear, int monthId, out BrasatiaHolder ex) => Remote.Call(out ex, (ref BrasatiaHolder e) => remote.GSTR2_DbCr_DALC_GetCurrentMonthData(assesseeId, premiseId, fyear, monthId, ref e));
    }

    public static class ObjGST2_DbCrPurchaseRegister_DALC
    {
        /// <summary>
        /// A new, empty entity for a debit or credit note purchase register.
        /// </summary>
        public static GST2_DbCrPurchaseRegister GetDataEntity() => new GST2_DbCrPurchaseRegister();
    }

    public static class ObjGST2_DbCrPurchaseDetails_DALC
    {
        public static GST2_DbCrPurchaseDetails GetDataEntity() => new GST2_DbCrPurchaseDetails();
    }

    public static class ObjGST2_DbCrPurchaseRegister_dup_DALC
    {
        /// <summary>
        /// The _dup entities are separate types from the ones above, so records built from them do
        /// not mix with the non-_dup ones.
        /// </summary>
        public static GST2_DbCrPurchaseRegister_dup GetDataEntity() => new GST2_DbCrPurchaseRegister_dup();
    }

    public static class ObjGST2_DbCrPurchaseDetails_dup_DALC
    {
        public static GST2_DbCrPurchaseDetails_dup GetDataEntity() => new GST2_DbCrPurchaseDetails_dup();
    }
}
