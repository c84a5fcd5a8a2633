using System;
using System.Data;
using System.Reflection;
using System.Collections;
using System.IO;
using InTheHand.Win32;

namespace InTheHand.Data.Common
{
    /// <summary>
    /// Discovered types for one provider assembly; unset members stay null.
    /// </summary>
    internal struct ProviderInfo
    {
        public string Name;
        public string InvariantName;
        public string AssemblyQualifiedName;
        public DbProviderSupportedClasses Supports;
        public Type Connection;
        public Type Command;
        public Type CommandBuilder;
        public Type DataAdapter;
        public Type Parameter;
    }
    /// <summary>
    /// Bit flags, so several can be combined in Supports.
    /// </summary>
    [Flags]
    public enum DbProviderSupportedClasses
    {
        None = 0x0,
        DbCommand = 0x1,
        DbCommandBuilder = 0x2,
        DbConnection = 0x4,
        DbDataAdapter = 0x8,
        DbParameter = 0x10
    }
    public sealed class DbProviderFactories
    {
        private static Hashtable m_factories;
        private DbProviderFactories () {}

        #region static constructor
        /// <summary>
        /// Runs once; scans the registry list of installed assemblies and the app directory,
        /// loading each candidate to find ADO.NET types.
        /// </summary>
        static DbProviderFactories()
        {
            m_factories = new Hashtable();

            // first get all the assemblies in the registry that have "data" as part of their filename - unfortunately, there is 
            // no *nice* way to do this on CF at the moment, as all assemblies will not be listed in SystemState ...
            RegistryKey installedAsms = Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Microsoft\.NetCompactFramework\Installer\Assemblies\Global");
            ArrayList names = new ArrayList();
            // With no installed assemblies the key is missing; only the app directory is searched.
            foreach (string name in installedAsms == null ? new string[0] : installedAsms.GetValueNames())
            {
                // Only names containing ".Data" are considered; core System.Data assemblies and
                // those with the listed version strings are skipped.
                if (name.IndexOf(".Data") != -1)
                {
                    // exclude well know System.Data.* assemblies ...
                    if (!name.StartsWith("System.Data,") &&
                        !name.StartsWith("System.Data.Common,") &&
                        name.IndexOf("2.0.3600.0") == -1 &&
                        name.IndexOf("3.0.3600.0") == -1)
                    {
                        // The registry value is a string array; its first entry is used as the
                        // path passed to LoadFrom.
                        names.Add(((string[])installedAsms.GetValue(name))[0]);
                    }
                }
            }

            // now search the local app directory for "data" assemblies not in the registry ...
            string appPath = Path.GetDirectoryName(new Uri(Assembly.GetCallingAssembly().GetName().CodeBase).LocalPath);
            // Files in the app folder matching "*.Data*.dll" are added unless the path contains
            // "v2"; an assembly found both here and in the registry is registered once.
            foreach (string sFile in Directory.GetFiles(appPath, "*.Data*.dll"))
            {
                if (sFile.IndexOf("v2") == -1)
                    names.Add(sFile);
            }

            // reflection one by one, checking the type for what interfaces and classes it contains ...
            foreach (string name in names)
            {
                DbProviderSupportedClasses dbProviderClass = new DbProviderSupportedClasses();
                ProviderInfo info = new ProviderInfo();

                // A file that fails to load, or whose types fail to load, is skipped.
                Assembly asm;
                Type[] types;
                try
                {
                    asm = Assembly.LoadFrom(name);
                    types = asm.GetTypes();
                }
                catch (Exception)
                {
                    continue;
                }
                foreach (Type t in types)
                {
                    // The first matching interface wins per type, and a later type with the same
                    // role overwrites the earlier one.
                    foreach (Type i in t.GetInterfaces())
                    {
                        if (i.Name == "IDbCommand")
                        {
                            dbProviderClass |= DbProviderSupportedClasses.DbCommand;
                            info.Command = t;
                            break;
                        }
                        // Matched by type name, not interface, and checked inside the interface
                        // loop, so a CommandBuilder type with no interfaces is never recorded.
                        if (t.Name.IndexOf("CommandBuilder") > -1)
                        {
                            dbProviderClass |= DbProviderSupportedClasses.DbCommandBuilder;
                            info.CommandBuilder = t;
                            break;
                        }
                        if (i.Name == "IDbConnection")
                        {
                            dbProviderClass |= DbProviderSupportedClasses.DbConnection;
                            info.Connection = t;
                            break;
                        }
                        if (i.Name == "IDbDataAdapter")
                        {
                            dbProviderClass |= DbProviderSupportedClasses.DbDataAdapter;
                            info.DataAdapter = t;
                            break;
                        }
                        // Looks for IDataParameter, though CreateParameter casts to
                        // IDbDataParameter.
                        if (i.Name == "IDataParameter")
                        {
                            dbProviderClass |= DbProviderSupportedClasses.DbParameter;
                            info.Parameter = t;
                            break;
                        }
                    }
                }
                info.Supports = dbProviderClass;
                // Assemblies with no matching types are not registered.
                if (dbProviderClass != DbProviderSupportedClasses.None)
                {
                    string asmName = asm.GetName().Name;
                    info.Name = asmName;
                    info.InvariantName = asmName;
                    info.AssemblyQualifiedName = asm.FullName;
                    // Keyed by simple assembly name; the first assembly with that name is kept.
                    if (!m_factories.ContainsKey(asmName))
                        m_factories.Add(asmName, info);
                }
            }
        }
        #endregion static constructor

        #region GetFactory
        public static DbProviderFactory GetFactory (string providerInvariantName)
        {
            if (!m_factories.ContainsKey(providerInvariantName))
                throw new ArgumentException("No provider is registered under this name: " + providerInvariantName, "providerInvariantName");
            return new DbProviderFactory((ProviderInfo) m_factories[providerInvariantName]);
        }
        public static DbProviderFactory GetFactory (DataRow dr) 
        {
            return DbProviderFactories.GetFactory(dr["InvariantName"].ToString());
        }
        #endregion 
        #region GetFactoryClasses
        public static DataTable GetFactoryClasses()
        {
            DataTable dt = new DataTable("providerconfiguration");
            DataColumnCollection dcc = dt.Columns;
            dcc.Add("Name", typeof(string));
            dcc.Add("Description", typeof(string));
            dcc.Add("InvariantName", typeof(string));
            dcc.Add("AssemblyQualifiedName", typeof(string));
            dcc.Add("SupportedClasses", typeof(int));

            foreach (DictionaryEntry de in m_factories)
            {
                ProviderInfo pi = (ProviderInfo) de.Value;
                // Description repeats Name; Supports goes into an int column.
                dt.Rows.Add(pi.Name, pi.Name, pi.InvariantName, pi.AssemblyQualifiedName, pi.Supports);
            }
            return dt;
        }
        #endregion
    }
}
