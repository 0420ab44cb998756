using System;
using System.Data;
using System.Linq;
using System.Reflection;
using MySql.Data.MySqlClient;

namespace GSTEntity
{
    /// <summary>
    /// Base of the entity classes: one row of table Tablename. Its columns are the public read-write
    /// properties that the entity class declares; the statement builders walk them with a cursor
    /// (GetFirstChildColumn / GetNextChildColumn, or GetFirstKey / GetLastKey) and read the current
    /// column's name, value and type. An entity whose ID is 0 is new. PParentKeyName names the column
    /// that holds the master row's id; setting MasterRef fills it. PKeyName names the entity's key
    /// column.
    /// </summary>
    [Serializable]
    public class EntityBaseNew : EntityPChild
    {
        public string Tablename;
        public string PKeyName = "";
        public string PParentKeyName;
        public StateofEntity EAction;
        /// <summary>The column a read mark is written to (SQL Server mail inbox).</summary>
        public string Status;
        int position;

        public string mTableName => Tablename;
        public string ParentId => PParentKeyName;
        public int PAction { get => (int)EAction; set => EAction = (StateofEntity)value; }
        public long Id => Convert.ToInt64(GetPropertyValue("ID") ?? 0L);
        public int PEntityStatus => Id == 0 ? 0 : 1;

        public override long MasterRef
        {
            get => base.MasterRef;
            set { base.MasterRef = value; if (!string.IsNullOrEmpty(PParentKeyName)) SetBaseFKey(value); }
        }

        PropertyInfo[] Columns => ((object)this).GetType().GetProperties(BindingFlags.Public | BindingFlags.Instance)
            .Where(p => p.CanRead && p.CanWrite && p.DeclaringType != typeof(EntityBaseNew) && p.DeclaringType != typeof(EntityPChild)).ToArray();

        PropertyInfo Find(string name) => Columns.FirstOrDefault(p => string.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase));

        public bool GetFirstChildColumn()
        {
            position = 0;
            return Columns.Length > 0;
        }

        public bool GetNextChildColumn()
        {
            position++;
            return position < Columns.Length;
        }

        public bool GetFirstKey() => GetFirstChildColumn();
        public bool GetLastKey() => GetNextChildColumn();

        public string PName => Columns[position].Name;
        public object PValue => Columns[position].GetValue(this, null);
        public MySqlDbType Type => MySqlTypeOf(Columns[position].PropertyType);
        public bool PIsPrimaryKey => string.Equals(PName, PKeyName, StringComparison.OrdinalIgnoreCase);

        public string PropertyName() => PName;
        public object GetMember() => PValue;
        public bool GetPrimaryKey() => PIsPrimaryKey;

        /// <summary>A column by name, without moving the cursor.</summary>
        public EntityColumn GetColumn(string name)
        {
            PropertyInfo p = Find(name);
            return new EntityColumn { PName = p.Name, PValue = p.GetValue(this, null), Type = MySqlTypeOf(p.PropertyType) };
        }

        public object GetPropertyValue(string name) => Find(name)?.GetValue(this, null);

        /// <summary>A column counts as changed when it holds a value; an update writes only those.</summary>
        public bool IsColumnChanged(string name) => GetPropertyValue(name) != null;
        public bool IsOld(string name) => IsColumnChanged(name);

        public void SetBaseFKey(long masterId)
        {
            PropertyInfo p = Find(PParentKeyName);
            Type type = Nullable.GetUnderlyingType(p.PropertyType) ?? p.PropertyType;
            p.SetValue(this, Convert.ChangeType(masterId, type), null);
        }

        public SqlDbType GetKeyDataType(string name)
        {
            Type type = Nullable.GetUnderlyingType(Find(name).PropertyType) ?? Find(name).PropertyType;
            if (type == typeof(int)) return SqlDbType.Int;
            if (type == typeof(long)) return SqlDbType.BigInt;
            if (type == typeof(decimal)) return SqlDbType.Decimal;
            if (type == typeof(double)) return SqlDbType.Float;
            if (type == typeof(DateTime)) return SqlDbType.DateTime;
            if (type == typeof(bool)) return SqlDbType.Bit;
            if (type == typeof(byte[])) return SqlDbType.Image;
            return SqlDbType.NVarChar;
        }

        /// <summary>The table type of the SQL Server builders; a plain entity is none of EntityTableTypes.</summary>
        public new virtual int GetType() => 0;

        static MySqlDbType MySqlTypeOf(Type type)
        {
            type = Nullable.GetUnderlyingType(type) ?? type;
            if (type == typeof(int)) return MySqlDbType.Int32;
            if (type == typeof(long)) return MySqlDbType.Int64;
            if (type == typeof(decimal)) return MySqlDbType.Decimal;
            if (type == typeof(double)) return MySqlDbType.Double;
            if (type == typeof(DateTime)) return MySqlDbType.DateTime;
            if (type == typeof(bool)) return MySqlDbType.Bit;
            if (type == typeof(byte[])) return MySqlDbType.Blob;
            return MySqlDbType.VarChar;
        }
    }

    /// <summary>One column of an entity: its name, value and MySQL type.</summary>
    [Serializable]
    public class EntityColumn
    {
        public string PName;
        public object PValue;
        public MySqlDbType Type;
    }
}
