''' <summary>
''' The main window's views and files, through Form1 as the program builds it.
''' </summary>
Public Class MainWindowTests

    <Fact>
    Public Sub OpenListsTheTablesAndAFileThatIsNoDatabaseIsReported()
        ' The made database holds the tables Kunden and Orte; the second file has the .cdb
        ' extension but holds only text, so opening it must fail.
        Dim file = MakeDatabase(NewFolder())
        Dim bad = Path.Combine(NewFolder(), "text.cdb")
        System.IO.File.WriteAllText(bad, "no database, only a few words of text")
        Run(Sub()
                Dim f = OpenMainWindow(file)
                Assert.Equal({"Kunden", "Orte"}, f.ListView2.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).OrderBy(Function(t) t).ToArray())
                Assert.True(f.Button12.Enabled And f.Button14.Enabled And f.Button15.Enabled)
                Assert.Empty(Shown)
                f.Button11.PerformClick()
                f.Button3.PerformClick()
                Assert.Equal(0, f.Panel00.Left)
                f.Button11.PerformClick()
                ' The text file is added as the second entry, so selecting index 1 makes Button4
                ' open it instead of the first file.
                f.ListView1.Items.Add(Device(bad))
                f.ListView1.Items(1).Selected = True
                f.Button4.PerformClick()
                ' A failed open is expected to give exactly one message and to empty the table
                ' list, not keep the old tables.
                Assert.Single(Shown)
                Assert.Empty(f.ListView2.Items)
            End Sub)
    End Sub

    <Fact>
    Public Sub TableViewFiltersEditsAddsAndDeletesRecords()
        RunMainWindow(Sub(f)
                SelectTable(f, "Kunden")
                f.Button12.PerformClick()
                Assert.True(f.Panel22.Visible)
                ' Only the second word is compared, with the German word replaced, so both
                ' languages pass: "3 Datensätze" splits to "Datensätze", becomes "Records", and "3
                ' Records" matches.
                Assert.EndsWith("3 Records", "3 " & f.Label6.Text.Split(" "c)(1).Replace("Datensätze", "Records"))
                Assert.StartsWith("3 ", f.Label6.Text)
                ' OnMouseDown is protected, so it is reached through reflection; the press lies 5
                ' pixels below the grid's top edge, before any cell is clicked.
                GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.DataGrid1, {New MouseEventArgs(MouseButtons.Left, 1, 100, 5, 0)})
                ' Grid row 2 is the third record: TextBox2 shows its name and AbsolutePosition,
                ' which counts from 1, is 3.
                ClickCell(f, 2, 0)
                Assert.Equal("Carla", f.TextBox2.Text)
                Assert.Equal(3, rs.AbsolutePosition)
                f.TextBox2.Text = "Clara"
                f.Button1.PerformClick()
                ' The record is found again by its unchanged age 27, which shows Button1 wrote the
                ' new name into that same record.
                Assert.Equal("Clara|27", Rows("SELECT Name, Jahre FROM [Kunden] WHERE [Jahre] = 27").Single())
                ClickCell(f, 2, 1)
                f.TextBox2.Text = "12345"
                f.Button1.PerformClick()
                Assert.Equal("Clara|12345", Rows("SELECT Name, Jahre FROM [Kunden] WHERE [Name] = 'Clara'").Single())
                ClickCell(f, 2, 1)
                f.TextBox2.Text = "zwölf"
                f.Button1.PerformClick()
                ' A word is refused for the int field: the message is Label2's text, the box keeps
                ' what was typed and the stored 12345 stays.
                Assert.Equal({f.Label2.Text, "zwölf", "Clara|12345"}, {Shown.Last(), f.TextBox2.Text, Rows("SELECT Name, Jahre FROM [Kunden] WHERE [Name] = 'Clara'").Single()})
                f.Button28.PerformClick()
                ' Rows joins each record's fields with "|"; dropping "False" accepts the new
                ' record's Boolean as False or empty, so it reads "varchar|||".
                Assert.Contains("varchar|||", Rows("SELECT * FROM [Kunden]").Select(Function(r) r.Replace("False", "")))
                ClickCell(f, 0, 0)
                Ui.Answer = DialogResult.Yes
                f.MenuItem12.PerformClick()
                ' Button28 had raised the count to 4; deleting the clicked first record after a
                ' Yes answer leaves 3.
                Assert.Equal(3, Rows("SELECT * FROM [Kunden]").Length)
                Assert.DoesNotContain("Anna", String.Join(" ", Rows("SELECT Name FROM [Kunden]")))
            End Sub)
    End Sub

    <Fact>
    Public Sub FilterFindsWordsAndNumbersInAllFieldsOrOneAndSortsByTheClickedColumn()
        RunMainWindow(Sub(f)
                SelectTable(f, "Kunden")
                ' Each call applies the filter text with Button12 and returns how many records the
                ' new recordset holds.
                Dim count = Function(filter As String)
                                f.TextBox4.Text = filter
                                f.Button12.PerformClick()
                                Return rs.Count
                            End Function
                ' Over all fields "r" occurs in two of the three names, "=45" finds the one record
                ' aged 45, and "*" keeps all three.
                Assert.True(count("r") = 2, "filter r")
                Assert.True(count("=45") = 1, "filter =45")
                Assert.True(count("*") = 3, "filter *")
                f.Button23.PerformClick()
                SelectTable(f, "Kunden")
                ' With CheckBox3 checked only the field in ComboBox5 is searched: ages 31 and 45
                ' are above 30, and "rn" occurs in one name.
                f.CheckBox3.CheckState = CheckState.Checked
                f.ComboBox5.SelectedItem = "Jahre"
                Assert.True(count(">30") = 2, "filter >30")
                f.ComboBox5.SelectedItem = "Name"
                Assert.True(count("rn") = 1, "filter rn")
                f.CheckBox3.CheckState = CheckState.Unchecked
                count("*")
                ' Column 1 is the age, so Button22 sorts the records as 27, 31, 45.
                f.DataGrid1.CurrentCell = New DataGridCell(0, 1)
                f.Button22.PerformClick()
                Assert.Equal({"Carla", "Anna", "Bernd"}, rs.Cast(Of FieldCollection)().Select(Function(r) r("Name").ToString()).ToArray())
                ' "<=31" has four characters, as many as the int field's size, and still selects
                ' the ages 27 and 31.
                Assert.True(count("<=31") = 2, "filter <=31, as long as the int field's size")
                f.TextBox4.Text = "<=31"
                f.Button14.PerformClick()
                Assert.Equal(2, rs.Count)
                ' 21 characters exceed every field (the largest is varchar 20): nothing matches,
                ' yet the form grid keeps its four field rows and the table its four column
                ' styles.
                f.TextBox4.Text = New String("x"c, 21)
                f.Button14.PerformClick()
                Assert.Equal({0, 4}, {rs.Count, f.C1FlexGrid1.Rows.Count})
                Assert.True(count(New String("x"c, 21)) = 0 And f.DataGrid1.TableStyles(0).GridColumnStyles.Count = 4, "filter longer than every field")
            End Sub)
    End Sub

    <Fact>
    Public Sub FormViewPagesThroughTheRecordsAndSavesAField()
        RunMainWindow(Sub(f)
                SelectTable(f, "Kunden")
                f.Button12.PerformClick()
                ClickCell(f, 1, 0)
                ' The third context menu item opens the form view at the clicked record, grid row
                ' 1.
                f.DataGrid1.ContextMenu.MenuItems(2).PerformClick()
                Assert.True(f.Panel44.Visible)
                Assert.Equal("Bernd", f.C1FlexGrid1(0, 1))
                f.Button23.PerformClick()
                f.Button14.PerformClick()
                Assert.True(f.Panel44.Visible)
                Assert.Equal({"Name", "Jahre", "Aktiv", "Seit"}, Enumerable.Range(0, 4).Select(Function(i) CStr(f.C1FlexGrid1(i, 0))).ToArray())
                Assert.Equal("Anna", f.C1FlexGrid1(0, 1))
                ' Button8 steps forward; Button10 then Button8 ends at 3 of 3, so paging stops at
                ' the end; Button7 steps back to 2 and Button9 returns to 1.
                f.Button8.PerformClick()
                Assert.Equal("Bernd", f.C1FlexGrid1(0, 1))
                f.Button10.PerformClick()
                f.Button8.PerformClick()
                Assert.Equal(3, rs.AbsolutePosition)
                f.Button7.PerformClick()
                Assert.Equal("Bernd", f.C1FlexGrid1(0, 1))
                f.Button9.PerformClick()
                Assert.Equal(1, rs.AbsolutePosition)
                Dim grid = CType(f.C1FlexGrid1.Controls(0), DataGridView)
                ' The name cell of the date row is pressed in column 0; the grid moves the current
                ' cell to column 1, and the click then opens the calendar with the stored date.
                Dim seitName = grid.GetCellDisplayRectangle(0, 3, False)
                For Each handler In {"OnMouseDown", "OnMouseUp"}
                    GetType(Control).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {New MouseEventArgs(MouseButtons.Left, 1, seitName.X + 5, seitName.Y + 5, 0)})
                Next
                GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {EventArgs.Empty})
                Dim calendar = Application.OpenForms.OfType(Of Kalender)().Single(Function(k) k.Visible)
                Assert.Equal({CStr(f.C1FlexGrid1(3, 1)), "2020-05-01"}, {f.TextBox3.Text, calendar.Panel1.Controls.OfType(Of DateTimePicker)().Single().Value.ToString("yyyy-MM-dd")})
                ' Button1 only hides the calendar, so nothing is written.
                calendar.Button1.PerformClick()
                grid.CurrentCell = grid.Rows(1).Cells(1)
                GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.C1FlexGrid1, {EventArgs.Empty})
                Assert.Equal("31", f.TextBox3.Text)
                f.TextBox3.Text = "12345"
                f.Button6.PerformClick()
                Assert.Equal("Anna|12345", Rows("SELECT Name, Jahre FROM [Kunden] WHERE [Name] = 'Anna'").Single())
                f.TextBox3.Text = "zwölf"
                f.Button6.PerformClick()
                Assert.Equal({f.Label2.Text, "Anna|12345"}, {Shown.Last(), Rows("SELECT Name, Jahre FROM [Kunden] WHERE [Name] = 'Anna'").Single()})
                grid.CurrentCell = grid.Rows(0).Cells(1)
                f.Button17.PerformClick()
                ' With the name row current, Button17 lists one entry per record; picking index 2
                ' moves the form to the third record.
                Assert.Equal(3, f.ComboBox1.Items.Count)
                f.ComboBox1.SelectedIndex = 2
                Assert.Equal("Carla", f.C1FlexGrid1(0, 1))
            End Sub)
    End Sub

    <Fact>
    Public Sub FormViewDeletesTheRecordItShows()
        RunMainWindow(Sub(f)
                SelectTable(f, "Kunden")
                f.Button12.PerformClick()
                ClickCell(f, 0, 0)
                f.Button23.PerformClick()
                f.Button14.PerformClick()
                ' Two steps forward from the first record reach the third, which is then deleted.
                f.Button8.PerformClick()
                f.Button8.PerformClick()
                Ui.Answer = DialogResult.Yes
                f.MenuItem12.PerformClick()
                Assert.Equal({"Anna", "Bernd"}, Rows("SELECT Name FROM [Kunden]"))
                ' The form then shows a remaining record, and Label7, with "DS" read as "RD" for
                ' both languages, gives position 2 of 2.
                Assert.Equal({"Bernd", "RD 2|2"}, {f.C1FlexGrid1(0, 1), f.Label7.Text.Replace("DS", "RD")})
            End Sub)
    End Sub

    <Fact>
    Public Sub VgaSavesTheSettingsAndStartsTheResolutionSwitcher()
        Dim file = MakeDatabase(NewFolder())
        Run(Sub() OpenMainWindow(file).Button20.PerformClick())
        ' Button20 writes the open file's path as the first line of the settings file beside the
        ' program.
        Assert.Equal(file, System.IO.File.ReadAllLines(Path.Combine(Path.GetDirectoryName(GetType(Form1).Assembly.Location), "Access Manager.ini"))(0))
    End Sub

    <Fact>
    Public Sub PropertiesShowTypeAndSizesOfEachField()
        RunMainWindow(Sub(f)
                SelectTable(f, "Kunden")
                f.Button15.PerformClick()
                Assert.Equal({"Name varchar 20 4", "Jahre int 4 4", "Aktiv bit 2 2", "Seit datetime 8 8"},
                             f.ListView4.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join(" ", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))).ToArray())
            End Sub)
    End Sub

    <Fact>
    Public Sub SettingsAreSavedOnCloseAndTheLastFileReopens()
        Dim file = MakeDatabase(NewFolder())
        Run(Sub()
                Dim f = OpenMainWindow(file)
                ' With lastfile set, closing saves the open file, so a new Form1 reopens it on
                ' Show and lists both tables.
                lastfile = True
                f.Close()
                Access_Manager.AccessManager.cn.Close()
                Dim again As New Form1
                again.Show()
                Pump()
                Assert.Equal(file, dropfile)
                Assert.Equal(2, again.ListView2.Items.Count)
                Assert.True(again.Button12.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub AnnimationShowsThePanelOfTheViewAndLastviewReturnsToIt()
        RunMainWindow(Sub(f)
                ' Indexed by view ID: ID 2 has no panel and ID 8 uses Panel33; each ID must leave
                ' only its own panel visible, at Left 0.
                Dim panels = {f.Panel11, f.Panel22, Nothing, f.Panel44, f.Panel66, f.Panel77, f.Panel88, f.Panel99, f.Panel33}
                For Each id In {0, 1, 3, 4, 5, 6, 7, 8}
                    Access_Manager.AccessManager.ID = id
                    f.Annimation()
                    Assert.Equal({id}, Enumerable.Range(0, 9).Where(Function(i) panels(i) IsNot Nothing AndAlso panels(i).Visible).ToArray())
                    Assert.Equal(0, panels(id).Left)
                Next
                SelectTable(f, "Orte")
                ' With IDX 1, lastview is expected to return to the table view, Panel22, with Orte
                ' still chosen.
                IDY = 6 : IDX = 1
                f.unvisible()
                f.lastview()
                Assert.True(f.Panel22.Visible)
                Assert.Equal("Orte", tabelle)
            End Sub)
    End Sub

End Class
