/*
 * Gives typed names to fixed keys of the shared table: InitialCatalog is "database", Password is
 * "pwd", DataSource is "server" and UserID is "user id". Setting null or "" removes the key, so it
 * drops out of ConnectionString.
 */
using System;
using InTheHand.Data.Common;

namespace InTheHand.Data.SqlClient
{
    public class SqlConnectionStringBuilder : DbConnectionStringBuilder
    {
        public string InitialCatalog
        {
            // A key that was never set or was cleared reads as an empty string.
            get { return Convert.ToString(this["database"]); }
            set
            {
                if (value == null || value == String.Empty) { this.Remove("database"); return; }
                this["database"] = value;
            }
        }
        public string Password
        {
            get { return Convert.ToString(this["pwd"]); }
            set
            {
                if (value == null || value == String.Empty) { this.Remove("pwd"); return; }
                this["pwd"] = value;
            }
        }
        /// <summary>
        /// Setting DataSource = "host" yields "server=host;" in ConnectionString, and reading it
        /// back returns "host".
        /// </summary>
        public string DataSource
        {
            get { return Convert.ToString(this["server"]); }
            set
            {
                if (value == null || value == String.Empty) { this.Remove("server"); return; }
                this["server"] = value;
            }
        }
        /// <summary>
        /// Because the key is removed rather than stored empty, ContainsKey("user id") returns
        /// false after UserID = "".
        /// </summary>
        public string UserID
        {
            get { return Convert.ToString(this["user id"]); }
            set
            {
                if (value == null || value == String.Empty) { this.Remove("user id"); return; }
                this["user id"] = value;
            }
        }
    }
}
