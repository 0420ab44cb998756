/*
 * Declares the master entities as subclasses of EntityBaseNew. A column is a public read-write
 * property that the subclass itself declares, so an empty class here has no columns. On such a
 * class GetFirstChildColumn returns false and GetPropertyValue returns null for every name. Its
 * inherited Id falls back to 0, so PEntityStatus reports it as new.
 */
using System;

namespace GSTEntity
{
    // The entities of the masters: company, premises, business places, registrations, banks, documents, signatories, users, logins, pending returns.
    // Only the columns that the client layer (006) sets or reads are declared.

    [Serializable]
    public class AssesseeMaster : EntityBaseNew
    {
    }

    [Serializable]
    public class AssesseeStateList : EntityBaseNew
    {
    }

    [Serializable]
    public class companylist : EntityBaseNew
    {
    }

    [Serializable]
    public class companylogin : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_API_Authentication : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_AssesseeLoginData : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_AssignForm_ToUser : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_AssignGSTIN_ToUser : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_AuthRepresentative : EntityBaseNew
    {
        /// <summary>
        /// Hides the inherited read-only Id. Because this one is writable and declared here, it is
        /// a column and the property Find("ID") matches, so the inherited Id and PEntityStatus read
        /// its value. For example, 42 gives PEntityStatus 1, while 0 keeps the row new.
        /// </summary>
        public long Id { get; set; }
    }

    [Serializable]
    public class GST_BankMaster : EntityBaseNew
    {
    }

    [Serializable]
    public class gst_businessdetail : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_BusinessPlace : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_BusinessVerticalDetails : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_BussinessNature : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_CompanyList : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_Document : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_ExistingRegistration : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_KMP : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_pendingdetail : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_PendingMaster : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_PremiseGoodServiceMaster : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_PremiseMaster : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_PrimaryAuthorisedSignatory : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_TallyImportSettingMas : EntityBaseNew
    {
    }

    [Serializable]
    public class GST_UnitAdditionalMap : EntityBaseNew
    {
    }

    /// <summary>
    /// Like the other empty classes above, it has no columns, so a cursor walk over it stops at
    /// once.
    /// </summary>
    [Serializable]
    public class GST_UserMaster : EntityBaseNew
    {
    }
}
