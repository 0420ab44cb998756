/*
 * UserRole maps to the UserRoleMap table and links an EmpId to a party, a premise and a return
 * type code, with AddedBy and AddedOn columns. ManageUserRole is a plain row of party, GSTN,
 * dealer type and assignment text with display labels. MapUserRole extends it with a list of
 * ReturnTypeMaster rows, and LoggedInUserProfile holds identity and display fields. Only UserRole
 * runs Utility.InitializeObject, so the other three start with null strings.
 */
namespace GSTWebApp.Entity
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.Data.Entity;
    using System.ComponentModel.DataAnnotations.Schema;

    [Table("UserRoleMap")]
    public class UserRole
    {
        public int Id { get; set; }
        public int EmpId { get; set; }
        public decimal PartyMasterID { get; set; }
        public decimal PremiseId { get; set; }
        public string ProvisinalNumber { get; set; }
        public string ReturnTypeCode { get; set; }
        public int Delflag { get; set; }
        public string AddedBy { get; set; }
        public long AddedOn { get; set; }

        /// <summary>
        /// Strings become empty and Id, EmpId, Delflag and the long AddedOn become zero, while the
        /// decimal PartyMasterID and PremiseId keep their language default of zero.
        /// </summary>
        public UserRole()
        {
            Utility.InitializeObject(this);   
        }
    }

    /// <summary>
    /// With no constructor its strings start null, and the Display attributes supply the labels
    /// that display-aware UI helpers show instead of the property names.
    /// </summary>
    public class ManageUserRole
    {
        public decimal PartyId { get; set; }
        public decimal PremiseId { get; set; }

        [Display(Name = "Client Name")]
        public string PartyName { get; set; }

        [Display(Name = "GSTN")]
        public string GSTN { get; set; }

        [Display(Name = "Dealer Type")]
        public string DealerTypeText { get; set; }

        [Display(Name = "Assigned Status")]
        public string AssignedStatus { get; set; }

        [Display(Name = "Assigned To")]
        public string AssignedTo { get; set; }

        public string EmpReturnTypeName { get; set; }
    }

    /// <summary>
    /// ReturnType is not created here, so it is null until a caller assigns a list.
    /// </summary>
    public class MapUserRole : ManageUserRole
    {
        public List<ReturnTypeMaster> ReturnType { get; set; }
    }


    public class LoggedInUserProfile
    {
        public decimal Id { get; set; }
        public string Name { get; set; }
        public string UserName { get; set; }
        public string Email { get; set; }
        public string Designation { get; set; }
        public string GSTProfileImage { get; set; }
        public string Role { get; set; }
    }
}
