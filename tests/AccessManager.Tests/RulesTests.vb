''' <summary>
''' The rules of the database manager's modules that its windows rest on.
''' </summary>
Public Class RulesTests

    <Fact>
    Public Sub FileLenGivesBytesKiloAndMega()
        Dim d = NewFolder()
        ' 500 stays in bytes, 1500 is shown as 1 K and 2000000 as 2 M; an array with upper bound n
        ' - 1 holds exactly n bytes.
        Dim sizes = {500, 1500, 2000000}
        Dim results As New List(Of String)
        For Each n In sizes
            Dim f = Path.Combine(d, n & ".bin")
            File.WriteAllBytes(f, New Byte(n - 1) {})
            results.Add(MainModule.fileLen(f))
        Next
        Assert.Equal({"500 B", "1 K", "2 M"}, results.ToArray())
    End Sub

    <Fact>
    Public Sub FolderNamesOfDevicePaths()
        ' lastFolder keeps the trailing backslash and leaves the root as "\"; parentFolder drops
        ' the last folder and its backslash; dropVerz adds one backslash only when missing;
        ' fileExtension keeps case and is empty without a dot.
        Assert.Equal("Data\", lastFolder("\Storage Card\Data\"))
        Assert.Equal("\", lastFolder("\"))
        Assert.Equal("\Storage Card\Data", parentFolder("\Storage Card\Data\Sub\"))
        Assert.Equal("\Temp\", dropVerz("\Temp"))
        Assert.Equal("\Temp\", dropVerz("\Temp\"))
        Assert.Equal("CDB", fileExtension("\Temp\data.CDB"))
        Assert.Equal("", fileExtension("\Temp\data"))
    End Sub

    <Fact>
    Public Sub LanguageComesFromTheSystemLanguage()
        Dim saved = {"LC_ALL", "LC_MESSAGES", "LANG"}.Select(Function(n) Environment.GetEnvironmentVariable(n)).ToArray()
        Try
            ' Clearing LC_ALL and LC_MESSAGES lets LANG alone decide: German gives Sprache 0,
            ' English 1.
            Environment.SetEnvironmentVariable("LC_ALL", Nothing)
            Environment.SetEnvironmentVariable("LC_MESSAGES", Nothing)
            Environment.SetEnvironmentVariable("LANG", "de_DE.UTF-8")
            readSprache()
            Assert.Equal(0, Sprache)
            Environment.SetEnvironmentVariable("LANG", "en_GB.UTF-8")
            readSprache()
            Assert.Equal(1, Sprache)
        Finally
            ' The saved values return even when an assertion fails.
            Environment.SetEnvironmentVariable("LC_ALL", saved(0))
            Environment.SetEnvironmentVariable("LC_MESSAGES", saved(1))
            Environment.SetEnvironmentVariable("LANG", saved(2))
        End Try
    End Sub

    <Fact>
    Public Sub SettingsAreWrittenAndReadInTheSameOrder()
        dropfile = "\tmp\x.cdb" : tabelle = "Kunden" : Access_Manager.AccessManager.ID = 3 : ff = 11
        lastfile = True : anni = False : tast = True : filterx = ">5" : zhx = 2
        MainModule.RX2.Checked = True
        ' Every setting is written, then overwritten, so the test passes only if lesen reads the
        ' values back in the order speichern wrote them.
        speichern()
        dropfile = "" : tabelle = "" : Access_Manager.AccessManager.ID = 0 : ff = 0 : lastfile = False : anni = True
        tast = False : filterx = "" : zhx = 0 : MainModule.RX2.Checked = False
        lesen()
        Assert.Equal({"\tmp\x.cdb", "Kunden", "3", "11", "True", "False", "True", ">5", "2", "True"},
                     {dropfile, tabelle, CStr(Access_Manager.AccessManager.ID), CStr(ff), CStr(lastfile), CStr(anni), CStr(MainModule.RX2.Checked), filterx, CStr(zhx), CStr(tast)})
    End Sub

    <Fact>
    Public Sub RecentListIsSortedWithoutDuplicatesAndReadBack()
        Dim names = Function() MainModule.L1.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
        MainModule.L1.Items.Clear()
        For Each f In {"\b.cdb", "\a.cdb", "\b.cdb", "\c.cdb", "\a.cdb"}
            MainModule.L1.Items.Add(f)
        Next
        ' Five entries with two duplicates go in; three remain, sorted, and readlist brings the
        ' same three back into the cleared list.
        saveList()
        Assert.Equal({"\a.cdb", "\b.cdb", "\c.cdb"}, names())
        MainModule.L1.Items.Clear()
        readlist()
        Assert.Equal({"\a.cdb", "\b.cdb", "\c.cdb"}, names())
    End Sub

End Class
