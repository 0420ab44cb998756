using System;

namespace GSTEntity
{
    // The party master and the vendor masters it is saved into (a vendor, its GSTIN, its unit), which share
    // the vendor's and the registration's columns. Only the columns that the client layer (006) sets or
    // reads are declared.

    /// <summary>The vendor's columns, which every party and vendor master holds.</summary>
    [Serializable]
    public abstract class VendorColumns : EntityBaseNew
    {
        public string AccountCode { get; set; }
        public string AssesseeCode { get; set; }
        public string PremisesCode { get; set; }
        public string UserID { get; set; }
        public string IP_Address { get; set; }
        public string VendorCode { get; set; }
        public string VendorName { get; set; }
    }

    /// <summary>The columns of a vendor's registration (its GSTIN's state, status and tax numbers).</summary>
    [Serializable]
    public abstract class VendorRegistrationColumns : VendorColumns
    {
        public string RegistrationType { get; set; }
        public string RegistrationTypeDesc { get; set; }
        public string State_Code { get; set; }
        public string BaseLocation { get; set; }
        public string BaseLocationCode { get; set; }
        public string GSTIN_Status { get; set; }
        public string TaxRegistrationStatus { get; set; }
        public string GSTIN_StatusDesc { get; set; }
        public string TaxRegistrationStatusDesc { get; set; }
        public string PAN_No { get; set; }
        public string ServiceTaxRegNo { get; set; }
        public string VatTinNo { get; set; }
        public string CST_TinNo { get; set; }
        public string CEX_No_ED1 { get; set; }
        public string CEX_No_ED2 { get; set; }
        public string CEX_No_AC1 { get; set; }
        public string CEX_No_AC2 { get; set; }
        public string CEX_No_AC3 { get; set; }
        public string CEX_No_AC4 { get; set; }
    }

    [Serializable]
    public class GST_PartyMaster : VendorRegistrationColumns
    {
        public DateTime? AsOnDate { get; set; }
        public string Vendor_GSTIN { get; set; }
        public string UnitCode { get; set; }
    }

    [Serializable]
    public class gst_VendorMaster : VendorColumns
    {
        public DateTime? AsOnDate { get; set; }
    }

    [Serializable]
    public class gst_vendorGSTINMaster : VendorRegistrationColumns
    {
        public string VendorGSTIN { get; set; }
        public long? Vendor_Record_Id { get; set; }
    }

    [Serializable]
    public class gst_VendorUnitMaster : VendorRegistrationColumns
    {
        public string VendorGSTIN { get; set; }
        public string UnitCode { get; set; }
        public long? Vendor_Record_Id { get; set; }
        public long? VendorUnitGSTIN_Record_Id { get; set; }
    }
}
