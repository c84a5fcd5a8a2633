/*
 * Runs a source on an AdoceConnection and keeps its result in memory. Open fills parallel
 * per-column arrays and a Row per record holding a copy of its values. Position is the zero-based
 * cursor that Fields, Update and Delete act on. Statements other than SELECT text or a table name
 * are executed and leave no records. Update and Delete work only when Open found a single source
 * table, and they locate the table row by the record's original values. Open, Close, Delete and an
 * inserting Update raise a Reset ListChanged so a bound grid rereads the list.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace InTheHand.Data.Adoce
{
    /// <summary>
    /// The records of a table or query, with a cursor (AbsolutePosition, 1-based), or the
    /// execution of a statement. Records are held in memory; Update and Delete write the current
    /// record back to its table. Bound to a grid it is a read-only list whose rows are
    /// FieldCollections, and reading a row's value through the binding moves the cursor there;
    /// the binding is told when records are opened, closed, added or deleted.
    /// </summary>
    public class Recordset : ComObject, IBindingList, ITypedList
    {
        /// <summary>
        /// Values is edited through Fields. Original is replaced by a copy of Values after each
        /// Update, so repeated Updates keep finding the row they last wrote.
        /// </summary>
        internal sealed class Row
        {
            public object[] Values;
            public object[] Original; // as read from the table; null for a record made by AddNew
        }

        private static readonly Regex CreateDatabase = new Regex(@"^\s*CREATE\s+DATABASE\s+'([^']*)'\s*$", RegexOptions.IgnoreCase);
        /// <summary>
        /// Rewrites the device's table rename: "ALTER TABLE [Kunden Liste] TO [Kunden]" keeps group
        /// 1 and becomes "ALTER TABLE [Kunden Liste] RENAME TO [Kunden]". A column rename such as
        /// RENAME Notiz TO Bemerkung does not match and passes unchanged.
        /// </summary>
        private static readonly Regex RenameTable = new Regex(@"^(\s*ALTER\s+TABLE\s+(\[[^\]]*\]|\S+)\s+)(TO\s)", RegexOptions.IgnoreCase);
        /// <summary>
        /// SQLite's own RENAME TO form is refused before the rewrite, so only the device form
        /// renames a table. It is matched against trimmed text.
        /// </summary>
        private static readonly Regex SqliteRenameTable = new Regex(@"^ALTER\s+TABLE\s+(\[[^\]]*\]|\S+)\s+RENAME\s+TO\s", RegexOptions.IgnoreCase);
        /// <summary>
        /// The lazy match captures the first table after FROM, bracketed or a word, and everything
        /// after it as rest, which Open checks for a second table.
        /// </summary>
        private static readonly Regex OneTable = new Regex(@"^\s*SELECT\s.*?\sFROM\s+(\[(?<t>[^\]]+)\]|(?<t>\w+))(?<rest>.*)$", RegexOptions.IgnoreCase | RegexOptions.Singleline);

        private AdoceConnection m_connection;
        /// <summary>
        /// Null when the records cannot be written back: joins, several tables, statements, and
        /// after Close.
        /// </summary>
        private string m_table;
        /// <summary>
        /// Parallel per-column arrays. DeclaredTypes are lowercase, and empty when the reader gives
        /// no declared type.
        /// </summary>
        internal string[] Names;
        internal string[] DeclaredTypes;
        internal Type[] Types;
        internal List<Row> Rows = new List<Row>();
        internal int Position;
        /// <summary>
        /// 1 once a SELECT or table was read; 0 after Close, a statement or a failed Open.
        /// </summary>
        private int m_state;

        public string Source { get; private set; }
        public int State { get { return m_state; } }
        public int Count { get { return Rows.Count; } }

        public int AbsolutePosition
        {
            get { return Position + 1; }
            // Only 1 to Count is accepted, so on a recordset with no records every assignment
            // throws.
            set
            {
                if (value < 1 || value > Rows.Count) throw new ArgumentOutOfRangeException("AbsolutePosition");
                Position = value - 1;
            }
        }

        public FieldCollection Fields { get { return new FieldCollection(this, -1); } }

        /// <summary>
        /// source is SELECT text, a table name (MSysTables lists the user tables) or a statement.
        /// With no connection it takes CREATE DATABASE 'file', which fails with an IOException
        /// when the file exists.
        /// </summary>
        public void Open(string source, AdoceConnection connection = null, LockType lockType = LockType.Optimistic)
        {
            Close();
            Source = source;
            // Close and the empty column arrays come first, so an Open that throws later leaves a
            // closed recordset with no columns, which binds as an empty list.
            Names = DeclaredTypes = new string[0];
            Types = new Type[0];
            Match m = CreateDatabase.Match(source);
            if (connection == null)
            {
                // Without a connection only CREATE DATABASE is accepted. The device path is
                // mapped, an existing file is not overwritten, and the recordset stays closed.
                if (!m.Success) throw new ArgumentNullException("connection");
                string file = AdoceConnection.MapPath(m.Groups[1].Value);
                if (File.Exists(file)) throw new IOException("The file exists: " + file);
                SqliteConnection.CreateFile(file);
                return;
            }
            m_connection = connection;
            string sql = source.Trim();
            // A lone name, bracketed or not, opens the whole table and makes it updatable.
            // MSysTables instead lists names from sqlite_master with TableFlags 0 and skips
            // SQLite's own sqlite_ tables; the ESCAPE makes the underscore literal.
            if (Regex.IsMatch(sql, @"^(\[[^\]]+\]|\w+)$"))
            {
                m_table = sql.Trim('[', ']');
                sql = String.Equals(m_table, "MSysTables", StringComparison.OrdinalIgnoreCase)
                    ? "SELECT name AS TableName, 0 AS TableFlags FROM sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite\\_%' ESCAPE '\\'"
                    : "SELECT * FROM [" + m_table + "]";
            }
            else if (!sql.StartsWith("SELECT", StringComparison.OrdinalIgnoreCase))
            {
                if (SqliteRenameTable.IsMatch(sql)) throw new SqliteException("Syntax error: " + sql);
                // Any other statement runs once as a non-query after the rename rewrite, and Open
                // returns with State 0 and no records.
                using (var cmd = new SqliteCommand(RenameTable.Replace(sql, "$1RENAME $3"), connection.Sqlite))
                    cmd.ExecuteNonQuery();
                return;
            }
            else
            {
                m = OneTable.Match(sql);
                string rest = m.Groups["rest"].Value.TrimStart();
                // A comma or JOIN after the first table means several tables, so m_table stays
                // null. "SELECT Name, Jahre FROM [Kunden Liste] WHERE ..." still gives Kunden
                // Liste, because the select-list comma comes before FROM.
                if (m.Success && !rest.StartsWith(",") && !Regex.IsMatch(rest, @"\bJOIN\b", RegexOptions.IgnoreCase))
                    m_table = m.Groups["t"].Value;
            }
            using (var cmd = new SqliteCommand(sql, connection.Sqlite))
            using (var reader = cmd.ExecuteReader())
            {
                int n = reader.FieldCount;
                Names = new string[n];
                DeclaredTypes = new string[n];
                Types = new Type[n];
                for (int i = 0; i < n; i++)
                {
                    Names[i] = reader.GetName(i);
                    DeclaredTypes[i] = (reader.GetDataTypeName(i) ?? "").ToLowerInvariant();
                    Types[i] = reader.GetFieldType(i);
                }
                while (reader.Read())
                {
                    var values = new object[n];
                    reader.GetValues(values);
                    // Original is a separate array, so edits to Values do not change what Where
                    // searches for.
                    Rows.Add(new Row { Values = values, Original = (object[])values.Clone() });
                }
            }
            m_state = 1;
            Changed();
        }

        public void Close()
        {
            m_state = 0;
            Rows.Clear();
            Position = 0;
            m_table = null;
            Changed();
        }

        protected override void Dispose(bool disposing)
        {
            Close();
        }

        public void MoveNext()
        {
            // There is no bound check: after the last record AbsolutePosition is Count + 1, and
            // reading a field value there throws from the Rows indexer.
            Position++;
        }

        /// <summary>
        /// Adds an empty record at the end and moves to it; Update writes it to the table.
        /// </summary>
        public void AddNew()
        {
            var values = new object[Names.Length];
            // Every column starts as DBNull, so columns never set are inserted as NULL. Original
            // stays null to mark the insert.
            for (int i = 0; i < values.Length; i++) values[i] = DBNull.Value;
            Rows.Add(new Row { Values = values });
            Position = Rows.Count - 1;
        }

        /// <summary>
        /// Writes the current record to its table: an insert after AddNew, else an update of the
        /// first table row that still holds the values the record was read with.
        /// </summary>
        public void Update()
        {
            Row row = Rows[Position];
            using (SqliteCommand cmd = Command())
            {
                string columns = String.Join(", ", Names.Select(c => "[" + c + "]"));
                // Parameters @v0, @v1 ... carry the current values in column order, converted by
                // Stored, for both the INSERT and the UPDATE SET list.
                for (int i = 0; i < Names.Length; i++) cmd.Parameters.AddWithValue("@v" + i, Stored(row.Values[i]));
                string values = String.Join(", ", Names.Select((c, i) => "@v" + i));
                if (row.Original == null)
                    cmd.CommandText = "INSERT INTO [" + m_table + "] (" + columns + ") VALUES (" + values + ")";
                else
                    cmd.CommandText = "UPDATE [" + m_table + "] SET " + String.Join(", ", Names.Select((c, i) => "[" + c + "] = @v" + i)) + Where(cmd, row);
                cmd.ExecuteNonQuery();
            }
            bool added = row.Original == null;
            // Only an insert raises Changed, because it adds a row the binding has not seen. The
            // new Original lets the next Update or Delete find the row as just written.
            row.Original = (object[])row.Values.Clone();
            if (added) Changed();
        }

        /// <summary>
        /// Removes the current record from its table and from the recordset.
        /// </summary>
        public void Delete()
        {
            Row row = Rows[Position];
            // A record added but never updated exists only in memory, so it is just removed.
            if (row.Original != null)
            {
                using (SqliteCommand cmd = Command())
                {
                    cmd.CommandText = "DELETE FROM [" + m_table + "]" + Where(cmd, row);
                    cmd.ExecuteNonQuery();
                }
            }
            Rows.RemoveAt(Position);
            // The cursor keeps its index and lands on the next record; deleting the last one moves
            // it back. With three records, deleting index 2 leaves index 1; an empty list keeps 0.
            if (Position >= Rows.Count && Position > 0) Position = Rows.Count - 1;
            Changed();
        }

        private SqliteCommand Command()
        {
            if (m_table == null) throw new InvalidOperationException("The records of this source cannot be updated: " + Source);
            return new SqliteCommand(m_connection.Sqlite);
        }

        /// <summary>
        /// Finds the table row by the record's original values (dates compared as dates).
        /// </summary>
        private string Where(SqliteCommand cmd, Row row)
        {
            var terms = new List<string>();
            for (int i = 0; i < Names.Length; i++)
            {
                cmd.Parameters.AddWithValue("@o" + i, Stored(row.Original[i]));
                // IS instead of = lets a NULL original match a NULL column. Dates go through
                // datetime() on both sides, so column text and parameter are compared in one
                // normalized form.
                terms.Add(Types[i] == typeof(DateTime)
                    ? "datetime([" + Names[i] + "]) IS datetime(@o" + i + ")"
                    : "[" + Names[i] + "] IS @o" + i);
            }
            // The rowid subselect with LIMIT 1 changes at most one row, even when several rows
            // hold identical values.
            return " WHERE rowid = (SELECT rowid FROM [" + m_table + "] WHERE " + String.Join(" AND ", terms) + " LIMIT 1)";
        }

        private static object Stored(object value)
        {
            // A bool becomes 1 or 0, and a DateTime becomes invariant text such as "2023-01-15
            // 00:00:00".
            if (value is bool) return (bool)value ? 1 : 0;
            if (value is DateTime) return ((DateTime)value).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
            return value;
        }

        #region IList and ITypedList: binding to a grid
        public IEnumerator GetEnumerator()
        {
            // Each record enumerates as a FieldCollection fixed to its row, so enumeration does
            // not move the cursor.
            for (int i = 0; i < Rows.Count; i++) yield return new FieldCollection(this, i);
        }
        object IList.this[int index]
        {
            get { return new FieldCollection(this, index); }
            set { throw new NotSupportedException(); }
        }
        bool IList.IsReadOnly { get { return true; } }
        bool IList.IsFixedSize { get { return true; } }
        int IList.IndexOf(object value) { var f = value as FieldCollection; return f != null && f.Recordset == this ? f.Row : -1; }
        bool IList.Contains(object value) { return ((IList)this).IndexOf(value) >= 0; }
        int IList.Add(object value) { throw new NotSupportedException(); }
        void IList.Insert(int index, object value) { throw new NotSupportedException(); }
        void IList.Remove(object value) { throw new NotSupportedException(); }
        void IList.RemoveAt(int index) { throw new NotSupportedException(); }
        void IList.Clear() { throw new NotSupportedException(); }
        void ICollection.CopyTo(Array array, int index) { foreach (object o in this) array.SetValue(o, index++); }
        object ICollection.SyncRoot { get { return this; } }
        bool ICollection.IsSynchronized { get { return false; } }

        public event ListChangedEventHandler ListChanged;

        /// <summary>
        /// Tells the binding that the records changed, so that a grid shows them and keeps its
        /// position inside them.
        /// </summary>
        private void Changed()
        {
            // A Reset with index -1 makes the binding reread Count and every row.
            if (ListChanged != null) ListChanged(this, new ListChangedEventArgs(ListChangedType.Reset, -1));
        }
        /// <summary>
        /// The binding cannot edit, add or remove. Changes go through the Recordset's own methods,
        /// which notify through Changed.
        /// </summary>
        bool IBindingList.AllowEdit { get { return false; } }
        bool IBindingList.AllowNew { get { return false; } }
        bool IBindingList.AllowRemove { get { return false; } }
        bool IBindingList.SupportsChangeNotification { get { return true; } }
        bool IBindingList.SupportsSearching { get { return false; } }
        bool IBindingList.SupportsSorting { get { return false; } }
        bool IBindingList.IsSorted { get { return false; } }
        PropertyDescriptor IBindingList.SortProperty { get { return null; } }
        ListSortDirection IBindingList.SortDirection { get { return ListSortDirection.Ascending; } }
        object IBindingList.AddNew() { throw new NotSupportedException(); }
        void IBindingList.ApplySort(PropertyDescriptor property, ListSortDirection direction) { throw new NotSupportedException(); }
        int IBindingList.Find(PropertyDescriptor property, object key) { throw new NotSupportedException(); }
        void IBindingList.RemoveSort() { throw new NotSupportedException(); }
        void IBindingList.AddIndex(PropertyDescriptor property) { }
        void IBindingList.RemoveIndex(PropertyDescriptor property) { }

        string ITypedList.GetListName(PropertyDescriptor[] listAccessors) { return Source; }

        PropertyDescriptorCollection ITypedList.GetItemProperties(PropertyDescriptor[] listAccessors)
        {
            // Makes one read-only column per name; after a failed Open, Names is empty and a grid
            // gets no columns.
            return new PropertyDescriptorCollection(Names.Select((n, i) => (PropertyDescriptor)new Column(this, i)).ToArray());
        }

        private sealed class Column : PropertyDescriptor
        {
            private readonly Recordset m_rs;
            private readonly int m_index;
            public Column(Recordset rs, int index) : base(rs.Names[index], null) { m_rs = rs; m_index = index; }
            public override Type ComponentType { get { return typeof(FieldCollection); } }
            public override Type PropertyType { get { return m_rs.Types[m_index]; } }
            public override bool IsReadOnly { get { return true; } }
            public override object GetValue(object component)
            {
                // Sets the cursor to the component's row before returning the value, so every
                // value read through the binding moves AbsolutePosition to that row.
                m_rs.Position = ((FieldCollection)component).Row;
                return m_rs.Rows[m_rs.Position].Values[m_index];
            }
            public override void SetValue(object component, object value) { throw new NotSupportedException(); }
            public override bool CanResetValue(object component) { return false; }
            public override void ResetValue(object component) { }
            public override bool ShouldSerializeValue(object component) { return false; }
        }
        #endregion
    }
}
