/*
 * Keeps keyword/value pairs in one Hashtable and renders them as a connection string. The typed
 * builders derived from it read and write that table only through the indexer and Remove, so every
 * typed property ends up as a key in this same table. Keys are matched exactly as given, including
 * case.
 */
using System.Collections;
using System.Text;

namespace InTheHand.Data.Common
{
    public class DbConnectionStringBuilder
    {
        private Hashtable pairs;
        public DbConnectionStringBuilder()
        {
            pairs = new Hashtable();
        }

        /// <summary>
        /// Throws ArgumentException if the keyword is already present; the indexer setter replaces
        /// the value instead.
        /// </summary>
        public void Add(string keyword, object value)
        {
            pairs.Add(keyword, value);
        }
        public virtual void Clear()
        {
            pairs.Clear();
        }
        public string ConnectionString
        {
            get
            {
                // Each pair becomes "key=value;" with no quoting, in the Hashtable's enumeration
                // order, so Add("server","a") then Add("database","b") may give
                // "database=b;server=a;".
                StringBuilder sb = new StringBuilder();
                foreach (DictionaryEntry de in pairs)
                {
                    sb.Append(de.Key.ToString() + "=" + de.Value.ToString() + ";");
                }
                return sb.ToString();
            }
        }
        public virtual bool ContainsKey(string keyword)
        {
            return pairs.ContainsKey(keyword);
        }
        public virtual int Count
        {
            get { return pairs.Count; }
        }
        public virtual object this[string keyword]
        {
            get { return pairs[keyword]; }
            set { pairs[keyword] = value; }
        }
        public virtual bool Remove(string keyword)
        {
            bool retval = this.ContainsKey(keyword);
            if(retval == true){
                pairs.Remove(keyword);
                return true;
            }
            return false;
        }
        public override string ToString()
        {
            return this.ConnectionString;
        }
        /// <summary>
        /// Returns false both for a missing keyword and for one stored with a null value.
        /// </summary>
        public virtual bool TryGetValue(string keyword, out object value)
        {
            value = pairs[keyword];
            if (value == null) { return false; };
            return true;
        }
        public ICollection Keys
        {
            get { return pairs.Keys; }
        }
        public ICollection Values
        {
            get { return pairs.Values; }
        }
        /// <summary>
        /// Copies every pair into the caller's table, which throws if it already holds one of the
        /// keys.
        /// </summary>
        protected void GetProperties(Hashtable propertyDescriptors)
        {
            foreach (DictionaryEntry kvp in pairs)
            {
                propertyDescriptors.Add(kvp.Key, kvp.Value);
            }
        }
    }
}
