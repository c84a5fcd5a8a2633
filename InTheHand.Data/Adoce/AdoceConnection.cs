using System;
using System.Data;
using System.IO;
using System.Linq;
using Mono.Data.Sqlite;

namespace InTheHand.Data.Adoce
{
    /// <summary>
    /// A connection to one database file. The device's ADOCE engine is replaced by SQLite: a .cdb
    /// file here is a SQLite file.
    /// </summary>
    public class AdoceConnection : ComObject
    {
        /// <summary>
        /// The device's object store database (an empty path), kept as a file on this machine.
        /// </summary>
        public static readonly string ObjectStore = Path.Combine(
            Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "ObjectStore.cdb");

        internal SqliteConnection Sqlite;

        public ConnectionState State
        {
            get { return Sqlite == null ? ConnectionState.Closed : Sqlite.State; }
        }

        /// <summary>
        /// Opens a device path such as \Storage Card\data.cdb; a missing file or one that is not
        /// a database fails. An empty path opens the object store, made on first use.
        /// </summary>
        public void Open(string path)
        {
            Close();
            bool store = String.IsNullOrEmpty(path);
            if (store) Directory.CreateDirectory(Path.GetDirectoryName(ObjectStore));
            Sqlite = new SqliteConnection("Data Source=" + (store ? ObjectStore : MapPath(path)) + ";FailIfMissing=" + !store);
            Sqlite.Open();
        }

        public void Close()
        {
            if (Sqlite != null) Sqlite.Dispose();
            Sqlite = null;
        }

        protected override void Dispose(bool disposing)
        {
            Close();
        }

        /// <summary>
        /// The file a device path means here: \ becomes /, and a name that does not exist as
        /// written is looked up ignoring case, as Mono's MONO_IOMAP does for the program's own
        /// file access.
        /// </summary>
        public static string MapPath(string path)
        {
            string p = path.Replace('\\', '/');
            if (!p.StartsWith("/") || File.Exists(p)) return p;
            string cur = "/";
            foreach (string part in p.Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries))
            {
                string next = Path.Combine(cur, part);
                if (!File.Exists(next) && !Directory.Exists(next) && Directory.Exists(cur))
                    next = Directory.GetFileSystemEntries(cur).FirstOrDefault(e =>
                        String.Equals(Path.GetFileName(e), part, StringComparison.OrdinalIgnoreCase)) ?? next;
                cur = next;
            }
            return cur;
        }
    }
}
