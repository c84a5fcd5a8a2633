/*
 * Creates provider objects from a ProviderInfo captured at construction. Each Create method tests
 * its bit in Supports and, if the bit is set, instantiates the recorded Type through its
 * parameterless constructor; otherwise it throws NotSupportedException. Every call returns a new
 * instance and nothing is cached.
 */
using System;
using System.Data;

namespace InTheHand.Data.Common
{
    public class DbProviderFactory
    {
        /// <summary>
        /// ProviderInfo is a struct, so this is a copy taken when the factory is built.
        /// </summary>
        private ProviderInfo m_info;
        internal DbProviderFactory(ProviderInfo pi)
        {
            m_info = pi;
        }
        public DbProviderSupportedClasses SupportedClasses
        {
            get { return m_info.Supports; }
        }
        public IDbCommand CreateCommand() 
        {
            // Masking tests a single bit: with Supports = DbCommand|DbConnection (0x5), 0x5 & 0x1
            // = 0x1 passes here, while CreateDataAdapter computes 0x5 & 0x8 = 0 and throws.
            if ((m_info.Supports & DbProviderSupportedClasses.DbCommand) == DbProviderSupportedClasses.DbCommand)
            {
                return (IDbCommand)Activator.CreateInstance(m_info.Command);
            }
            else
            {
                throw new NotSupportedException();
            }
        }
        public IDbConnection CreateConnection() 
        {
            if ((m_info.Supports & DbProviderSupportedClasses.DbConnection) == DbProviderSupportedClasses.DbConnection)
            {
                return (IDbConnection)Activator.CreateInstance(m_info.Connection);
            }
            else
            {
                throw new NotSupportedException();
            }
        }
        public IDbDataAdapter CreateDataAdapter() 
        {
            if ((m_info.Supports & DbProviderSupportedClasses.DbDataAdapter) == DbProviderSupportedClasses.DbDataAdapter)
            {
                return (IDbDataAdapter)Activator.CreateInstance(m_info.DataAdapter);
            }
            else
            {
                throw new NotSupportedException();
            }
        }
        /// <summary>
        /// The result is cast to IDbDataParameter, so the Type recorded for IDataParameter must
        /// also implement IDbDataParameter, or this throws InvalidCastException.
        /// </summary>
        public IDbDataParameter CreateParameter()
        {
            if ((m_info.Supports & DbProviderSupportedClasses.DbParameter) == DbProviderSupportedClasses.DbParameter)
            {
                return (IDbDataParameter)Activator.CreateInstance(m_info.Parameter);
            }
            else
            {
                throw new NotSupportedException();
            }
        }
    }
}
