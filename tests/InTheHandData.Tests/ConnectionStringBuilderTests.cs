/*
 * Tests for the connection string builders. The typed properties write lowercase "key=value;"
 * pairs into ConnectionString. Other keys read the same entries back through the indexer. Setting
 * a property to empty or null clears it, and a password over forty characters is refused. The base
 * builder treats null values and duplicate keys in its own way. Each test builds its own builder,
 * so no state is shared between tests.
 */
using System;
using InTheHand.Data.Adoce;
using InTheHand.Data.Common;
using InTheHand.Data.SqlClient;
using InTheHand.Data.SqlServerCe;
using Xunit;

public class ConnectionStringBuilderTests
{
    [Fact]
    public void BuildersWriteTheirKeys()
    {
        var ce = new SqlCeConnectionStringBuilder();
        ce.DataSource = @"\My Documents\data.sdf";
        ce.LocaleIdentifier = 1031;
        Assert.Equal(@"\My Documents\data.sdf", ce.DataSource);
        // Each pair is matched with its trailing semicolon, so the expected form holds wherever
        // the pair sits in the string.
        Assert.Contains(@"data source=\My Documents\data.sdf;", ce.ConnectionString);
        Assert.Contains("locale identifier=1031;", ce.ConnectionString);
        Assert.Equal(1031, ce.LocaleIdentifier);

        var sql = new SqlConnectionStringBuilder();
        sql.DataSource = "server1";
        sql.InitialCatalog = "db";
        // Two property sets must yield exactly two entries, readable below under the keys
        // "database" and "server".
        Assert.Equal(2, sql.Count);
        Assert.Equal("db", sql["database"]);
        Assert.Equal("server1", sql["server"]);
    }

    [Fact]
    public void TypedPropertiesRemoveTheirKeyOnEmpty()
    {
        var b = new AdoceConnectionStringBuilder();
        b.DataSource = @"\x.cdb";
        b.Provider = "p";
        // Empty string and null both remove the entry, and the getters then return "" rather than
        // null.
        b.DataSource = "";
        b.Provider = null;
        Assert.False(b.ContainsKey("data source"));
        Assert.Equal("", b.ConnectionString);
        Assert.Equal("", b.DataSource);
        Assert.Equal("", b.Provider);
    }

    [Fact]
    public void PasswordOverFortyCharactersIsRefusedAndNothingStored()
    {
        var b = new SqlCeConnectionStringBuilder();
        b.Password = new string('x', 40);
        // Forty-one characters is one past the limit; the next assertion requires the earlier
        // forty-character value to survive the failed set.
        Assert.Throws<ArgumentOutOfRangeException>(() => b.Password = new string('y', 41));
        Assert.Equal(new string('x', 40), b.Password);
    }

    [Fact]
    public void NullValueCountsAsPresentButNotAsAValue()
    {
        var b = new DbConnectionStringBuilder();
        b["k"] = null;
        object value;
        Assert.True(b.ContainsKey("k"));
        // A key holding null is present for ContainsKey but yields no value through TryGetValue.
        Assert.False(b.TryGetValue("k", out value));
        Assert.True(b.Remove("k"));
        Assert.False(b.Remove("k"));
        // A second Add of an existing key throws.
        Assert.Throws<ArgumentException>(() => { b.Add("a", 1); b.Add("a", 2); });
    }
}
