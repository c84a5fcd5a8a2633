' These are the menu and button handlers of the main form for a database browser working over an
' Adoce connection. They delete a record or a table, save and list SQL queries in a QueryNet
' table, show filter help, drive a cut/copy/paste menu and switch between views. Shared form state
' ties them together: ID names the open view (1 table, 3 form, 4 properties, 5 query), FocusX
' names the focused control, and tabelle, filterx and abfrage feed the open routines. IDX and IDY
' remember a view left for view 6 so that lastview can return to it.
Imports InTheHand.Data.Adoce

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    '******************************************************************************************************
    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem12.Click
        ' Errors on any line are skipped; a failed Delete is reported and the view stays as it is.
        On Error Resume Next
        '24.11.04
        If ID = 1 Or ID = 3 Then
        Else
            Exit Sub
        End If

        ' In form view the recordset's current position is the record shown. In table view, the
        ' row value already held is used.
        If ID = 3 Then row = rs.AbsolutePosition
        rs.AbsolutePosition = row
        Dim mem As Object = rs.Fields(0).Value
        Dim AA As Object

        If Sprache = 0 Then
            AA = MsgBox("Wollen Sie diesen Datensatz: #" & row & " löschen? '" & _
                        mem & "'", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...")

        End If
        If Sprache = 1 Then
            AA = MsgBox("Would you like delete this record: #" & row & " '" & _
                        mem & "'", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Delete...")

        End If
        ' Only an explicit No cancels, so any other answer goes on to delete.
        If AA = MsgBoxResult.No Then
            Exit Sub
        End If

        ' Err is cleared so that only a failure of the Delete itself is reported, not one skipped
        ' earlier under Resume Next.
        Err.Clear()
        rs.AbsolutePosition = row
        rs.Delete()
        If Err.Number <> 0 Then MsgBox(Err.Description, vbExclamation, MenuItem12.Text & "...") : Exit Sub

        '******
        If ID = 1 Then
            Refresh()
            DataGrid1.Visible = False
            mouse(vbHourglass)
            DataGrid1.DataSource = Nothing
            DataGrid1.DataSource = rs
            mouse(0)
            DataGrid1.Visible = True
        End If
        '******
        If ID = 3 Then
            If AA = 1 Then
                AA = 1
            End If
            ' The record after the deleted one takes its place; after the last, the new last shows.
            If row > rs.Count Then
                ' Example: deleting record 5 of 5 leaves a Count of 4, so row drops to 4 and the
                ' new last record is shown.
                row = rs.Count
            End If
            rs.AbsolutePosition = row
            showFields(row)
        End If
        '******

    End Sub
    '******************************************************************************************************
    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button22.Click
        '16.11.04
        sort = DataGrid1.CurrentCell.ColumnNumber
        openTable(tabelle, filterx)
    End Sub
    '******************************************************************************************************
    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        '11.11.04
        Dim s As Object

        If Sprache = 0 Then
            s = "* = Alles" & vbCrLf
            s += "Wort eingeben und Tabelle oder Formular neu öffnen. "
            s += "Bei Zahlen: (>,<,=,>=,<=,<>) z.B. =100 oder >100 oder <>100  eingeben. "
            s += "Der Filterstring wird gespeichert. Nach Eingabe Tabelle oder Formuar neu öffnen.  "
            s += "Erweitertes Filtern: Abfrage erstellen."
        Else
            s = "* = Open all" & vbCrLf
            s += "Please enter a word and open new the Table or Form. "
            s += "At numbers: (>,<,=,>=,<=,<>) i.e. =100 or > 100 or <> 100. "
            s += "The filter string would be saved. "
            s += "Extended filtering: please create a Query"
        End If

        ' The help text is shown, and unvisible then returns to the database window.
        MsgBoxB(s, vbQuestion, "Filter...")
        unvisible()
    End Sub
    '******************************************************************************************************
    Private Sub TextBox4_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.GotFocus
        ' The soft input panel opens only when tast is set. This box does not change FocusX, so
        ' the edit menu keeps its last state.
        If tast = True Then InputPanel1.Enabled = True
    End Sub
    '******************************************************************************************************
    Private Sub TextBox3_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.GotFocus
        If tast = True Then InputPanel1.Enabled = True
        ' FocusX 3 tells the edit menu items to act on TextBox3.
        FocusX = 3
        focusY()
    End Sub
    '******************************************************************************************************
    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
        ' Back button: it clears the saved query and filter and hides every view. unvisible resets
        ' ID but not IDY, so lastview can still return to the table or form left for view 6 or 8.
        If tast = True Then InputPanel1.Enabled = False

        abfrage = "-1"
        filterx = "*"
        unvisible()
        lastview()
    End Sub

    '******************************************************************************************************
    Public Sub lastview()
        ' IDY is reset to -1 below, so a second call does nothing until view 6 or 8 is entered
        ' again.
        ' With no table selected in ListView2, as after the list was built anew, the database
        ' window stays.
        If (IDY = 6 Or IDY = 8) AndAlso (IDX = 1 Or IDX = 3) AndAlso ListView2.SelectedIndices.Count > 0 Then
            ID = IDX
            IDY = -1
            Dim mem As Object = ListView2.SelectedIndices(0)
            ' The filter is taken from TextBox4, not from the "*" that Button23 set just before.
            filterx = TextBox4.Text
            If ID = 1 Then openTable(ListView2.Items(mem).Text, filterx)
            If ID = 3 Then openForm(ListView2.Items(mem).Text, filterx)
        End If
    End Sub
    '******************************************************************************************************
    Public Sub unvisible()
        On Error Resume Next
        ' Resets the form to the database window: every view panel is hidden, no view is open (ID
        ' 0), no sort column is chosen (sort -1), and the query text is cleared.
        abfrage = "-1"
        Panel11.Visible = False
        Panel22.Visible = False
        Panel44.Visible = False
        Panel66.Visible = False
        Panel77.Visible = False
        Panel88.Visible = False
        Panel99.Visible = False
        ID = 0
        sort = -1
        Refresh()
        Dim i
        If anni = True Then

            ' When anni is set, Panel00 slides down in 23 steps of 8 pixels, from -160 to 16.
            ' Otherwise it jumps straight to 16.
            For i = -160 To 16 Step 8
                Panel00.Top = i
                Panel00.Refresh()
            Next
        Else
            Panel00.Top = 16
        End If
        Refresh()

        Button23.Visible = False
        GrayButton()
    End Sub
    '******************************************************************************************************
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        On Error Resume Next
        ' TEX5 is pointed at the SQL text box, and Button13 is marked as the active button before
        ' the selected query opens.
        TEX5 = TextBox5
        GrayButton()
        Button13.BackColor = Color.LightGreen
        Dim mem As Object = ListView2.SelectedIndices(0)
        openAbfrage(ListView2.Items(mem).Text)

    End Sub
    '******************************************************************************************************
    Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click
        'save sql
        Dim AA As Object
        If Sprache = 0 Then
            AA = InputBox("Abfragename eingeben...", "Abfrage speichern...", stra)
        End If
        If Sprache = 1 Then
            AA = InputBox("Please input a Query name...", "Save Query...", stra)
        End If
        ' An empty name, as from Cancel, stops the save. A name that is given becomes stra.
        If AA = "" Then Exit Sub
        stra = AA
        ' Makes sure QueryNet exists before it is searched and written.
        createQuery()

        rs3 = New Recordset
        ' Only a query of exactly this name matches, so saving "abc" leaves "xabcx" as it is.
        ' Quotes are doubled for the SQL literal.
        rs3.Open("SELECT * FROM [QueryNet] WHERE [Name] = '" & _
                 Replace(stra, "'", "''") & "'", cn, LockType.Optimistic)

        Dim Z As Object = rs3.Count
        ' A new row is added only when nothing matched. Otherwise the query of that name is
        ' overwritten.
        If Z = 0 Then rs3.AddNew()
        ' The row gets the query name, its table, the database file and the SQL text. openQuery
        ' then refills the list.
        rs3.Fields("Name").Value = stra
        rs3.Fields("Tabelle").Value = tabelle
        rs3.Fields("Datei").Value = dropfile
        rs3.Fields("SQL").Value = TextBox5.Text
        rs3.Update()
        rs3.Close()
        openQuery()
    End Sub
    '******************************************************************************************************
    Sub openQuery()
        On Error Resume Next

        ' Power is false while the list is cleared and filled, so the resulting
        ' SelectedIndexChanged events do nothing.
        Power = False
        rs3 = New Recordset
        rs3.Open("SELECT * FROM [QueryNet]", cn, LockType.Optimistic)
        Dim i, cnt
        cnt = rs3.Count

        ListBox1.Items.Clear()
        ' Each row is listed as "Name [Tabelle]" in the recordset's order. The list index
        ' therefore lines up with the row order that the selection handler reads back.
        For i = 1 To cnt Step 1
            ListBox1.Items.Add(rs3.Fields("Name").Value & " [" & _
                               rs3.Fields("Tabelle").Value & "]")
            rs3.MoveNext()
        Next
        rs3.Close()
        Power = True
    End Sub
    '******************************************************************************************************
    Sub createQuery()
        On Error Resume Next
        Dim command As Object
        ' If QueryNet already exists, this statement fails and Resume Next skips the error, so
        ' calling it before every save is harmless.
        command = "create table [QueryNet] (Name text,Tabelle text,Datei text,SQL text)"
        rs3 = New Recordset
        rs3.Open(command, cn)
        rs3.Close()
    End Sub
    '******************************************************************************************************
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        If Power = False Then Exit Sub
        Dim A As Object
        ' AbsolutePosition counts from 1, so list index 0 selects the first QueryNet row. The same
        ' unordered SELECT keeps the two in step.
        A = ListBox1.SelectedIndex + 1

        rs3 = New Recordset
        rs3.Open("SELECT * FROM [QueryNet]", cn, LockType.Optimistic)
        rs3.AbsolutePosition = A

        TextBox5.Text = rs3.Fields("SQL").Value
        If Sprache = 0 Then Label12.Text = "Abfrage: " & rs3.Fields("Name").Value
        If Sprache = 1 Then Label12.Text = "Query: " & rs3.Fields("Name").Value
        ' stra keeps the loaded name, so a later save offers it and overwrites that query.
        stra = rs3.Fields("Name").Value
        rs3.Close()

    End Sub
    '******************************************************************************************************
    Private Sub Button26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button26.Click
        ' When Share is set, msgShare is shown instead and no query runs.
        If Share = True Then msgShare() : Exit Sub
        ' abfrage holds the SQL text only while the table or form opens, then goes back to "-1",
        ' the value unvisible sets. The radio buttons choose table view (ID 1) or form view (ID
        ' 3).
        abfrage = TextBox5.Text : filterx = ""
        If RadioButton4.Checked = True Then ID = 1 : openTable(tabelle, filterx)
        If RadioButton5.Checked = True Then ID = 3 : openForm(tabelle, filterx)
        abfrage = "-1"
    End Sub

    '******************************************************************************************************
    Private Sub Form1_Unload(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub MenuItem16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem16.Click
        On Error Resume Next
        ' Cut: the selected text of the focused box is moved into Copyx and then handed to
        ' clipCopy.
        If FocusX = 2 Then Copyx = TextBox2.SelectedText : TextBox2.SelectedText = ""
        If FocusX = 3 Then Copyx = TextBox3.SelectedText : TextBox3.SelectedText = ""
        clipCopy()
    End Sub

    Private Sub MenuItem17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem17.Click
        On Error Resume Next
        ' Copy: each helper acts only for its own FocusX value, so exactly one source fills Copyx:
        ' box 2 or 3, the data grid (1) or the flex grid (4).
        If FocusX = 2 Then Copyx = TextBox2.SelectedText
        If FocusX = 3 Then Copyx = TextBox3.SelectedText
        clipCopyGrid()
        clipCopyCF()
        clipCopy()
    End Sub

    Public Sub clipCopyGrid()
        On Error Resume Next
        If FocusX = 1 Then
            ' CurrentRowIndex counts from 0 and AbsolutePosition from 1, hence the +1. The
            ' recordset is moved to the grid's current row.
            Dim aa As Object = DataGrid1.CurrentRowIndex + 1
            Dim Z As Object = DataGrid1.VisibleColumnCount + 1
            ' The column count is capped at the field count so that the loop never reads past the
            ' last field.
            If Z > rs.Fields.Count Then Z = rs.Fields.Count
            Dim s As Object = ""
            Dim i As Integer
            rs.AbsolutePosition = aa

            For i = 1 To Z
                s &= rs.Fields(i - 1).ToString
                ' Fields are tab-separated with no trailing tab. With 3 visible columns, fields 0
                ' to 3 are joined with 3 tabs; with all columns visible, all fields.
                If i < Z Then s &= vbTab
            Next i
            Copyx = s
        End If
    End Sub
    Public Sub clipCopyCF()
        If FocusX = 4 Then
            ' Only column 1 of the selected rows is copied, one value per line. Example: rows 2 to
            ' 4 give three values joined by two line breaks.
            Dim aa As Object = C1FlexGrid1.Selection.TopRow
            Dim Z As Object = C1FlexGrid1.Selection.BottomRow
            Dim i As Integer
            Dim s As Object = ""
            For i = aa To Z
                s &= C1FlexGrid1.Item(i, 1)
                If i < Z Then s &= vbCrLf
            Next i
            Copyx = s
        End If
    End Sub

    Private Sub MenuItem18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem18.Click
        On Error Resume Next
        ' Paste: the clipboard text replaces the selection in the focused text box. Grids get
        ' nothing.
        Copyx = clipPaste()
        If FocusX = 2 Then TextBox2.SelectedText = Copyx
        If FocusX = 3 Then TextBox3.SelectedText = Copyx
    End Sub

    Private Sub MenuItem19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem19.Click
        On Error Resume Next
        ' Delete removes the selection in the focused text box without touching Copyx.
        If FocusX = 2 Then TextBox2.SelectedText = ""
        If FocusX = 3 Then TextBox3.SelectedText = ""

    End Sub

    Private Sub DataGrid1_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGrid1.GotFocus
        FocusX = 1
        focusY()
    End Sub

    Private Sub C1FlexGrid1_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C1FlexGrid1.GotFocus
        FocusX = 4
        focusY()
    End Sub

    ''' <summary>
    ''' The edit menu follows FocusX: text boxes 2 and 3 get cut, copy, paste and delete, while the
    ''' grids 1 and 4 get only copy. Any other value leaves all four off.
    ''' </summary>
    Public Sub focusY()
        MenuItem16.Enabled = False
        MenuItem17.Enabled = False
        MenuItem18.Enabled = False
        MenuItem19.Enabled = False
        Select Case FocusX
            Case 2, 3
                MenuItem16.Enabled = True
                MenuItem17.Enabled = True
                MenuItem18.Enabled = True
                MenuItem19.Enabled = True

            Case 1, 4
                MenuItem17.Enabled = True

        End Select
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub


    Private Sub MenuItem21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem21.Click
        'Tabelle löschen.
        On Error Resume Next
        ' The table chosen in ListView2 becomes tabelle, and the user is asked before it is
        ' dropped.
        Dim mem As Object = ListView2.SelectedIndices(0)
        Dim AA As Object
        tabelle = ListView2.Items(mem).Text
        If Sprache = 0 Then
            AA = MsgBox("Wollen Sie die Tabelle '" & tabelle & "' löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Löschen...")
        End If
        If Sprache = 1 Then
            AA = MsgBox("Would you like delete this table: '" & tabelle & "'", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Delete...")
        End If
        If AA = MsgBoxResult.No Then Exit Sub
        ' ID -1 marks that no view is open while the table is dropped.
        ID = -1
        Annimation()
        Refresh()
        mouse(vbHourglass)
        DataGrid1.DataSource = Nothing
        C1FlexGrid1.DataSource = Nothing
        ' Every recordset and the connection are closed and disposed before the drop, so no view
        ' still reads the table. Errors here are skipped.
        rs.Close()
        rs2.Close()
        rs3.Close()
        rsTables.Close()
        cn.Close()
        rs.Dispose()
        rs2.Dispose()
        rs3.Dispose()
        rsTables.Dispose()
        cn.Dispose()

        ' The connection is opened anew on dropfile just for Drop Table. Only errors from this
        ' point on are reported.
        Err.Clear()
        cn = New AdoceConnection
        cn.Open(dropfile)
        rs = New Recordset
        rs.Open("Drop Table [" & tabelle & "]", cn)
        If Err.Number <> 0 Then MsgBox(Err.Description, vbExclamation, MenuItem21.Text & "...")
        rs.Close()
        cn.Close()
        mouse(0)
        ID = 0
        ' Afterwards the form returns to the database window and oeffnen rebuilds it, so the
        ' dropped table is gone from the list.
        unvisible()
        Power = True
        oeffnen()
    End Sub

    Private Sub MenuItem25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem25.Click
        Programminfo()
    End Sub

    Private Sub MenuItem26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem26.Click
        mailTorvirel()
    End Sub

    Private Sub MenuItem27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem27.Click
        wwwTorvirel()
    End Sub

    Private Sub MenuItem14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem14.Click
        On Error Resume Next
        ' Select All marks the whole text of the focused text box. For other focus values nothing
        ' happens.
        If FocusX = 2 Then
            TextBox2.SelectionStart = 0
            TextBox2.SelectionLength = Len(TextBox2.Text)
        End If
        If FocusX = 3 Then
            TextBox3.SelectionStart = 0
            TextBox3.SelectionLength = Len(TextBox3.Text)
        End If
    End Sub


    Private Sub MenuItem28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem28.Click
        aktualisieren()
    End Sub

    Public Sub aktualisieren()
        ' Refresh reopens the current view with its stored table and filter. Any other ID, such as
        ' 0 or 6, reloads the database window through oeffnen.
        Select Case ID
            Case 1
                openTable(tabelle, filterx)
            Case 5
                openAbfrage(tabelle)
            Case 3
                openForm(tabelle, filterx)
            Case 4
                openProp(tabelle)
            Case Else
                oeffnen()

        End Select
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        BeendenXP()
        Exit Sub
    End Sub

    Private Sub MenuItem4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        ' Search and replace needs a table, so with no tabelle set only a hint is shown.
        If tabelle = "" Then
            If Sprache = 0 Then MsgBox("Bitte Tabelle auswählen.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Suchen && Ersetzen...") : Exit Sub
            If Sprache = 1 Then MsgBox("Please select a table.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Search && Replace..") : Exit Sub
        End If
        ' The current view is kept in IDX and view 6 is entered. IDY is set to 6 so that lastview
        ' can later reopen the table or form if IDX was 1 or 3.
        IDX = ID
        ID = 6
        IDY = ID
        Annimation()
        Exit Sub
    End Sub
End Class
