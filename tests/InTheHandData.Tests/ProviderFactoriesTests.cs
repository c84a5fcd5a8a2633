using System;
using System.Data;
using System.Linq;
using InTheHand.Data.Common;
using Xunit;

/// <summary>
/// Registers two provider assemblies of Mono under the key DbProviderFactories reads, as the
/// device's installer does, before the class is first used.
/// </summary>
public class ProviderFactoriesTests
{
    static ProviderFactoriesTests()
    {
        using (var key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(@"SOFTWARE\Microsoft\.NetCompactFramework\Installer\Assemblies\Global"))
        {
            foreach (var asm in new[] { typeof(Mono.Data.Sqlite.SqliteConnection).Assembly, typeof(System.Data.EntityClient.EntityConnection).Assembly })
                key.SetValue(asm.FullName, new[] { asm.Location });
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
        c.ConnectionString = "Data Source=:memory:";
        c.Open();
        Assert.Equal(ConnectionState.Open, c.State);
        c.Close();
    }

    [Fact]
    public void UnknownProviderNameThrows()
    {
        Assert.Throws<NullReferenceException>(() => DbProviderFactories.GetFactory("No.Data.Provider"));
    }

    [Fact]
    public void CreatingAClassTheProviderLacksIsNotSupported()
    {
        DbProviderFactory f = DbProviderFactories.GetFactory("System.Data.Entity");
        Assert.Equal(DbProviderSupportedClasses.None, f.SupportedClasses & DbProviderSupportedClasses.DbDataAdapter);
        Assert.Throws<NotSupportedException>(() => f.CreateDataAdapter());
    }
}
