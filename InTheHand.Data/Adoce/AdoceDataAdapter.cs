using System.Data;
using Mono.Data.Sqlite;

namespace InTheHand.Data.Adoce
{
    /// <summary>
    /// Fills a DataSet with the result of a SELECT on an open connection.
    /// </summary>
    public class AdoceDataAdapter
    {
        private readonly string m_sql;
        private readonly AdoceConnection m_connection;

        public AdoceDataAdapter(string sql, AdoceConnection connection)
        {
            m_sql = sql;
            m_connection = connection;
        }

        public int Fill(DataSet dataSet, string tableName)
        {
            using (var adapter = new SqliteDataAdapter(m_sql, m_connection.Sqlite))
                return adapter.Fill(dataSet, tableName);
        }
    }
}
