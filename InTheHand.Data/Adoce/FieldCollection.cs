/*
 * Names one record of a Recordset for Field objects. A row of -1 means the cursor's record, read
 * anew on each access, while a non-negative row stays fixed. Each indexer call makes a new Field
 * that holds no value of its own.
 */
using System;
using System.Collections;

namespace InTheHand.Data.Adoce
{
    /// <summary>
    /// The fields of one record: of a fixed record when it comes from enumerating a Recordset,
    /// else of the record at the cursor.
    /// </summary>
    public class FieldCollection : IEnumerable
    {
        internal readonly Recordset Recordset;
        private readonly int m_row;

        internal FieldCollection(Recordset rs, int row)
        {
            Recordset = rs;
            m_row = row;
        }

        /// <summary>
        /// Recordset.Fields passes -1; enumeration passes each row index.
        /// </summary>
        internal int Row { get { return m_row < 0 ? Recordset.Position : m_row; } }

        public int Count { get { return Recordset.Names.Length; } }

        public Field this[int index]
        {
            get
            {
                if (index < 0 || index >= Count) throw new ArgumentOutOfRangeException("index");
                return new Field(this, index);
            }
        }

        public Field this[string name]
        {
            get
            {
                // Names match ignoring case and the first match wins; an unknown name throws
                // ArgumentException.
                int i = Array.FindIndex(Recordset.Names, n => String.Equals(n, name, StringComparison.OrdinalIgnoreCase));
                if (i < 0) throw new ArgumentException("No such field: " + name);
                return new Field(this, i);
            }
        }

        public IEnumerator GetEnumerator()
        {
            for (int i = 0; i < Count; i++) yield return new Field(this, i);
        }
    }
}
