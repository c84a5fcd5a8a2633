/*
 * Maps typed properties onto keys of the shared table, storing numbers and flags as their string
 * form and converting them back on read. A key that is absent reads as "", false or 0, because
 * Convert turns null into those defaults.
 */
using System;
using InTheHand.Data.Common;

namespace InTheHand.Data.SqlServerCe
{
    public class SqlCeConnectionStringBuilder : DbConnectionStringBuilder
    {
        public string DataSource
        {
            get { return Convert.ToString(this["data source"]); }
            // Unlike the other string setters here, this stores the value as given rather than
            // removing the key.
            set { this["data source"] = value; }
        }
        public bool EncryptDatabase
        {
            get { return Convert.ToBoolean(this["encrypt database"]); }
            // Stored as "True" or "False", which Convert.ToBoolean parses back.
            set { this["encrypt database"] = value.ToString(); }
        }
        public int LocaleIdentifier
        {
            get { return Convert.ToInt32(this["locale identifier"]); }
            set { this["locale identifier"] = value.ToString(); }
        }
        public int MaxBufferSize
        {
            get { return Convert.ToInt32(this["max buffer size"]); }
            set { this["max buffer size"] = value.ToString(); }
        }
        public string Password
        {
            get { return Convert.ToString(this["password"]); }
            set { 
                if (value == null || value == String.Empty) { this.Remove("password"); return; }
                // This check runs after the empty case, so a 41-character value throws and the
                // previous password stays in the table.
                if (value.Length > 40) { throw new ArgumentOutOfRangeException("Password cannot exceed 40 characters"); }
                this["password"] = value; 
            }
        }
        public bool PersistSecurityInfo
        {
            get { return Convert.ToBoolean(this["persist security info"]); }
            set { this["persist security info"] = value.ToString(); }
        }
        public string TempFileDirectory
        {
            get { return Convert.ToString(this["temp file directory"]); }
            set
            {
                if (value == null || value == String.Empty) { this.Remove("temp file directory"); return; }
                this["temp file directory"] = value;
            }
        }
    }
}
