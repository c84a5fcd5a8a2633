using System;
using InTheHand.Data.Common;

namespace InTheHand.Data.Adoce
{
    /// <summary>
    /// Typed access to the "data source" and "provider" keys; a null or empty value removes the key
    /// instead of storing it, so it drops out of ConnectionString, and a missing key reads as "".
    /// </summary>
    public class AdoceConnectionStringBuilder : DbConnectionStringBuilder
    {
        public string DataSource
        {
            get { return Convert.ToString(this["data source"]); }
            set
            {
                if (value == null || value == String.Empty) { this.Remove("data source"); return; }
                this["data source"] = value;
            }
        }
        public string Provider
        {
            get { return Convert.ToString(this["provider"]); }
            set
            {
                if (value == null || value == String.Empty) { this.Remove("provider"); return; }
                this["provider"] = value;
            }
        }
    }
}
