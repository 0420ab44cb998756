using System;
using System.Data;

namespace GSTEntity
{
    /// <summary>
    /// Base for list-like entities that walk their items with a cursor; Position -1 means before
    /// the first item, and TotalItem must be kept equal to the item count.
    /// </summary>
    public class EntityBase : ICloneable
    {
        public enum IdentityType
        {
            Corporate = 0,
            Company,
            Person,
            Location,
            CompUser,
            Auditor,
            Auditee
        }

        /// <summary>
        /// Total Item In Class Object
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        /// <remarks></remarks>
        public int TotalItem { get; set; }

        /// <summary>
        /// Current Position for Object
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        /// <remarks></remarks>
        public int Position { get; set; }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="TotalItemParam"></param>
        /// <remarks></remarks>
        public EntityBase(int TotalItemParam)
        {
            this.TotalItem = TotalItemParam;
            // Starting at -1 lets a loop of "while (MoveNext())" visit item 0 first without a
            // separate InitPos call.
            this.Position = -1;
        }

        /// <summary>
        /// Implements ICloneable
        /// </summary>
        /// <returns>Object</returns>
        /// <remarks></remarks>
        object System.ICloneable.Clone()
        {
            // Shallow copy: fields that hold references are shared between the clone and the
            // original.
            return MemberwiseClone();
        }
        /// <summary>
        /// Reset the Current position and relocate the current pointer to first position
        /// </summary>
        /// <remarks></remarks>
        public void ResetPosition()
        {
            this.Position = -1;
        }

        /// <summary>
        /// Place Current Pointer at First Record, Warning : Will not work if no records are present.
        /// </summary>
        /// <returns></returns>
        /// <remarks></remarks>
        public bool InitPos()
        {
            bool blnResult = true;

            // With zero items Position is left unchanged, so a caller must check the false result
            // before reading the current item.
            if (this.TotalItem == 0)
                blnResult = false;
            else
                this.Position = 0;
            return blnResult;
        }

        /// <summary>
        /// Increment the pointer and returns a boolien to suggest wether the pointer is there before the limit or has exceeded the limit.
        /// </summary>
        /// <value></value>
        /// <returns>False if the pointer is pointing to invalid memory location</returns>
        /// <remarks></remarks>
        public bool MoveNext()
        {
            bool blnResult = true;
            this.Position = this.Position + 1;

            // After the last item Position is left at TotalItem, one past the end, and the result
            // is false; with 3 items the calls return true, true, true, then false at Position 3.
            if ((this.Position >= this.TotalItem))
                blnResult = false;
            return blnResult;
        }
        /// <summary>
        /// Returns a bolien value to signify wether the pointer is at the first item
        /// </summary>
        /// <returns></returns>
        /// <remarks></remarks>
        public bool IsFirstItem()
        {
            bool blnResult = false;
            if (Position == 0)
                blnResult = true;
            return blnResult;
        }

        /// <summary>
        ///  Returns a bolien value to signify wether the pointer is at the last item
        /// </summary>
        /// <returns></returns>
        /// <remarks></remarks>
        public bool IsLastItem()
        {
            bool blnResult = false;
            // With TotalItem 0 this is true only while Position is -1, so it can report "last" on
            // an empty list before the first move.
            if (this.Position + 1 == this.TotalItem)
                blnResult = true;
            return blnResult;
        }

        /// <summary>
        /// Returns the value of the current object.
        /// </summary>
        /// <returns>base data type</returns>
        /// <remarks></remarks>
        public virtual object CurrObjVal()
        {
            return new object();
        }

        /// <summary>
        /// Returns the sqldb type of the current data that is maintained by the current pointer status.
        /// </summary>
        /// <value></value>
        /// <returns></returns>
        /// <remarks></remarks>
        public virtual SqlDbType CurrObjSqlDbType()
        {
            return SqlDbType.BigInt;
        }

        /// <summary>
        /// Gets the name of the current object
        /// </summary>
        /// <returns></returns>
        /// <remarks></remarks>
        public virtual object GetObjName()
        {
            return new object();
        }

        /// <summary>
        /// Gets the name of the current database table that is mapped with this entity
        /// in case of any custom fields.
        /// </summary>
        /// <returns>String.</returns>
        /// <remarks></remarks>
        public virtual string GetTableName()
        {
            return "";
        }

        /// <summary>
        /// "S" maps null or DBNull to an empty string and anything else to its string form; "I" or
        /// "D" maps null or DBNull to 0 and returns any other value unchanged, without conversion;
        /// any other type code gives an empty string. The type code is compared without regard to
        /// case.
        /// </summary>
        public static object DBNullConvert(object Value, string ConvertType)
        {
            if (ConvertType.ToLower() == "S".ToLower())
            {
                if (Value == null)
                {
                    return "";
                }
                else if (Convert.IsDBNull(Value))
                {
                    return "";
                }
                else
                {
                    return Convert.ToString(Value);
                }
            }
            else if (((ConvertType.ToLower() == "I".ToLower() | ConvertType.ToLower() == "D".ToLower())))
            {
                if (Value == null)
                {
                    // Returns a boxed int 0 whatever numeric type was expected, so a caller must
                    // convert rather than cast straight to long or decimal.
                    return 0;
                }
                else if (Convert.IsDBNull(Value))
                {
                    return 0;
                }
                else
                {
                    return Value;
                }
            }
            else
                return "";
        }

        public virtual long GetId()
        {
            return 0;
        }
        public virtual void SetMasterId(long MasterID)
        {
        }
        public virtual int IsDeleteRow()
        {
            return 0;
        }
        public virtual string GetDelFlag()
        {
            return "";
        }

    }

}
