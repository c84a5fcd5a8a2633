''' <summary>
''' The main window's tools: queries, search and replace, links, structure, new database,
''' clipboard, help. Where the shareware state refuses a tool, the test goes behind the refusal.
''' </summary>
Public Class ToolsTests

    ''' <summary>
    ''' The folder of the program's assembly, where the program writes its ini files.
    ''' </summary>
    Private Shared ReadOnly ExeDir As String = Path.GetDirectoryName(GetType(Form1).Assembly.Location)

    ''' <summary>
    ''' List views hold ListViewItem objects and other lists plain values; both come back as text.
    ''' </summary>
    Private Shared Function Names(ByVal items As IEnumerable) As String()
        Return items.Cast(Of Object)().Select(Function(i) If(TypeOf i Is ListViewItem, CType(i, ListViewItem).Text, CStr(i))).ToArray()
    End Function

    <Fact>
    Public Sub QueriesAreSavedLoadedBuiltAndRun()
        RunMainWindow(Sub(f)
                SelectTable(f, "Kunden")
                f.Button13.PerformClick()
                Assert.True(f.Panel77.Visible)
                f.TextBox5.Text = "SELECT * FROM [Kunden] WHERE [Jahre] > 30"
                Ui.InputText = "Alt"
                ' Button25 saves the query under the name Ui.InputText supplies.
                f.Button25.PerformClick()
                f.TextBox5.Text = "SELECT * FROM [Kunden] WHERE [Aktiv] = 1"
                Ui.InputText = "Aktive"
                f.Button25.PerformClick()
                f.TextBox5.Text = "SELECT * FROM [Kunden] WHERE [Jahre] > 40"
                Ui.InputText = "Alt"
                f.Button25.PerformClick()
                f.TextBox5.Text = "SELECT * FROM [Kunden] WHERE [Aktiv] = 0"
                Ui.InputText = "Akt"
                f.Button25.PerformClick()
                ' Saving under "Alt" again replaces the first query's text in its place, so three
                ' names remain, each followed by its table in brackets; "Akt" stays apart from
                ' "Aktive".
                Assert.Equal({"Alt [Kunden]", "Aktive [Kunden]", "Akt [Kunden]"}, Names(f.ListBox1.Items))
                f.ListBox1.SelectedIndex = 0
                ' Selecting a saved query puts its text back into TextBox5.
                Assert.Equal("SELECT * FROM [Kunden] WHERE [Jahre] > 40", f.TextBox5.Text)
                f.Button24.PerformClick()
                Dim editor = Application.OpenForms.OfType(Of Form4)().Last()
                ' The editor fills its text box later, so events are pumped up to 100 times until
                ' it matches.
                For i = 1 To 100
                    If editor.TextBox1.Text = f.TextBox5.Text Then Exit For
                    Pump()
                Next
                editor.Button2.PerformClick()
                editor.Button6.PerformClick()
                ' Button2 and Button6 in the editor append "*" and return the text to TextBox5.
                Assert.Equal("SELECT * FROM [Kunden] WHERE [Jahre] > 40*", f.TextBox5.Text)
                Shown.Clear()
                f.Button26.PerformClick()
                ' Running the query is refused while the shareware state is on.
                Assert.Equal({"Shareware..."}, Shown.ToArray())
                f.ListBox1.SelectedIndex = 1
                abfrage = f.TextBox5.Text
                ' The query runs through abfrage and openTable directly: two records have Aktiv =
                ' 1.
                f.openTable(tabelle, "")
                Assert.Equal(2, rs.Count)
                Assert.True(f.Panel22.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub SearchAndReplaceChangesTheFirstMatchOfEachField()
        RunMainWindow(Sub(f)
                SelectTable(f, "Kunden")
                f.Button12.PerformClick()
                f.MenuItem4.PerformClick()
                Assert.True(f.Panel88.Visible)
                f.TextBox6.Text = "A"
                f.TextBox7.Text = "[x]"
                f.CheckBox1.Checked = False
                f.Button27.PerformClick()
                ' The first replace is refused under the shareware state; Share is turned off for
                ' the rest and back on in Finally for later tests.
                Assert.Equal({"Shareware..."}, Shown.ToArray())
                Share = False
                Try
                    f.Button27.PerformClick()
                    ' Unchecked, the search ignores case and changes only the first match per
                    ' field: "Anna" loses its leading "A", "Carla" its first "a", "Bernd" has
                    ' none.
                    Assert.Equal({"[x]nna", "Bernd", "C[x]rla"}, Rows("SELECT Name FROM [Kunden]"))
                    ' The progress bar stands at 100 once all records are done.
                    Assert.Equal(100, f.ProgressBar1.Value)
                    f.CheckBox1.Checked = True
                    f.TextBox6.Text = "[X]"
                    f.TextBox7.Text = "a"
                    ' Checked, "[X]" still finds "[x]", but each change waits for an answer: No
                    ' leaves every name, Yes writes them.
                    Ui.Answer = DialogResult.No
                    f.Button27.PerformClick()
                    Assert.Equal({"[x]nna", "Bernd", "C[x]rla"}, Rows("SELECT Name FROM [Kunden]"))
                    Ui.Answer = DialogResult.Yes
                    f.Button27.PerformClick()
                    Assert.Equal({"anna", "Bernd", "Carla"}, Rows("SELECT Name FROM [Kunden]"))
                    ' A NULL text field must be passed over while the other field of the record is
                    ' still changed.
                    Rows("create table [Notizen] (Titel varchar(20), Text varchar(20))")
                    Rows("INSERT INTO [Notizen] VALUES ('Anna', NULL)")
                    oeffnen()
                    SelectTable(f, "Notizen")
                    f.Button12.PerformClick()
                    f.MenuItem4.PerformClick()
                    f.TextBox6.Text = "A"
                    f.TextBox7.Text = "[x]"
                    f.CheckBox1.Checked = False
                    f.Button27.PerformClick()
                    Assert.Equal({"[x]nna|"}, Rows("SELECT * FROM [Notizen]"))
                Finally
                    Share = True
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub LinkOpensMatchingRecordsAndPickListFillsTheEditBox()
        RunMainWindow(Sub(f)
                ' Berlin and Bonn are added, the column gets a name with a space, and Dora gets no
                ' age, giving an empty cell to link from.
                Rows("INSERT INTO [Orte] VALUES ('Berlin')")
                Rows("INSERT INTO [Orte] VALUES ('Bonn')")
                Rows("ALTER TABLE [Orte] RENAME [Ort] TO [Ort Name]")
                Rows("INSERT INTO [Kunden] (Name) VALUES ('Dora')")
                SelectTable(f, "Kunden")
                f.Button12.PerformClick()
                ClickCell(f, 3, 1)
                f.DataGrid1.ContextMenu.MenuItems(0).PerformClick()
                ' For the empty age the link shows the field name and an empty value.
                Assert.Equal({"Jahre", ""}, {f.TextBox9.Text, f.TextBox10.Text})
                ClickCell(f, 1, 1)
                f.DataGrid1.ContextMenu.MenuItems(0).PerformClick()
                Assert.True(f.Panel99.Visible)
                ' For the age 45 the link view opens with field and value filled.
                Assert.Equal({"Jahre", "45"}, {f.TextBox9.Text, f.TextBox10.Text})
                f.ComboBox2.SelectedItem = "Kunden"
                f.ComboBox3.SelectedItem = "Jahre"
                f.Button30.PerformClick()
                ' Linking to Kunden.Jahre opens the records aged 45: only Bernd.
                Assert.Equal(1, rs.Count)
                Assert.Equal("Bernd", rs.Fields("Name").Value)
                f.DataGrid1.ContextMenu.MenuItems(1).PerformClick()
                Assert.True(f.Panel26.Visible)
                f.ComboBox7.SelectedItem = "Orte"
                f.ComboBox6.SelectedItem = "Ort Name"
                ' The pick list lists Orte's values even though the column name holds a space.
                Assert.Equal({"Berlin", "Bonn"}, Names(f.ComboBox8.Items))
                f.ComboBox8.SelectedIndex = 1
                f.Button34.PerformClick()
                ' Button34 puts the picked value into the edit box and closes the list.
                Assert.Equal("Bonn", f.TextBox2.Text)
                Assert.False(f.Panel26.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub FieldsAndTablesAreAddedRenamedAndDeleted()
        RunMainWindow(Sub(f)
                SelectTable(f, "Kunden")
                f.Button12.PerformClick()
                f.MenuItem33.PerformClick()
                Share = False
                Try
                    f.TextBox12.Text = "1Feld"
                    ' A field name that starts with a digit is refused with one message.
                    f.Button33.PerformClick()
                    Assert.Single(Shown)
                    f.TextBox12.Text = "Stadt"
                    f.ComboBox4.SelectedItem = "varchar(50)"
                    f.Button33.PerformClick()
                    f.MenuItem33.PerformClick()
                    Shown.Clear()
                    f.Button33.PerformClick()
                    ' After MenuItem33 reopens the panel, pressing Button33 again shows only the
                    ' button's text as message and the panel stays open.
                    Assert.Equal({f.Button33.Text}, Shown.ToArray())
                    Assert.True(f.Panel33.Visible)
                    f.Button32.PerformClick()
                Finally
                    Share = True
                End Try
                ' The new field comes last and empty; the date is turned from local form into a
                ' fixed one so the check holds in any culture.
                Assert.Equal("Anna|31|True|05/01/2020 00:00:00|", Rows("SELECT * FROM [Kunden]")(0).Replace(CDate("2020-05-01").ToString(), "05/01/2020 00:00:00"))
                SelectTable(f, "Kunden")
                f.Button12.PerformClick()
                ClickCell(f, 0, 3)
                Ui.InputText = "Datum"
                ' Column 3, Seit, is renamed Datum; column 1, Jahre, is then deleted after a Yes
                ' answer.
                f.MenuItem30.PerformClick()
                SelectTable(f, "Kunden")
                f.Button12.PerformClick()
                ClickCell(f, 0, 1)
                Ui.Answer = DialogResult.Yes
                f.MenuItem32.PerformClick()
                ' The remaining fields keep their order, the renamed one in Seit's place and Stadt
                ' last.
                Assert.Equal({"Name", "Aktiv", "Datum", "Stadt"}, New Recordset().Let(Sub(r) r.Open("SELECT * FROM [Kunden]", Access_Manager.AccessManager.cn)).Fields.Cast(Of Field)().Select(Function(x) x.Name).ToArray())
                SelectTable(f, "Orte")
                Ui.InputText = "Städte"
                f.MenuItem29.PerformClick()
                Assert.Equal({"Kunden", "Städte"}, Names(f.ListView2.Items).OrderBy(Function(t) t).ToArray())
                SelectTable(f, "Städte")
                Ui.Answer = DialogResult.No
                f.MenuItem21.PerformClick()
                ' Deleting the table is skipped on a No answer and done on Yes.
                Assert.Equal(2, f.ListView2.Items.Count)
                Ui.Answer = DialogResult.Yes
                f.MenuItem21.PerformClick()
                Assert.Equal({"Kunden"}, Names(f.ListView2.Items))
            End Sub)
    End Sub

    <Fact>
    Public Sub TableOpenedAgainAfterAFieldRenameShowsTheNewFieldAndNoEarlierEditBox()
        RunMainWindow(Sub(f)
                SelectTable(f, "Kunden")
                f.Button12.PerformClick()
                ClickCell(f, 1, 1)
                Ui.InputText = "Lebensjahre"
                f.MenuItem30.PerformClick()
                SelectTable(f, "Kunden")
                f.Button12.PerformClick()
                ' After the rename and reopening, no edit box from the earlier column may still be
                ' visible.
                Assert.DoesNotContain(f.DataGrid1.Controls.OfType(Of TextBox)(), Function(b) b.Visible)
                ClickCell(f, 1, 1)
                Dim box = CType(f.DataGrid1.TableStyles(0).GridColumnStyles("Lebensjahre"), DataGridTextBoxColumn).TextBox
                Assert.True(box.Visible)
                ' Clicking the age cell shows the renamed column's edit box holding 45.
                Assert.Equal("45", box.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub NewDatabaseGetsItsFileNameFromTheSaveDialogAndItsTableOpens()
        Dim folder = NewFolder()
        Dim file = MakeDatabase(folder)
        ' dir.ini names the folder the save dialog starts in.
        System.IO.File.WriteAllText(Path.Combine(ExeDir, "dir.ini"), Device(folder))
        Run(Sub()
                Dim f = OpenMainWindow(file)
                f.MenuItem7.PerformClick()
                Dim f5 = Application.OpenForms.OfType(Of Form5)().Single()
                f5.CheckBox1.Checked = True
                f5.Button1.PerformClick()
                TL.TextBox2.Text = "erste.CDB"
                TL.Button1.PerformClick()
                ' A name with its own extension keeps it as typed; one without gets ".cdb".
                Assert.Equal(Device(folder) & "\erste.CDB", f5.TextBox1.Text)
                f5.Button1.PerformClick()
                TL.TextBox2.Text = "zweite"
                TL.Button1.PerformClick()
                Assert.Equal(Device(folder) & "\zweite.cdb", f5.TextBox1.Text)
                f5.TextBox2.Text = "Liste"
                f5.TextBox3.Text = "Order"
                ' The first table Liste with field Order is set, then the menu item creates the
                ' file, which the main window opens and lists.
                f5.Button2.PerformClick()
                f5.MenuItem2.PerformClick()
                Assert.Equal({"Liste"}, Names(f.ListView2.Items))
                Assert.True(System.IO.File.Exists(Path.Combine(folder, "zweite.cdb")))
            End Sub)
    End Sub

    <Fact>
    Public Sub ClipboardCopiesAndPastesThroughTheHelpers()
        RunMainWindow(Sub(f)
                SelectTable(f, "Kunden")
                f.Button12.PerformClick()
                ClickCell(f, 1, 0)
                ' FocusX 2 makes the menu items act on TextBox2.
                FocusX = 2
                f.TextBox2.SelectAll()
                f.MenuItem17.PerformClick()
                ' Copy writes the selected text into clipboard.ini in the program folder.
                Assert.Equal("Bernd", System.IO.File.ReadAllText(Path.Combine(ExeDir, "clipboard.ini")))
                f.MenuItem16.PerformClick()
                Assert.Equal("", f.TextBox2.Text)
                ' xclip puts text into the system clipboard so that paste has something to read.
                Dim xclip = Process.Start(New ProcessStartInfo("xclip", "-selection clipboard -i") With {.UseShellExecute = False, .RedirectStandardInput = True})
                xclip.StandardInput.Write("aus xclip")
                xclip.StandardInput.Close()
                xclip.WaitForExit()
                f.MenuItem18.PerformClick()
                ' Paste brings the clipboard text into the box; delete then clears the selection.
                Assert.Equal("aus xclip", f.TextBox2.Text)
                f.TextBox2.SelectAll()
                f.MenuItem19.PerformClick()
                Assert.Equal("", f.TextBox2.Text)
                FocusX = 1
                f.Width = 600
                f.DataGrid1.CurrentRowIndex = 2
                ' With FocusX 1 the grid's current record is copied, its fields joined by tabs.
                f.MenuItem17.PerformClick()
                Assert.Equal("Carla" & vbTab & "27" & vbTab & "True" & vbTab & CDate("2022-07-03").ToString(), System.IO.File.ReadAllText(Path.Combine(ExeDir, "clipboard.ini")))
            End Sub)
    End Sub

    <Fact>
    Public Sub HelpInfoAndLinksAnswerAndQuitSavesTheSettings()
        Dim file = MakeDatabase(NewFolder())
        Dim bin = NewFolder()
        Dim opened = Path.Combine(bin, "opened")
        ' A script in place of a browser appends its first argument to a file, so each opened link
        ' is recorded; BROWSER points at it until Finally.
        System.IO.File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> '" & opened & "'" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(bin, "xdg-open")).WaitForExit()
        Environment.SetEnvironmentVariable("BROWSER", Path.Combine(bin, "xdg-open"))
        Try
            Run(Sub()
                    Dim f = OpenMainWindow(file)
                    ' Sprache 1 selects English texts, so the help names Access Manager-en.txt.
                    Sprache = 1
                    For Each item In {f.MenuItem25, f.MenuItem26, f.MenuItem27, f.MenuItem28}
                        item.PerformClick()
                    Next
                    For Each b In {f.Button18, f.Button31}
                        b.PerformClick()
                    Next
                    f.MenuItem23.PerformClick()
                    ' Backslashes become slashes so the path compares with ExeDir on this system.
                    Assert.Contains(Path.Combine(ExeDir, "Access Manager-en.txt"), CStr(mbText).Replace("\", "/"))
                    Assert.Contains("Open a database", CStr(mbText))
                    ' MenuItem3 quits, which saves the settings checked below.
                    f.MenuItem3.PerformClick()
                End Sub)
        Finally
            Environment.SetEnvironmentVariable("BROWSER", Nothing)
        End Try
        Assert.Contains("Info...", Shown)
        ' The links are opened by processes of their own, which may not have written yet.
        For i = 1 To 100
            If System.IO.File.Exists(opened) AndAlso System.IO.File.ReadAllLines(opened).Length = 2 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' Sorted by length, the lines no longer depend on which process wrote first.
        Assert.Equal({WebAddress, MailAddress}, System.IO.File.ReadAllLines(opened).OrderBy(Function(x) x.Length).ToArray())
        Assert.Equal(Device(file), System.IO.File.ReadAllLines(Path.Combine(ExeDir, "Access Manager.ini"))(0))
    End Sub

End Class

Module Extensions
    <Runtime.CompilerServices.Extension>
    Public Function [Let](ByVal r As Recordset, ByVal action As Action(Of Recordset)) As Recordset
        action(r)
        Return r
    End Function
End Module
