using System;
using System.Reflection;
using System.Runtime.Serialization;
using MySql.Data.MySqlClient;

namespace TDS_WindowsService
{
    /// <summary>
    /// Base of the staging records: walks the public properties of the record one by one, so
    /// that MySqlDatabaseSetup can build a statement column by column. The derived record names
    /// its table and the MySQL type of each property.
    /// </summary>
    [Serializable]
    [DataContract]
    public abstract class EntityBaseNew : MyDbInterface, MySqlDbInterface
    {
        [NonSerialized]
        private PropertyInfo[] members;
        private int position;

        private PropertyInfo[] Members
        {
            get
            {
                if (members == null)
                    members = GetType().GetProperties(BindingFlags.Public | BindingFlags.Instance);
                return members;
            }
        }

        public virtual string GetTableName()
        {
            return GetType().Name;
        }

        public virtual MySqlDbType CurrObjMySqlDbType(string PropertyName)
        {
            return MySqlDbType.VarChar;
        }

        public MySqlDbType CurrObjMySqlDbType()
        {
            return CurrObjMySqlDbType(GetObjectName());
        }

        /// <summary>
        /// The record's ID; 0 marks a row not yet stored.
        /// </summary>
        public long GetId()
        {
            object id = CurrObjectVal("id");
            return id == null ? 0 : Convert.ToInt64(id);
        }

        public void InitPos()
        {
            position = 0;
        }

        public bool MoveNext()
        {
            if (position >= Members.Length - 1)
                return false;
            position++;
            return true;
        }

        public bool IsLastItem()
        {
            return position == Members.Length - 1;
        }

        public object CurrObjVal()
        {
            return CurrObjectVal();
        }

        public object GetObjName()
        {
            return GetObjectName();
        }

        public object CurrObjectVal()
        {
            return Members[position].GetValue(this, null);
        }

        public object CurrObjectVal(string PropertyName)
        {
            foreach (PropertyInfo member in Members)
            {
                if (string.Equals(member.Name, PropertyName, StringComparison.OrdinalIgnoreCase))
                    return member.GetValue(this, null);
            }
            return null;
        }

        public string GetObjectName()
        {
            return Members[position].Name;
        }

        /// <summary>
        /// 0 keeps the row, 1 marks it deleted through the GetDelFlag column, 2 deletes it.
        /// </summary>
        public virtual int IsDeleteRow()
        {
            return 0;
        }

        public virtual string GetDelFlag()
        {
            return string.Empty;
        }

        public virtual string GetMasterColumnName()
        {
            return string.Empty;
        }

        public virtual bool IsProperChange(string PropertyName)
        {
            return true;
        }
    }

    /// <summary>
    /// One entry of a batch handed to BaseDALC.InsertNew: the record to store.
    /// </summary>
    public class EntityPChild
    {
        public EntityBaseNew Parents { get; set; }
    }

    public class EntityBase
    {
        /// <summary>
        /// "S" gives the text of Value, "I" or "D" its number (Val); null and DBNull give "" or 0.
        /// </summary>
        public static object DBNullConvert(object Value, string ConvertType)
        {
            bool isNull = Value == null || Value is DBNull;
            if (ConvertType.ToLower() == "s")
                return isNull ? "" : Convert.ToString(Value);
            if (ConvertType.ToLower() == "i" || ConvertType.ToLower() == "d")
                return isNull ? 0 : Microsoft.VisualBasic.Conversion.Val(Value);
            return null;
        }
    }
}
