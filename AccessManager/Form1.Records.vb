' Event handlers for a database browser form: they edit fields of the current record in the shared
' recordset rs, move between records through showFields, and open a table, form or properties view
' for the table picked in ListView2. They also keep a file list in ListView1 and build context
' menus whose text follows Sprache. State is shared through form fields: row and col are set from
' the grid before the edit buttons write a value, filterx carries the filter text, and ID is set
' before Annimation and tested by dsneu and bmenuItem3. The record handlers expect rs to be open.
' When Share is False, editing and paging past record 3 are refused through msgShare.
Imports InTheHand.Data.Adoce
Imports System.Runtime.InteropServices.Marshal
Imports System.runtime.InteropServices
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub PictureBox12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox12.Click
        unvisible()

    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Without Share the edit is refused, but TextBox2 is still cleared at the end.
        If Share = True Then
            ' Moves rs to the remembered row so the write lands on the record chosen in the grid;
            ' a col of -1 means no field is picked, and nothing is written.
            rs.AbsolutePosition = row
            If Not col = -1 Then
                ' A value the field cannot take is reported, and the text stays for a correction.
                On Error Resume Next
                ' leng is read for every field, but only the Case Else branch uses it.
                Dim leng = rs.Fields.Item(col).DefinedSize
                Select Case rs.Fields.Item(col).Type

                    Case DbType.Boolean, DbType.DateTime, DbType.Double, DbType.Int16, DbType.Int32, DbType.Int64
                        rs.Fields.Item(col).Value = TextBox2.Text
                    Case Else
                        ' Text is cut to the field's DefinedSize, so a 10-character field given
                        ' "Hello World!" stores "Hello Worl". Boolean, date and number fields,
                        ' whose DefinedSize is their byte size, get the text as it is.
                        rs.Fields.Item(col).Value = Mid(TextBox2.Text, 1, leng)
                End Select
                rs.Update()
                ' Leaving here also skips hiding the input panel.
                If Err.Number <> 0 Then MsgBox(Err.Description, vbExclamation, Label2.Text) : Exit Sub
            End If
            ' When tast is set, the input panel is switched off once the edit is done.
            If tast = True Then InputPanel1.Enabled = False
        Else : msgShare()
        End If
        TextBox2.Text = ""
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        GrayButton()
        Button11.BackColor = Color.LightGreen
        ' ID is set before Annimation runs; other handlers use 1, 3 and 7, and dsneu and
        ' bmenuItem3 test it.
        ID = 0
        Annimation()

    End Sub
    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        GrayButton()
        Button12.BackColor = Color.LightGreen
        TextBox2.Text = ""
        ' Needs a table selected in ListView2; the first selected item's text is the table name.
        Dim x = ListView2.SelectedIndices(0)
        ' The filter is kept in filterx so MenuItem7 can offer it as the default later.
        filterx = TextBox4.Text

        openTable(ListView2.Items(x).Text, filterx)
        If Share = True Then Timer2.Enabled = True

    End Sub

    ''' <summary>
    ''' Resets the five view buttons to white so the caller can mark only its own in light green.
    ''' </summary>
    Sub GrayButton()
        Button11.BackColor = Color.White
        Button12.BackColor = Color.White
        Button13.BackColor = Color.White
        Button14.BackColor = Color.White
        Button15.BackColor = Color.White

    End Sub

    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Form3 is fed through TX3 and TX2: the text box to fill and the name of the field under
        ' the grid's current column.
        Dim f3 = New Form3
        TX3 = TextBox2
        TX2 = rs.Fields(DataGrid1.CurrentCell.ColumnNumber).Name
        f3.Show()
    End Sub


    Private Sub ListView2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView2.SelectedIndexChanged
        ' The field list is rebuilt only while CheckBox3 is checked.
        If Not CheckBox3.Checked Then Exit Sub
        Dim x As Object = ListView2.SelectedIndices(0)
        Dim tab = ListView2.Items(x).Text
        ListView2.Refresh()
        ComboBox5.Items.Clear()
        ComboBox5.Items.Add("*")
        ' Any earlier rs4 still open (State not 0) is closed before a new one is opened, so only
        ' one is held.
        If Not rs4 Is Nothing AndAlso Not rs4.State = 0 Then rs4.Close()
        rs4 = New Recordset
        ' The brackets let table names with spaces work.
        rs4.Open("SELECT * FROM [" & tab & "]", cn, LockType.Optimistic)
        For Each f As Field In rs4.Fields
            x = f.Name.ToString
            ComboBox5.Items.Add(x)
        Next
        ' "*" is always the first entry and is selected, so the list starts on all fields.
        ComboBox5.SelectedIndex = 0
    End Sub

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        GrayButton()
        Button14.BackColor = Color.LightGreen
        TextBox2.Text = ""
        Dim x = ListView2.SelectedIndices(0)
        filterx = TextBox4.Text
        openForm(ListView2.Items(x).Text, filterx)
        If Share = True Then Timer2.Enabled = True

    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' Positions here start at 1, so from record 5 this shows 4, and at record 1 piep.wav plays
        ' and nothing moves.
        Dim x = rs.AbsolutePosition
        If Not x > 1 Then Dim snd = New Sound : snd.Play(Pfad & "piep.wav") : Exit Sub
        x -= 1
        showFields(x)
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Dim y = rs.Count
        Dim x = rs.AbsolutePosition
        ' From positions 1 and 2 paging goes on freely; from 3 on Share is needed, so at 3 without
        ' it msgShare shows and the record stays.
        If x >= 3 Then
            If Share = False Then msgShare() : Exit Sub
        End If
        ' y is rs.Count, so at the last record the beep plays instead of moving past the end.
        If Not x < y Then Dim snd = New Sound : snd.Play(Pfad & "piep.wav") : Exit Sub
        x += 1
        showFields(x)
    End Sub

    Private Sub Panel1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        If Not Share = True Then msgShare() : Exit Sub
        If col = -1 Then Exit Sub
        ' Each grid row stands for one field of the record, so the row number picks the field and
        ' column 1 holds its value.
        row = C1FlexGrid1.Row

        ' A fixed text field of size 5 given "abcdefg" stores "abcde".
        Dim leng = rs.Fields.Item(row).DefinedSize
        ' Only text fields are cut to their size; that of a number or a date is its byte size.
        If rs.Fields.Item(row).Type <> DbType.StringFixedLength Then leng = Len(TextBox3.Text)
        ' A value the field cannot take is reported, and the text stays for a correction.
        On Error Resume Next
        rs.Fields.Item(row).Value = Mid(TextBox3.Text, 1, leng)
        rs.Update()
        If Err.Number <> 0 Then MsgBox(Err.Description, vbExclamation, Label2.Text) : Exit Sub
        ' The grid cell is changed only after a successful Update, so it shows what was stored.
        C1FlexGrid1(row, 1) = TextBox3.Text
        If tast = True Then InputPanel1.Enabled = False
        TextBox3.Text = ""
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        ' Button9 jumps to the first record and Button10 to the last.
        showFields(1)
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        showFields(rs.Count)

    End Sub

    Private Sub Button19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button19.Click
        Dim x
        ' The prompt defaults to 1; the answer must be numeric and between 1 and rs.Count, so with
        ' 20 records "25" is ignored.
        If Sprache = 0 Then x = InputBox("Sprung zum Datensatz...", "Eingabe...", 1)
        If Sprache = 1 Then x = InputBox("Jump to a record...", "Input...", 1)
        If IsNumeric(x) = False Then Exit Sub
        If x = "" Then Exit Sub
        If x < 1 Or x > rs.Count Then Exit Sub
        showFields(x)
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Me.Close()
    End Sub

    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim x
        ' Goes on only when both Panel22 and Panel44 are visible.
        If Not Panel22.Visible = True Or Not Panel44.Visible = True Then Exit Sub
        If Sprache = 0 Then x = InputBox("Geben Sie ein Filterwort ein...", "Filtern...", filterx)
        If Sprache = 1 Then x = InputBox("Please enter a filter word...", "Filter...", filterx)
        If tast = True Then InputPanel1.Enabled = False
        ' An empty answer leaves filterx and the open view unchanged.
        If x = "" Then Exit Sub
        filterx = x
        If Panel22.Visible = True Then openTable(tabelle, x)
        If Panel44.Visible = True Then openForm(tabelle, x)
    End Sub

    Private Sub DataGrid1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGrid1.Click

    End Sub

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        GrayButton()
        Button15.BackColor = Color.LightGreen
        TextBox2.Text = ""
        Dim x = ListView2.SelectedIndices(0)
        ' The properties view gets only the table name, with no filter.
        openProp(ListView2.Items(x).Text)
        If Share = True Then Timer2.Enabled = True
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim F3 = New Form3
        TX3 = TextBox3
        ' col is taken from the grid row, because in this grid a row stands for a field.
        col = C1FlexGrid1.Row
        TX2 = rs.Fields(col).Name
        F3.Show()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Each tick flips the picture; after 6 ticks it is back to where it began, and it is then
        ' forced visible and the timer stops.
        PictureBox12.Visible = Not PictureBox12.Visible
        nn += 1
        If nn >= 6 Then nn = 0 : Timer1.Enabled = False : PictureBox12.Visible = True
    End Sub

    Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
        ' The input panel is switched off before the calendar form opens.
        InputPanel1.Enabled = False
        Dim f2 = New Kalender
        f2.Show()

    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        ' Picking a file entry checks RadioButton3.
        RadioButton3.Checked = True
    End Sub

    Private Sub ListView1_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Builds the file list's menu with Open, Remove and Delete List, in German when Sprache is 0
    ''' and in English otherwise.
    ''' </summary>
    Sub AddContextmenu()
        Dim cm As ContextMenu = New ContextMenu
        ListView1.ContextMenu = cm
        Dim mI1 As MenuItem = New MenuItem()
        Dim mI2 As MenuItem = New MenuItem()
        Dim mI3 As MenuItem = New MenuItem()
        If Sprache = 0 Then mI1.Text = "Öffnen" : mI2.Text = "Entfernen" : mI3.Text = "Liste löschen" Else mI1.Text = "Open" : mI2.Text = "Remove" : mI3.Text = "Delete List"
        cm.MenuItems.Add(mI1)
        cm.MenuItems.Add(mI2)
        cm.MenuItems.Add(mI3)
        AddHandler mI1.Click, AddressOf Me.cmenuItem2_Click
        AddHandler mI2.Click, AddressOf Me.cmenuItem3_Click
        AddHandler mI3.Click, AddressOf Me.cmenuItem4_Click
    End Sub
    Sub AddContextmenu2()
        Dim cmtable As ContextMenu = New ContextMenu
        DataGrid1.ContextMenu = cmtable
        C1FlexGrid1.ContextMenu = cmtable
        Dim mII1 As MenuItem = New MenuItem()
        Dim mII2 As MenuItem = New MenuItem()
        Dim mII3 As MenuItem = New MenuItem()
        If Sprache = 0 Then mII1.Text = "Mit 2. Tabelle verknüpfen" : mII2.Text = "2. Tabelle als Auswahlbox" : mII3.Text = "gehe zu Formular" Else mII1.Text = "Associate with second table" : mII2.Text = "Second table as combobox" : mII3.Text = "goto to form"
        ' mmx keeps the third item so it can be reached outside this method.
        mmx = mII3

        cmtable.MenuItems.Add(mII1)
        cmtable.MenuItems.Add(mII2)
        cmtable.MenuItems.Add(mII3)
        AddHandler mII1.Click, AddressOf Me.bmenuItem1_Click
        AddHandler mII2.Click, AddressOf Me.bmenuItem2_Click
        AddHandler mII3.Click, AddressOf Me.bmenuItem3_Click
    End Sub

    Private Sub bmenuItem1_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs)
        TextBox9.Text = ""
        TextBox10.Text = ""
        ' row picks the record and col the field; the field's name and value go to TextBox9 and
        ' TextBox10 before Annimation runs with ID 7.
        rs.AbsolutePosition = row
        TextBox9.Text = rs.Fields.Item(col).Name
        TextBox10.Text = rs.Fields.Item(col).Value & ""
        ID = 7
        Annimation()
    End Sub
    Private Sub bmenuItem2_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs)
        ' Panel26 is laid over Panel22 and stretched to the form's width and remaining height;
        ' Panel27 sits 8 px narrower and ends 4 px above its bottom, so a 240 px form gives a 232
        ' px Panel27.
        Panel26.Left = Panel22.Left
        Panel26.Top = Panel22.Top
        Panel26.Width = Me.Width
        Panel27.Width = Me.Width - 8
        Panel26.Height = Me.Height - Panel26.Top
        Panel27.Height = Panel26.Height - Panel27.Top - 4
        Panel26.Visible = True
        If tast = True Then InputPanel1.Enabled = False
    End Sub
    Private Sub bmenuItem3_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs)
        ' Acts only when ID is 1: it reopens the form view for the chosen table and then shows the
        ' remembered row.
        If Not ID = 1 Then Exit Sub
        GrayButton()
        Button14.BackColor = Color.LightGreen
        TextBox2.Text = ""
        Dim x = ListView2.SelectedIndices(0)
        filterx = TextBox4.Text
        openForm(ListView2.Items(x).Text, filterx)
        If Share = True Then Timer2.Enabled = True
        showFields(row)
    End Sub

    '###Dateimanager################################################################
    Private Sub cmenuItem2_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs)
        ' The chosen entry's text becomes dropfile, and oeffnen opens it before the view buttons
        ' are enabled.
        Dim x = ListView1.SelectedIndices(0)
        dropfile = ListView1.Items(x).Text
        Panel11.Visible = False
        oeffnen()
        buttontrue()
    End Sub

    Private Sub cmenuItem3_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs)
        Dim x = ListView1.SelectedIndices(0)
        Dim n = vbCrLf
        Dim y
        If Sprache = 0 Then y = MsgBox("Möchten Sie den Eintrag:" & n & n & """" & ListView1.Items(x).Text & """" & n & n & "enfernen?", vbQuestion Or vbYesNo, "Entfernen...")
        If Sprache = 1 Then y = MsgBox("Would you like remove this entry:" & n & n & """" & ListView1.Items(x).Text & """", vbQuestion Or vbYesNo, "Remove...")
        ' Any answer but No removes the entry and saves the list.
        If Not y = vbNo Then ListView1.Items.RemoveAt(x) : saveList()

    End Sub

    Private Sub cmenuItem4_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs)
        ' As with a single entry, any answer but No clears the whole list and saves it, and the
        ' files themselves stay.
        Dim y
        If Sprache = 0 Then y = MsgBox("Möchten Sie die komplette Liste löschen? Die Dateien selbst werden nicht gelöscht.", vbQuestion Or vbYesNo, "Liste löschen...")
        If Sprache = 1 Then y = MsgBox("Would you like delete this complete list? The files will not delete.", vbQuestion Or vbYesNo, "Clear list...")
        If Not y = vbNo Then ListView1.Items.Clear() : saveList()
    End Sub

    ''' <summary>
    ''' Enables the table, form and properties buttons once a file is open; Button11 is left alone.
    ''' </summary>
    Sub buttontrue()
        Button12.Enabled = True
        Button13.Enabled = True
        Button14.Enabled = True
        Button15.Enabled = True

    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TextBox2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.GotFocus
        ' FocusX is set to 2 before focusY runs, and the input panel comes up when tast is set.
        If tast = True Then InputPanel1.Enabled = True
        FocusX = 2 : focusY()

    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        ' Clears the grid and fills it with fixed sample values; the array x has four slots, and
        ' only slots 1 and 2 are filled.
        ID = 3
        Annimation()
        C1FlexGrid1.Clear()
        C1FlexGrid1.AddItem("123")
        C1FlexGrid1.AddItem("456")
        Dim x(3)
        x(1) = "abc"
        x(2) = "cde"
        C1FlexGrid1.AddItem(x, 1, 0)
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' The list index starts at 0 and record positions at 1, so list entry 0 shows record 1;
        ' nothing happens unless Power is set.
        If Power = True Then showFields(ComboBox1.SelectedIndex + 1)

    End Sub

    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        mouse(vbHourglass)
        ComboBox1.Visible = False
        ' The old binding is dropped before the new members are set.
        ComboBox1.DataSource = Nothing
        ' A separate connection to dropfile loads the whole table into a DataSet table named after
        ' tabelle and is closed once Fill is done.
        Dim conn As AdoceConnection = New AdoceConnection()
        conn.Open(dropfile)
        Dim sqlz As String = "SELECT * " + "FROM [" & tabelle & "]"

        Dim dac As AdoceDataAdapter = New AdoceDataAdapter(sqlz, conn)
        Dim dt As DataSet = New DataSet()

        dac.Fill(dt, tabelle)
        conn.Close()
        ' The field under the grid's current row serves as both value and display member, set
        ' before the data source is bound.
        ComboBox1.ValueMember = rs.Fields(C1FlexGrid1.Row).Name.ToString
        ComboBox1.DisplayMember = rs.Fields(C1FlexGrid1.Row).Name.ToString
        ComboBox1.DataSource = dt.Tables(tabelle)
        ComboBox1.Visible = True
        mouse(0)
    End Sub

    Private Sub C1FlexGrid1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C1FlexGrid1.Click
        ' col follows the grid row; clicking a date field copies its text to datex and shows
        ' DT_Picker.KX.
        col = C1FlexGrid1.Row
        TextBox3.Text = ""
        TextBox3.Text = C1FlexGrid1(C1FlexGrid1.Row, C1FlexGrid1.Col)
        If rs.Fields(col).Type = DbType.DateTime Then datex = TextBox3.Text : DT_Picker.KX.Show()

    End Sub

    Private Sub C1FlexGrid1_AfterEdit1(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1FlexGrid1.AfterEdit
        ' row is remembered for the other handlers, and the value typed into column 1 is written
        ' to that row's field.
        row = C1FlexGrid1.Row
        ' The grid row picks the field and column 1 supplies its new value; one the field cannot
        ' take is reported.
        On Error Resume Next
        rs.Fields(row).Value = C1FlexGrid1(row, 1)
        rs.Update()
        If Err.Number <> 0 Then MsgBox(Err.Description, vbExclamation, Label2.Text)
        If tast = True Then InputPanel1.Enabled = False
    End Sub

    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' speichern runs on every close.
        speichern()


    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged
        ' filterx follows every keystroke, so the view buttons and MenuItem7 see the current text.
        filterx = TextBox4.Text
    End Sub

    Private Sub Button20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button20.Click
        speichern()
        ' speichern runs first, then Shellx starts "hi res view.exe" from Pfad.
        Shellx(Pfad & "hi res view.exe", "")
    End Sub

    Private Sub MenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
        dsneu()
    End Sub

    Sub dsneu()
        ' New records are added only when ID is 1 or 3.
        If Not ID = 1 And Not ID = 3 Then Exit Sub

        rs.AddNew()
        Dim x
        ' The first field gets a default by type, for example rs.Count + 1 for Int16 or Int32,
        ' giving 13 when rs.Count reads 12 here; types not listed, such as Int64, leave x unset.
        Select Case rs.Fields(0).Type
            Case DbType.Boolean : x = 0
            Case DbType.DateTime : x = FormatDateTime(Now, DateFormat.ShortDate)
            Case DbType.Double
                x = 3.14
            Case DbType.Int16
                x = rs.Count + 1
            Case DbType.Int32
                x = rs.Count + 1
            Case DbType.StringFixedLength
                x = "varchar"
            Case DbType.String
                x = "text"
        End Select
        rs.Fields(0).Value = x
        rs.Update()
        ' With ID 3 the view moves to the last position and shows it.
        If ID = 3 Then rs.AbsolutePosition = rs.Count : showFields(rs.Count)
    End Sub

    Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button21.Click
        ' Setting "*" fires TextBox4_TextChanged, which copies it into filterx.
        TextBox4.Text = "*"
    End Sub

End Class
