''' <summary>
''' The database manager's secondary windows, each used as a user does.
''' </summary>
Public Class WindowsTests

    ''' <summary>
    ''' Folder of the assembly that holds TreeList. The tests write dir.ini and the setup package
    ''' here, beside the program, because that is where the program under test must find them.
    ''' </summary>
    Private Shared ReadOnly ExeDir As String = Path.GetDirectoryName(GetType(TreeList).Assembly.Location)

    <Fact>
    Public Sub TreeListWalksIntoAFolderAndBackAndReturnsTheChosenFile()
        Dim d = NewFolder()
        Directory.CreateDirectory(Path.Combine(d, "Sub One"))
        Directory.CreateDirectory(Path.Combine(d, "beta"))
        File.WriteAllText(Path.Combine(d, "a.cdb"), "x")
        File.WriteAllText(Path.Combine(d, "note.txt"), "x")
        File.WriteAllText(Path.Combine(d, "Sub One", "b.cdb"), "x")
        ' The tree is two folders, a matching .cdb, a .txt that the *.cdb filter must hide, and a
        ' nested .cdb. dir.ini makes TreeList start in this folder, given in device form.
        File.WriteAllText(Path.Combine(ExeDir, "dir.ini"), Device(d))
        Run(Sub()
                opensave = 2
                Dim tl As New TreeList
                tl.Show()
                tl.TextBox1.Text = "*.cdb"
                Pump()
                Dim names = Function() tl.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
                ' ".." comes first, then the folders, then the matching files. "beta" comes before
                ' "Sub One", so folders are not sorted by ordinal order, where uppercase S would
                ' come first.
                Assert.Equal({"..", "beta", "Sub One", "a.cdb"}, names())
                ' Index 2 is "Sub One". Selecting it alone must enter that folder, whose listing
                ' is ".." and b.cdb only.
                tl.ListView1.Items(2).Selected = True
                Pump()
                Assert.Equal({"..", "b.cdb"}, names())
                ' Selecting ".." returns to the parent, which must give back the same listing as
                ' at the start.
                tl.ListView1.Items(0).Selected = True
                Pump()
                Assert.Equal({"..", "beta", "Sub One", "a.cdb"}, names())
                ' Index 3 is a.cdb. Button1 returns the folder's device path joined with "\a.cdb"
                ' in TEX6.
                tl.ListView1.Items(3).Selected = True
                tl.Button1.PerformClick()
                Assert.Equal(Device(d) & "\a.cdb", TEX6.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub SqlEditorListsTheFieldsAndBuildsTheQuery()
        MakeDatabase(NewFolder())
        Run(Sub()
                ' tabelle names the table whose fields Form4 lists. TEX5 is cleared so the later
                ' assertion sees only the query this form builds.
                tabelle = "Kunden"
                TEX5.Text = ""
                Dim f As New Form4
                f.Show()
                f.Activate()
                ' The field list fills some time after activation, so this polls up to 100 Pumps,
                ' each about 50 ms, instead of pumping once.
                For i = 1 To 100
                    If f.ListBox1.Items.Count > 0 Then Exit For
                    Pump()
                Next
                ' The order matches the column order of the CREATE TABLE in MakeDatabase.
                Assert.Equal({"Name", "Jahre", "Aktiv", "Seit"}, f.ListBox1.Items.Cast(Of String)().ToArray())
                Assert.True(f.Button13.Bottom <= f.ClientSize.Height, "help button below the window")
                f.Button1.PerformClick()
                f.Button4.PerformClick()
                ' Index 1 is Jahre. This click sequence must yield the text below, which ends at
                ' the operator with no value.
                f.ListBox1.SelectedIndex = 1
                f.Button3.PerformClick()
                f.Button6.PerformClick()
                Assert.Equal("SELECT * FROM [Kunden] WHERE [Jahre] =", TEX5.Text)
                ' A second Form4 replaces rs3, and the loop waits for that. The first recordset
                ' must then be in State 0, the closed state, rather than left open.
                Dim first = rs3
                Dim again As New Form4
                again.Show()
                again.Activate()
                For i = 1 To 100
                    If rs3 IsNot first Then Exit For
                    Pump()
                Next
                Assert.Equal(0, first.State)
            End Sub)
    End Sub

    <Fact>
    Public Sub NewDatabaseWindowRefusesBadFieldNamesAndCreatesTheFile()
        Dim file = Device(Path.Combine(NewFolder(), "neu.cdb"))
        Run(Sub()
                ' The two message titles asserted below are the ones shown with Sprache = 1.
                Sprache = 1
                Dim f As New Form5
                f.Show()
                f.TextBox1.Text = file
                f.TextBox2.Text = "Artikel"
                ' "Titel" and "Menge" are accepted. "titel" differs from "Titel" only in case and
                ' is refused, and "123" is refused. That gives exactly two messages and leaves two
                ' fields in the final table.
                For Each name In {"Titel", "titel", "123", "Menge"}
                    f.TextBox3.Text = name
                    f.Button2.PerformClick()
                    Pump()
                Next
                Assert.Equal({"Fieldname...", "Fieldname..."}, Shown.ToArray())
                ' Menge, item 1, is changed through the list's context menu before MenuItem2
                ' creates the table. The new table must then be listed in MainModule.L2.
                f.ListView1.Items(1).Selected = True
                f.ListView1.ContextMenu.MenuItems(4).PerformClick()
                f.MenuItem2.PerformClick()
                Assert.Contains("Artikel", MainModule.L2.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
                ' Creating the same table a second time must show one "New DB/Table..." message
                ' and leave the form open.
                Shown.Clear()
                f.Show()
                f.MenuItem2.PerformClick()
                Assert.Equal({"New DB/Table..."}, Shown.ToArray())
                Assert.True(f.Visible)
            End Sub)
        ' After Run, this queries through the program's connection. The new table must have
        ' exactly Titel then Menge, with Menge as Int32.
        Dim rs As New Recordset
        rs.Open("SELECT * FROM [Artikel]", Access_Manager.AccessManager.cn)
        Assert.Equal({"Titel", "Menge"}, rs.Fields.Cast(Of Field)().Select(Function(x) x.Name).ToArray())
        Assert.Equal(Data.DbType.Int32, rs.Fields("Menge").Type)
    End Sub

    <Fact>
    Public Sub MessageWindowShowsTheTextReturnsOkAndComesUpMaximizedEveryTime()
        Dim result As Object = Nothing
        Dim closedAt As New List(Of Drawing.Point)
        Run(Sub()
                ' Both calls reuse the one mb instance. Point.Empty at every close shows it sits
                ' at the origin each time, not just the first.
                AddHandler mb.FormClosing, Sub() closedAt.Add(mb.Location)
                MsgBoxB("Erster Text", vbInformation, "Erster")
                result = MsgBoxB("Ein Text", vbInformation, "Titel")
            End Sub)
        ' CloseMessageBoxes records msgboxX boxes as "title|text".
        Assert.Equal({"Erster|Erster Text", "Titel|Ein Text"}, Shown.ToArray())
        Assert.Equal(4, result)
        Assert.Equal({Drawing.Point.Empty, Drawing.Point.Empty}, closedAt.ToArray())
    End Sub

    <Fact>
    Public Sub CalendarWritesThePickedDateIntoTheCurrentField()
        MakeDatabase(NewFolder())
        Run(Sub()
                ' This is the program's shared recordset, opened optimistic so the calendar can
                ' write through it.
                rs = New Recordset
                rs.Open("SELECT * FROM [Kunden]", Access_Manager.AccessManager.cn, LockType.Optimistic)
                ' Position 2 is Bernd, the second inserted record, and column 3 is Seit, counting
                ' from Name at 0.
                rs.AbsolutePosition = 2
                MainModule.col = 3
                Access_Manager.AccessManager.ID = 1
                datex = #6/2/2021#
                KX.Show()
                Pump()
                Dim picker = KX.Panel1.Controls.OfType(Of DateTimePicker)().Single()
                Assert.Equal(#6/2/2021#, picker.Value)
                ' A leap day is used, and it must be stored exactly. It is checked after Run
                ' through a fresh query on Bernd.
                picker.Value = #2/29/2024#
                KX.Button2.PerformClick()
            End Sub)
        Dim check As New Recordset
        check.Open("SELECT * FROM [Kunden] WHERE [Name] = 'Bernd'", Access_Manager.AccessManager.cn)
        Assert.Equal(#2/29/2024#, check.Fields("Seit").Value)
    End Sub

    <Fact>
    Public Sub CalendarFromTheMenuOpensOnTodayWhenNoDateWasPicked()
        RunMainWindow(Sub(f)
                ' With no date picked, the picker must fall back to today.
                datex = Nothing
                f.MenuItem8.PerformClick()
                Pump()
                Dim calendar = Application.OpenForms.OfType(Of Kalender)().Single(Function(k) k.Visible)
                Assert.Equal(Today, calendar.Panel1.Controls.OfType(Of DateTimePicker)().Single().Value.Date)
                calendar.Button1.PerformClick()
                Assert.False(calendar.Visible)
                Assert.True(f.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub SetupPackageBesideTheExeIsHandedToTheShellAndNoWindowOpens()
        ' A package file beside AccessManager.exe makes the program hand it to the shell instead
        ' of opening a window.
        Dim cab = Path.Combine(ExeDir, "sqlce.ppc3.arm.CAB")
        File.WriteAllText(cab, "cab")
        Try
            Dim si As New ProcessStartInfo("mono", """" & Path.Combine(ExeDir, "AccessManager.exe") & """")
            si.UseShellExecute = False
            si.RedirectStandardError = True
            Dim p = Process.Start(si)
            ' Standard error is read to the end before waiting, so a full pipe cannot block the
            ' child. The test then expects the "ShellB: " line naming the package and exit code 0.
            Dim err = p.StandardError.ReadToEnd()
            Assert.True(p.WaitForExit(20000))
            Assert.Equal(0, p.ExitCode)
            Assert.Contains("ShellB: ", err)
            Assert.Contains("sqlce.ppc3.arm.CAB", err)
        Finally
            ' The package is deleted even when an assertion fails.
            File.Delete(cab)
        End Try
    End Sub

End Class
