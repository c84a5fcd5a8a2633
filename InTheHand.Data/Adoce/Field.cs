/*
 * Gives typed access to one column of one record. A Field keeps only its FieldCollection and
 * column index, so every read and write goes to the Recordset's rows at that moment. Writes are
 * first converted to the column's reader type. Type, DefinedSize and ActualSize come from the
 * lowercased declared type and that reader type.
 */
using System;
using System.Data;
using System.Globalization;
using System.Text.RegularExpressions;

namespace InTheHand.Data.Adoce
{
    /// <summary>
    /// One field of a record. Its type comes from the column's declared type (bit, datetime,
    /// float, smallint, int, varchar(n), text); Value is converted to and from that type.
    /// </summary>
    public class Field
    {
        private const int TextSize = 536870910;
        private readonly FieldCollection m_fields;
        private readonly int m_index;

        internal Field(FieldCollection fields, int index)
        {
            m_fields = fields;
            m_index = index;
        }

        private Recordset Rs { get { return m_fields.Recordset; } }
        private string Declared { get { return Rs.DeclaredTypes[m_index]; } }

        public string Name { get { return Rs.Names[m_index]; } }

        public object Value
        {
            // The row is looked up on each access, so a Field taken from Recordset.Fields follows
            // the cursor: after AddNew the same object writes into the new record.
            get { return Rs.Rows[m_fields.Row].Values[m_index]; }
            set { Rs.Rows[m_fields.Row].Values[m_index] = Convert(value, Rs.Types[m_index]); }
        }

        public DbType Type
        {
            get
            {
                // This is checked before the reader type, so varchar(12) reports StringFixedLength
                // while text falls through to String. The prefixes match because Open lowercases
                // DeclaredTypes.
                if (Declared.StartsWith("varchar") || Declared.StartsWith("nvarchar") || Declared.StartsWith("char")) return DbType.StringFixedLength;
                Type t = Rs.Types[m_index];
                if (t == typeof(bool)) return DbType.Boolean;
                if (t == typeof(DateTime)) return DbType.DateTime;
                if (t == typeof(double)) return DbType.Double;
                if (t == typeof(short)) return DbType.Int16;
                if (t == typeof(int)) return DbType.Int32;
                if (t == typeof(long)) return DbType.Int64;
                return DbType.String;
            }
        }

        /// <summary>
        /// n for varchar(n), the byte size of a number or date, a large size for text.
        /// </summary>
        public int DefinedSize
        {
            get
            {
                // Only a plain count in brackets matches, so varchar(12) gives 12.
                Match m = Regex.Match(Declared, @"\((\d+)\)");
                if (m.Success) return int.Parse(m.Groups[1].Value);
                switch (Type)
                {
                    case DbType.Boolean: case DbType.Int16: return 2;
                    case DbType.Int32: return 4;
                    case DbType.DateTime: case DbType.Double: case DbType.Int64: return 8;
                    default: return TextSize;
                }
            }
        }

        /// <summary>
        /// The length of a text value, the defined size of any other value, 0 for no value.
        /// </summary>
        public int ActualSize
        {
            get
            {
                object v = Value;
                if (v == null || v is DBNull) return 0;
                string s = v as string;
                // A string is sized by its length, so "42" in a varchar(12) gives 2, not 12.
                return s != null ? s.Length : DefinedSize;
            }
        }

        public override string ToString()
        {
            return System.Convert.ToString(Value, CultureInfo.CurrentCulture);
        }

        private static object Convert(object value, Type type)
        {
            if (value == null || value is DBNull) return DBNull.Value;
            // Any value becomes its current-culture text, so 42 written to a varchar column is
            // stored as "42".
            if (type == typeof(string)) return System.Convert.ToString(value, CultureInfo.CurrentCulture);
            string s = value as string;
            // Blank text written to a non-string column becomes DBNull, so "" in an int column
            // clears it.
            if (s != null && s.Trim() == "") return DBNull.Value;
            if (type == typeof(bool) && s != null)
            {
                double d;
                // A nonzero number means true, so "-1" gives true. Text that is not a number goes
                // to Boolean.Parse, such as "True".
                return Double.TryParse(s, NumberStyles.Any, CultureInfo.CurrentCulture, out d) ? d != 0 : Boolean.Parse(s.Trim());
            }
            // Uses the current culture, so "46" becomes a number and "abc" for a number throws
            // FormatException.
            return System.Convert.ChangeType(value, type, CultureInfo.CurrentCulture);
        }
    }
}
