using System;
using InTheHand.Data.Common;

namespace InTheHand.Data.SqlClient
{
    /// <summary>
    /// Maps typed properties onto the short keys "database", "pwd", "server" and "user id".
    /// </summary>
    public class SqlConnectionStringBuilder : DbConnectionStringBuilder
    {
        public string InitialCatalog
        {
            // Reading a key that was never set or was cleared throws NullReferenceException, since
            // the indexer returns null.
            get { return this["database"].ToString(); }
            set
            {
                if (value == null || value == String.Empty) { this.Remove("database"); return; }
                this["database"] = value;
            }
        }
        public string Password
        {
            get { return this["pwd"].ToString(); }
            set
            {
                if (value == null || value == String.Empty) { this.Remove("pwd"); return; }
                this["pwd"] = value;
            }
        }
        public string DataSource
        {
            get { return this["server"].ToString(); }
            set
            {
                if (value == null || value == String.Empty) { this.Remove("server"); return; }
                this["server"] = value;
            }
        }
        public string UserID
        {
            get { return this["user id"].ToString(); }
            set
            {
                if (value == null || value == String.Empty) { this.Remove("user id"); return; }
                this["user id"] = value;
            }
        }
    }
}
