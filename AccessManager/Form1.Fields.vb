' Event handlers of the main form that edit an ADOCE database. They add a column to the current
' table, load the clicked grid cell into an edit box, fill field-name and value pick lists, and
' open a filtered table or form view. Most handlers run under On Error Resume Next, so a failing
' statement is skipped and the next one runs. The connection cn and the recordsets rs, rs2, rs3,
' rsTables and rs4 are shared across the handlers. The pick lists chain together: ComboBox7 fills
' field names into ComboBox6, ComboBox6 fills that column's values into ComboBox8, and Button34
' copies the chosen value into the edit controls.
Imports System.Threading
Imports Microsoft.Win32

Imports InTheHand.Data
Imports InTheHand.Data.Adoce

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Button33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button33.Click

        On Error Resume Next


        ' When Share is True, only msgShare runs and the table is left unchanged.
        If Share = True Then

            msgShare()
            Exit Sub

        End If

        Dim stbx As Object

        ' The bracketed name ends with a space so the type from ComboBox4 can follow it; for
        ' example, "Price" and "int" give "ALTER TABLE [T] ADD [Price] int".
        stbx = "[" + TextBox12.Text + "] "


        If TextBox12.Text = "" Then Exit Sub   'Leeres Feld 
        If ComboBox4.SelectedIndex = -1 Then Exit Sub   'Leeres Feld 


        ' Noch ein paar Abfragen machen ... 

        If Sprache = 0 Then
            ' Only the first character is tested, so "1Price" is refused but "Price1" passes; the
            ' message language follows Sprache.
            If IsNumeric(Mid(TextBox12.Text, 1, 1)) = True Then
                MsgBox("Bitte keine Zahlen am Anfang des Feldnamens.", vbInformation, "Feldname...")
                Exit Sub
            End If

        End If


        If Sprache = 1 Then
            If IsNumeric(Mid(TextBox12.Text, 1, 1)) = True Then
                MsgBox("Please don't use numbers at begin of fieldname.", vbInformation, "Fieldname...")
                Exit Sub
            End If
        End If


        Refresh()

        mouse(vbHourglass)
        ' The grids are unbound before the recordsets they show are closed and disposed, and a
        ' fresh connection is opened on dropfile for the schema change.
        DataGrid1.DataSource = Nothing
        C1FlexGrid1.DataSource = Nothing

        If rs.State <> 0 Then rs.Close()
        If rs2.State <> 0 Then rs2.Close()
        If rs3.State <> 0 Then rs3.Close()
        If rsTables.State <> 0 Then rsTables.Close()
        If cn.State <> ConnectionState.Closed Then cn.Close()


        rs.Dispose()
        rs2.Dispose()
        rs3.Dispose()
        rsTables.Dispose()
        cn.Dispose()


        ' Err is cleared here so the check after ALTER TABLE sees only errors from reopening the
        ' connection and running the statement, not from the close and dispose steps above.
        Err.Clear()
        cn = New AdoceConnection
        cn.Open(dropfile)
        rs = New Recordset


        rs.Open("ALTER TABLE [" + tabelle + "] ADD " & stbx & ComboBox4.SelectedItem, cn)
        ' A field the database refuses is reported, and the panel stays open for another name.
        If Err.Number <> 0 Then mouse(0) : MsgBox(Err.Description, vbExclamation, Button33.Text) : Exit Sub


        If rs.State <> 0 Then rs.Close()
        If cn.State <> ConnectionState.Closed Then cn.Close()

        rs.Dispose()
        cn.Dispose()

        ' The panel is closed and the views reloaded only after the column was added and the
        ' connection closed again.
        If tast = True Then InputPanel1.Enabled = False

        Dim MySound As New cerun402.Sound
        MySound.Play("\windows\alarm4.wav")

        Panel33.Visible = False

        mouse(0)
        oeffnen()
        lastview()

    End Sub

    Private Sub DataGrid1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGrid1.MouseDown

    End Sub

    Private Sub DataGrid1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGrid1.MouseUp


        Dim val As Object

        On Error Resume Next
        ' When the recordset is empty, the editors are left untouched.
        If rs.Count = 0 Then Exit Sub
        val = Me.DataGrid1.Item(DataGrid1.CurrentRowIndex, DataGrid1.CurrentCell.ColumnNumber)

        Me.TextBox2.Text = ""
        Me.TextBox2.Visible = True
        CheckBox2.Visible = False

        ' TX3 now refers to TextBox2, so the value assigned through it shows in that box.
        TX3 = Me.TextBox2
        TX3.Text = val


        col = Me.DataGrid1.CurrentCell.ColumnNumber
        ' col and row keep the clicked column and the record position for later edits.
        row = rs.AbsolutePosition

        ' Date fields also store the value in datex and show KX.
        If rs.Fields(CInt(col)).Type = DbType.DateTime Then

            datex = val

            KX.Show()
        End If

        ' Boolean fields swap the text box for CheckBox2, checked from the cell value.
        If rs.Fields(CInt(col)).Type = DbType.Boolean Then

            Me.TextBox2.Visible = False
            CheckBox2.Visible = True
            CheckBox2.Checked = val

        End If


        If Sprache = 0 Then
            ' Grid row and column are zero-based, hence +1; record 3 of 10 clicked in the second
            ' column shows "DS 3|10 Zelle: 3|2".
            Me.Label6.Text = "Info: DS " & rs.AbsolutePosition & "|" & rs.Count & " Zelle: " & Me.DataGrid1.CurrentRowIndex + 1 & "|" & Me.DataGrid1.CurrentCell.ColumnNumber + 1
        End If

        If Sprache = 1 Then
            Me.Label6.Text = "Info: RS " & rs.AbsolutePosition & "|" & rs.Count & " Cell: " & Me.DataGrid1.CurrentRowIndex + 1 & "|" & Me.DataGrid1.CurrentCell.ColumnNumber + 1
        End If

    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' The timer disables itself first, so each enabling shows the message once.
        Timer2.Enabled = False

        unvisible()
        msgShare()

    End Sub

    Private Sub CheckBox3_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckStateChanged

        On Error Resume Next

        ' Unchecking only hides Panel17; checking also reloads the field list.
        Panel17.Visible = Me.CheckBox3.Checked

        If CheckBox3.Checked = False Then Exit Sub


        Dim it As Object
        Dim idx As Object

        idx = ListView2.SelectedIndices(0)
        ' The first selected item in ListView2 supplies the table name.
        it = ListView2.Items.Item(idx).Text


        If it = "" Then Exit Sub

        ListView2.Refresh()

        Me.ComboBox5.Items.Clear()
        ' "*" is added first and selected at the end, so the list starts on all fields.
        ComboBox5.Items.Add("*")


        If rs4.State <> 0 Then rs4.Close()
        rs4 = New Recordset
        ' rs4 is opened here only to read the names in its Fields collection.
        rs4.Open("SELECT * FROM [" & it & "]", cn, LockType.Optimistic)

        For Each fld As Field In rs4.Fields

            idx = (fld.Name.ToString)

            ComboBox5.Items.Add(idx)

        Next

        ComboBox5.SelectedIndex = 0

    End Sub


    Private Sub ComboBox5_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox5.SelectedIndexChanged

    End Sub


    Private Sub ComboBox7_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox7.SelectedIndexChanged

        On Error Resume Next

        Dim itab2 As Object
        itab2 = ComboBox7.SelectedItem


        ComboBox6.Items.Clear()

        If rs4.State <> 0 Then rs4.Close()
        rs4 = New Recordset
        rs4.Open("SELECT * FROM [" & itab2 & "]", cn, LockType.Optimistic)


        Dim idx As Object

        For Each fld As Field In rs4.Fields

            idx = (fld.Name.ToString)

            ComboBox6.Items.Add(idx)

        Next

    End Sub

    Private Sub Button35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button35.Click
        Panel26.Visible = False
    End Sub

    Private Sub Button34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button34.Click


        On Error Resume Next

        Dim a As Object
        a = ComboBox8.SelectedItem

        ' A value that compares as a boolean also sets CheckBox2; the value is then copied into
        ' both text boxes.
        If a = True Or a = False Then CheckBox2.Checked = a

        Me.TextBox2.Text = a
        Me.TextBox3.Text = a
        Panel26.Visible = False

    End Sub


    Private Sub ComboBox6_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox6.SelectedIndexChanged

        On Error Resume Next

        Dim fld As Integer

        Dim a As Object
        Dim itab2 As Object

        a = ComboBox6.SelectedItem
        itab2 = ComboBox7.SelectedItem

        ComboBox8.Items.Clear()

        If rs4.State <> 0 Then rs4.Close()
        rs4 = New Recordset
        ' Only the chosen column is selected, since only its values are listed.
        rs4.Open("SELECT [" & a & "] FROM [" & itab2 & "]", cn, LockType.Optimistic)

        Dim c As Object
        Dim d As Object

        c = rs4.Count


        mouse(vbHourglass)

        ' Positions run from 1 to Count; with 3 records, positions 1, 2 and 3 are visited, and
        ' duplicate values are added again.
        For fld = 1 To c

            rs4.AbsolutePosition = fld

            d = rs4.Fields(CStr(a)).Value

            ComboBox8.Items.Add(d)

        Next

        mouse(0)

    End Sub

    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize


        initScreen()

    End Sub


    Private Sub Button36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button36.Click


        ' An empty TextBox10 leaves everything unchanged.
        If TextBox10.Text = "" Then

        Else

            ' The value is inserted without quotes; for example, table T, field Nr and value 5
            ' give "SELECT * FROM [T] WHERE [Nr] = 5".
            abfrage = "SELECT * FROM [" & ComboBox2.SelectedItem & "] WHERE [" & ComboBox3.SelectedItem & "] = " & TextBox10.Text

            filterx = "*"

            ' RadioButton9 opens a table view with ID 1 and RadioButton8 a form view with ID 3,
            ' both with the filter "*".
            If RadioButton9.Checked = True Then

                ID = 1


                openTable(tabelle, filterx)

            End If

            If RadioButton8.Checked = True Then

                ID = 3

                openForm(tabelle, filterx)


            End If


            ' abfrage holds the query only while the view is opened, then returns to "-1".
            abfrage = "-1"

        End If


    End Sub

    Private Sub Form1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub MenuItem13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem13.Click

    End Sub
End Class
