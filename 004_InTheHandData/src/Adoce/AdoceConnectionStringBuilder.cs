using System;
using InTheHand.Data.Common;

namespace InTheHand.Data.Adoce
{
    /// <summary>
    /// Typed access to the "data source" and "provider" keys; a null or empty value removes the key
    /// instead of storing it, so it drops out of ConnectionString.
    /// </summary>
    public class AdoceConnectionStringBuilder : DbConnectionStringBuilder
    {
        public string DataSource
        {
            get { return this["data source"].ToString(); }
            set
            {
                if (value == null || value == String.Empty) { this.Remove("data source"); return; }
                this["data source"] = value;
            }
        }
        public string Provider
        {
            get { return this["provider"].ToString(); }
            set
            {
                if (value == null || value == String.Empty) { this.Remove("provider"); return; }
                this["provider"] = value;
            }
        }
    }
}
