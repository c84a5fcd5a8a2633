/*
 * Tests provider discovery against assemblies listed in a machine registry key. The static
 * constructor writes that key before any test runs. It lists one assembly twice and also lists a
 * text file that is not an assembly. The tests then list providers, create and open a connection,
 * and check that a class the provider lacks is refused. One test deletes the key and lists
 * providers from a new AppDomain, where DbProviderFactories starts anew. It then re-registers the
 * key so the other tests, which run in no fixed order, still find it.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using InTheHand.Data.Common;
using Xunit;

/// <summary>
/// Registers two provider assemblies of Mono under the key DbProviderFactories reads, as the
/// device's installer does, before the class is first used; one of them is found twice, and a
/// file that is no assembly is registered too.
/// </summary>
public class ProviderFactoriesTests
{
    /// <summary>
    /// This path must match the key DbProviderFactories reads, and writing under LocalMachine needs
    /// rights to that hive.
    /// </summary>
    private const string Global = @"SOFTWARE\Microsoft\.NetCompactFramework\Installer\Assemblies\Global";

    static ProviderFactoriesTests()
    {
        Register();
    }

    private static void Register()
    {
        var broken = Path.Combine(Path.GetTempPath(), "Broken.Data.dll");
        File.WriteAllText(broken, "no assembly");
        using (var key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(Global))
        {
            // Each value is named by the assembly's full name and holds its location as a
            // one-element string array, which the registry stores as a multi-string value.
            foreach (var asm in new[] { typeof(Mono.Data.Sqlite.SqliteConnection).Assembly, typeof(System.Data.EntityClient.EntityConnection).Assembly })
                key.SetValue(asm.FullName, new[] { asm.Location });
            // A second value points at the same file, so this provider is found twice.
            key.SetValue("System.Data.Entity.dll", new[] { typeof(System.Data.EntityClient.EntityConnection).Assembly.Location });
            // The listing tests run while this entry is registered, so listing must get past a
            // file that fails to load.
            key.SetValue("Broken.Data, Version=1.0.0.0", new[] { broken });
        }
    }

    [Fact]
    public void RegisteredProviderIsListedAndCreatesItsConnection()
    {
        var names = DbProviderFactories.GetFactoryClasses().Rows.Cast<DataRow>().Select(r => (string)r["InvariantName"]).ToList();
        Assert.Contains("Mono.Data.Sqlite", names);
        DbProviderFactory f = DbProviderFactories.GetFactory("Mono.Data.Sqlite");
        IDbConnection c = f.CreateConnection();
        Assert.IsType<Mono.Data.Sqlite.SqliteConnection>(c);
        // An in-memory database lets Open succeed without creating a file.
        c.ConnectionString = "Data Source=:memory:";
        c.Open();
        Assert.Equal(ConnectionState.Open, c.State);
        c.Close();
    }

    [Fact]
    public void UnknownProviderNameThrows()
    {
        Assert.Throws<ArgumentException>(() => DbProviderFactories.GetFactory("No.Data.Provider"));
    }

    [Fact]
    public void WithNoInstalledAssembliesNoProviderIsListed()
    {
        Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(Global, false);
        // The new domain reuses the current setup information, so it resolves the same test and
        // provider assemblies.
        var domain = AppDomain.CreateDomain("no installed assemblies", null, AppDomain.CurrentDomain.SetupInformation);
        try
        {
            domain.DoCallBack(AppDomainProviders.List);
            // An empty string means the fresh domain listed no rows at all.
            Assert.Equal("", domain.GetData("names"));
        }
        finally
        {
            AppDomain.Unload(domain);
            // The key is registered again inside finally, so later tests still find it even if the
            // assertion failed.
            Register();
        }
    }

    [Fact]
    public void CreatingAClassTheProviderLacksIsNotSupported()
    {
        DbProviderFactory f = DbProviderFactories.GetFactory("System.Data.Entity");
        // Masking with the DbDataAdapter flag checks that this bit alone is clear.
        Assert.Equal(DbProviderSupportedClasses.None, f.SupportedClasses & DbProviderSupportedClasses.DbDataAdapter);
        Assert.Throws<NotSupportedException>(() => f.CreateDataAdapter());
    }
}

/// <summary>
/// Runs in an AppDomain of its own, where DbProviderFactories starts anew.
/// </summary>
static class AppDomainProviders
{
    public static void List()
    {
        // DoCallBack's delegate returns nothing, so the comma-joined names go back through the
        // domain's data slot.
        AppDomain.CurrentDomain.SetData("names", String.Join(",", DbProviderFactories.GetFactoryClasses().Rows.Cast<DataRow>().Select(r => (string)r["InvariantName"])));
    }
}
