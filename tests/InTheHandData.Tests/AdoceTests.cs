/*
 * Exercises the Adoce classes against a fresh SQLite file per test. The constructor makes a
 * uniquely named directory, creates the database with CREATE DATABASE on a backslash device path,
 * opens it and fills two tables. Dispose closes the connection and removes the directory. Tests
 * read and edit through cursors and Fields, run structure statements, fill a DataSet, map device
 * paths, and bind recordsets to a WinForms DataGrid to check list notifications.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using InTheHand.Data.Adoce;
using Xunit;

/// <summary>
/// The ADOCE classes as the database manager uses them, on a .cdb made here.
/// </summary>
public class AdoceTests : IDisposable
{
    /// <summary>
    /// Uses a new directory per test instance, with a space in its name, so paths containing spaces
    /// are exercised.
    /// </summary>
    private readonly string m_dir = Path.Combine(Path.GetTempPath(), "Adoce Test " + Guid.NewGuid().ToString("N"));
    private readonly string m_file;
    private readonly AdoceConnection m_cn = new AdoceConnection();

    public AdoceTests()
    {
        Directory.CreateDirectory(m_dir);
        m_file = Path.Combine(m_dir, "Data.cdb");
        // Runs without a connection, so only CREATE DATABASE is allowed. Device gives the path
        // backslashes, which MapPath turns back.
        Exec("CREATE DATABASE '" + Device(m_file) + "'", null);
        m_cn.Open(Device(m_file));
        Exec("create table [Kunden Liste] (Name varchar(20), Jahre int, Aktiv bit, Seit datetime, Notiz text)", m_cn);
        Exec("create table [Orte] (Ort varchar(50))", m_cn);
        Exec("INSERT INTO [Kunden Liste] VALUES ('Anna', 31, 1, '2020-05-01 00:00:00', 'erste')", m_cn);
        // Bernd's NULL Notiz is what the DBNull checks read.
        Exec("INSERT INTO [Kunden Liste] VALUES ('Bernd', 45, 0, '2021-06-02 00:00:00', NULL)", m_cn);
        Exec("INSERT INTO [Kunden Liste] VALUES ('Carla', 27, 1, '2022-07-03 00:00:00', 'dritte')", m_cn);
    }

    public void Dispose()
    {
        // Disposes the connection before the directory and its file are deleted.
        m_cn.Dispose();
        Directory.Delete(m_dir, true);
    }

    private static string Device(string path)
    {
        return path.Replace('/', '\\');
    }

    private static void Exec(string sql, AdoceConnection cn)
    {
        var rs = new Recordset();
        rs.Open(sql, cn);
        // Every statement here must leave the recordset closed, State 0.
        Assert.Equal(0, rs.State);
    }

    private Recordset Open(string source)
    {
        var rs = new Recordset();
        rs.Open(source, m_cn, LockType.Optimistic);
        return rs;
    }

    private string[] Names(string table)
    {
        var rs = Open("SELECT * FROM [" + table + "]");
        // Enumeration gives fixed-row collections, so this lists names in the query's row order
        // without moving any cursor.
        return rs.Cast<FieldCollection>().Select(f => f["Name"].ToString()).ToArray();
    }

    [Fact]
    public void MSysTablesListsTheUserTables()
    {
        var rs = Open("MSysTables");
        var tables = rs.Cast<FieldCollection>().Where(f => Convert.ToInt32(f["TableFlags"].Value) == 0).Select(f => f["TableName"].ToString());
        Assert.Equal(new[] { "Kunden Liste", "Orte" }, tables.OrderBy(t => t));
    }

    [Fact]
    public void RecordsAreReadByPosition()
    {
        var rs = Open("SELECT * FROM [Kunden Liste]");
        Assert.Equal(1, rs.State);
        Assert.Equal(3, rs.Count);
        Assert.Equal(1, rs.AbsolutePosition);
        Assert.Equal("Anna", rs.Fields["Name"].Value);
        rs.MoveNext();
        Assert.Equal(2, rs.AbsolutePosition);
        // Fields[4] is Notiz, which is NULL for Bernd, the second record.
        Assert.Equal(DBNull.Value, rs.Fields[4].Value);
        rs.AbsolutePosition = 3;
        Assert.Equal(27, rs.Fields["Jahre"].Value);
        Assert.Equal(5, rs.Fields.Count);
        Assert.Equal("SELECT * FROM [Kunden Liste]", rs.Source);
        Assert.Throws<ArgumentOutOfRangeException>(() => rs.AbsolutePosition = 4);
    }

    [Fact]
    public void EditedRecordIsWrittenByUpdate()
    {
        var rs = Open("SELECT * FROM [Kunden Liste]");
        rs.AbsolutePosition = 2;
        rs.Fields[0].Value = "Berta";
        rs.Fields["Seit"].Value = new DateTime(2023, 1, 15);
        rs.Update();
        // The second Update finds the row by the values the first one wrote, and "46" is converted
        // to the column's number type before storing.
        rs.Fields["Jahre"].Value = "46";
        rs.Update();
        rs = Open("SELECT * FROM [Kunden Liste] WHERE [Name] = 'Berta'");
        Assert.Single(rs);
        Assert.Equal(46, rs.Fields["Jahre"].Value);
        // The date went out as text through Stored and reads back as a DateTime.
        Assert.Equal(new DateTime(2023, 1, 15), rs.Fields["Seit"].Value);
        Assert.Equal(new[] { "Anna", "Berta", "Carla" }, Names("Kunden Liste"));
    }

    [Fact]
    public void AddNewThenUpdateInserts()
    {
        var rs = Open("SELECT * FROM [Kunden Liste]");
        rs.AddNew();
        Assert.Equal(4, rs.AbsolutePosition);
        rs.Fields["Name"].Value = "Dora";
        // "True" is not a number, so the bool conversion falls back to Boolean.Parse.
        rs.Fields["Aktiv"].Value = "True";
        rs.Update();
        Assert.Equal(new[] { "Anna", "Bernd", "Carla", "Dora" }, Names("Kunden Liste"));
        // Jahre was never set, so AddNew's DBNull was inserted as NULL.
        rs = Open("SELECT * FROM [Kunden Liste] WHERE [Aktiv] = 1 AND [Jahre] IS NULL");
        Assert.Equal("Dora", rs.Fields["Name"].Value);
    }

    [Fact]
    public void DeleteRemovesTheCurrentRecord()
    {
        var rs = Open("SELECT * FROM [Kunden Liste]");
        rs.AbsolutePosition = 2;
        rs.Delete();
        Assert.Equal(2, rs.Count);
        // After the second record is deleted the cursor stays at index 1, now Carla.
        Assert.Equal("Carla", rs.Fields["Name"].Value);
        Assert.Equal(new[] { "Anna", "Carla" }, Names("Kunden Liste"));
    }

    [Fact]
    public void FilteredQueryOfOneTableCanBeUpdated()
    {
        // Anna and Carla match LIKE and Bernd matches Jahre > 40; ordered by age this gives Carla
        // 27, Anna 31, Bernd 45. There is one table and no JOIN, so Update works and matches on
        // Name and Jahre only.
        var rs = Open("SELECT Name, Jahre FROM [Kunden Liste] WHERE [Name] LIKE '%a%' OR [Jahre] >40 ORDER BY [Jahre] ASC");
        Assert.Equal(new[] { "Carla", "Anna", "Bernd" }, rs.Cast<FieldCollection>().Select(f => f[0].ToString()));
        rs.AbsolutePosition = 1;
        rs.Fields["Jahre"].Value = 28;
        rs.Update();
        Assert.Equal(28, Open("SELECT * FROM [Kunden Liste] WHERE [Name] = 'Carla'").Fields["Jahre"].Value);
    }

    [Fact]
    public void StructureStatementsChangeTheTables()
    {
        Exec("ALTER TABLE [Kunden Liste] ADD [Stadt] varchar(50)", m_cn);
        // A column rename does not match the table-rename rewrite and runs unchanged.
        Exec("ALTER TABLE [Kunden Liste] RENAME Notiz TO Bemerkung", m_cn);
        Exec("ALTER TABLE [Kunden Liste] DROP Jahre", m_cn);
        // The device form is rewritten to RENAME TO; the SQLite form on the next line is refused.
        Exec("ALTER TABLE [Kunden Liste] TO [Kunden]", m_cn);
        Assert.ThrowsAny<Exception>(() => Exec("ALTER TABLE [Orte] RENAME  TO Leer", m_cn));
        Exec("Drop Table [Orte]", m_cn);
        var rs = Open("SELECT * FROM [Kunden]");
        // Jahre is gone, Notiz is renamed, and the added Stadt comes last.
        Assert.Equal(new[] { "Name", "Aktiv", "Seit", "Bemerkung", "Stadt" }, rs.Fields.Cast<Field>().Select(f => f.Name));
        Assert.Equal(new[] { "Kunden" }, Open("MSysTables").Cast<FieldCollection>().Select(f => f["TableName"].ToString()));
    }

    [Fact]
    public void FillLoadsADataSet()
    {
        var ds = new DataSet();
        new AdoceDataAdapter("SELECT Name FROM [Kunden Liste]", m_cn).Fill(ds, "Kunden Liste");
        Assert.Equal(3, ds.Tables["Kunden Liste"].Rows.Count);
        Assert.Equal("Bernd", ds.Tables["Kunden Liste"].Rows[1]["Name"]);
    }

    [Fact]
    public void DevicePathOpensTheSameFileIgnoringCase()
    {
        // MapPath must return the real path although parts of the device path are upper-cased,
        // because it looks up each missing component ignoring case.
        Assert.Equal(m_file, AdoceConnection.MapPath(Device(m_file).ToUpperInvariant().Replace("ADOCE TEST", "Adoce Test").Replace(Path.GetTempPath().TrimEnd('/').ToUpperInvariant(), Path.GetTempPath().TrimEnd('/'))));
        var cn = new AdoceConnection();
        cn.Open(Device(Path.Combine(m_dir, "DATA.CDB")));
        Assert.Equal(ConnectionState.Open, cn.State);
        cn.Close();
        Assert.Equal(ConnectionState.Closed, cn.State);
        // FailIfMissing makes a missing file fail instead of creating one, and opening a plain
        // text file fails too.
        Assert.ThrowsAny<Exception>(() => cn.Open(Device(Path.Combine(m_dir, "missing.cdb"))));
        File.WriteAllText(Path.Combine(m_dir, "text.cdb"), "no database here, just some words of text");
        Assert.ThrowsAny<Exception>(() => cn.Open(Device(Path.Combine(m_dir, "text.cdb"))));
    }

    [Fact]
    public void CreateDatabaseOnAnExistingFileFailsWithIOException()
    {
        var rs = new Recordset();
        // The existing file stays untouched and still holds three records.
        Assert.Throws<IOException>(() => rs.Open("CREATE DATABASE '" + Device(m_file) + "'"));
        Assert.Equal(3, Open("SELECT * FROM [Kunden Liste]").Count);
    }

    [Fact]
    public void ReadingARowThroughTheBindingMovesTheCursor()
    {
        var rs = Open("SELECT * FROM [Kunden Liste]");
        var list = (IList)rs;
        PropertyDescriptorCollection columns = ((ITypedList)rs).GetItemProperties(null);
        Assert.Equal(rs.Source, ((ITypedList)rs).GetListName(null));
        // Reading through the column descriptor moved the cursor to row index 2, AbsolutePosition
        // 3.
        Assert.Equal("Carla", columns["Name"].GetValue(list[2]));
        Assert.Equal(3, rs.AbsolutePosition);
        Assert.True(columns["Name"].IsReadOnly && list.IsReadOnly);
    }

    [Fact]
    public void BoundGridFollowsDeleteAddNewAndClose()
    {
        using (var form = new Form())
        {
            var grid = new DataGrid();
            form.Controls.Add(grid);
            var rs = Open("SELECT * FROM [Kunden Liste]");
            form.Show();
            grid.DataSource = rs;
            CurrencyManager cm = (CurrencyManager)form.BindingContext[rs];
            // The grid's current row is the third, Carla, which is then deleted.
            grid.CurrentCell = new DataGridCell(2, 0);
            rs.AbsolutePosition = 3;
            rs.Delete();
            cm.EndCurrentEdit();
            // After the Reset the grid's position falls back inside the two remaining records.
            Assert.Equal(1, cm.Position);
            rs.AddNew();
            rs.Fields["Name"].Value = "Dora";
            rs.Update();
            // The inserting Update raised Changed, so the grid shows three rows with Dora last.
            Assert.Equal(3, cm.Count);
            Assert.Equal("Dora", grid[2, 0]);
            rs.Close();
            cm.EndCurrentEdit();
            // Close raises Changed with no rows, so the binding empties.
            Assert.Equal(0, cm.Count);
        }
    }

    [Fact]
    public void RecordsetWhoseOpenFailedBindsEmptyAndTheNextOneShows()
    {
        using (var form = new Form())
        {
            var grid = new DataGrid();
            form.Controls.Add(grid);
            var rs = new Recordset();
            // Without quotes Anna is read as a column name, so the query fails inside Open after
            // the columns were reset.
            Assert.ThrowsAny<Exception>(() => rs.Open("SELECT * FROM [Kunden Liste] WHERE [Name] = Anna", m_cn));
            grid.DataSource = rs;
            Assert.Equal(0, form.BindingContext[rs].Count);
            grid.DataSource = Open("SELECT * FROM [Kunden Liste]");
            // grid[0, 1] is the first record's Jahre, 31.
            Assert.Equal(31, grid[0, 1]);
        }
    }

    [Fact]
    public void FieldsTakeTypeSizeAndValueFromTheDeclaredType()
    {
        Exec("create table [Typen] (B bit, D datetime, F float, S smallint, I int, V varchar(12), T text)", m_cn);
        var rs = Open("SELECT * FROM [Typen]");
        // These Field objects come from Fields with row -1, so after AddNew they write into the
        // new record.
        Field[] f = rs.Fields.Cast<Field>().ToArray();
        Assert.Equal(new[] { DbType.Boolean, DbType.DateTime, DbType.Double, DbType.Int16, DbType.Int32, DbType.StringFixedLength, DbType.String }, f.Select(x => x.Type).ToArray());
        Assert.Equal(new[] { 2, 8, 8, 2, 4, 12 }, f.Take(6).Select(x => x.DefinedSize).ToArray());
        Assert.True(f[6].DefinedSize > 1000000);
        rs.AddNew();
        f[0].Value = "-1";
        // 2.5 is written and parsed in the current culture, so the round trip holds whatever its
        // decimal separator.
        f[2].Value = 2.5.ToString();
        f[3].Value = "7";
        f[4].Value = "";
        f[5].Value = 42;
        rs.Update();
        rs = Open("SELECT * FROM [Typen]");
        Assert.Equal(new object[] { true, DBNull.Value, 2.5, (short)7, DBNull.Value, "42", DBNull.Value }, rs.Fields.Cast<Field>().Select(x => x.Value).ToArray());
        // The ActualSize of "42" is its length, 2; T is DBNull, so it gives 0.
        Assert.Equal(2, rs.Fields["V"].ActualSize);
        Assert.Equal(0, rs.Fields["T"].ActualSize);
        // Text that is not a number fails in ChangeType with FormatException.
        Assert.Throws<FormatException>(() => rs.Fields["I"].Value = "abc");
    }
}
