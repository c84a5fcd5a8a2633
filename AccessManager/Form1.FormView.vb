' Shows a database table or query as a single-record form, with one grid row per field holding its
' name and value, and builds a search clause when a filter text is given. openForm opens the
' shared recordset rs on cn and fills the grid. showFields later moves rs to another position and
' rewrites the value column in the same field order, so openForm must have run first. openProp
' reads field metadata through a second recordset, rs2, and uses getTypes for type names. Each
' view sets ID and tabelle and picks German or English labels by Sprache, and the button handlers
' choose how a database file is opened.
Imports InTheHand.Data.Adoce


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Vom Windows Form Designer generierter Code "

#End Region
    ''' <summary>
    ''' Opens rs from the stored query in abfrage, or from the table with or without a WHERE clause,
    ''' then fills the grid from the first record. A filterx of "*" means no filter.
    ''' </summary>
    Sub openForm(ByVal TableName, ByVal filterx)

        ' Failing statements are skipped and leave their error in Err, which is why Err is cleared
        ' before each open that the final check reports on.
        On Error Resume Next
        ID = 3
        tabelle = TableName
        C1FlexGrid1.Visible = False
        ' The grid is hidden and not redrawn while its rows are rebuilt; both are restored once
        ' the loop has run.
        C1FlexGrid1.Redraw = False
        mmx.Enabled = False

        Annimation()
       
        If Sprache = 0 Then Label2.Text = "Formularansicht: " & TableName
        If Sprache = 1 Then Label2.Text = "Form View: " & TableName
       
        Me.Refresh()
        mouse(vbHourglass)
               
        ' A nonzero State means rs is still open from an earlier view, so it is closed before
        ' being replaced.
        If rs.State Then rs.Close()
        rs = New Recordset
        Dim FType, DefSize, isnumber, isplittet, filters, filter2, filter3, typetest, wert1, wert2, wert3, textflag, numflag
        Err.Clear()
        If abfrage <> "-1" Then 'Abfrage angeklickt
            rs.Open(abfrage, cn, LockType.Optimistic)
        Else
            If filterx = "*" Then
                rs.Open("SELECT * FROM [" & TableName & "]", cn, LockType.Optimistic)
            Else
                filter3 = "" 'vorher Leere Fehlermeldungen löschen wenn alle felder durchsucht werden
                ' Each Char.IsNumber test below sees only the first character of its string, so
                ' wert1 checks the second character of filterx, wert2 the third and wert3 the
                ' first. For example, ">5" and ">=5" set isnumber, and "12ab" sets isplittet.
                wert1 = Mid(filterx, 2, 255)
                wert2 = Mid(filterx, 3, 255)
                wert3 = Mid(filterx, 1, 255)


                typetest = Mid(filterx, 1, 1)
                If Char.IsNumber(wert1) Or Char.IsNumber(wert2) Then isnumber = True
                If Char.IsNumber(wert3) Then isplittet = True


                If CheckBox3.Checked = False Or ComboBox5.Text = "*" Then 'Wenn nur ein Feld oder alle

                    rs.Open("SELECT * FROM [" & TableName & "]", cn, LockType.Optimistic)


                    Dim feld As Field

                    ' Picks a clause style per field: 1 for text fields with a non-numeric filter,
                    ' 2 for a leading comparison operator, and 3 otherwise. filters is not reset
                    ' per field. When isplittet is set and no rule matches, it keeps the previous
                    ' field's value, or stays Empty on the first field and falls to Case Else.
                    For Each feld In rs.Fields

                        FType = feld.Type

                        DefSize = feld.DefinedSize
                        textflag = False
                        numflag = False

                        If isnumber = False Then
                            If FType = DbType.StringFixedLength Or FType = DbType.String Then
                                textflag = True : filters = 1
                            End If
                        End If

                        If isnumber = True Then
                            If FType = DbType.Int32 And (typetest = "=" Or typetest = ">" Or typetest = "<") Then
                                numflag = True : filters = 2
                            End If
                        End If


                        If textflag = False And numflag = False And isplittet = False Then filters = 3

                        ' A leading "=", ">" or "<" forces style 2 for every field type, so ">5"
                        ' on a text field still becomes "[F] >5".
                        If typetest = "=" Or typetest = ">" Or typetest = "<" Then filters = 2

                        ' A field is skipped when the filter is longer than its defined size. A
                        ' 4-character filter takes a field of size 4 and skips one of size 3.
                        If Len(filterx) <= DefSize Then

                            ' Styles 1 and 3 drop the operator characters and double single
                            ' quotes, so "O'Neil" gives "[F] LIKE '%O''Neil%' OR ". Style 2 puts
                            ' filterx after the field name unchanged. Case Else keeps the
                            ' operators and only doubles the quotes.
                            Select Case filters


                                Case 1, 3
                                    filter2 = filterx
                                    filter2 = Replace(filter2, "=", "")
                                    filter2 = Replace(filter2, ">", "")
                                    filter2 = Replace(filter2, "<", "")
                                    filter2 = Replace(filter2, "'", "''")
                                    filter3 = filter3 & "[" & feld.Name.ToString & "] LIKE '%" & filter2 & "%' OR "

                                Case 2

                                    filter3 = filter3 & "[" & feld.Name.ToString & "] " & filterx & " OR "


                                Case Else
                                    filter3 = filter3 & "[" & feld.Name.ToString & "] LIKE '%" & Replace(filterx, "'", "''") & "%' OR "

                            End Select

                        End If
                    Next

                    ' The first open only supplied the field list; the filtered open at the end of
                    ' the branch replaces it.
                    If rs.State Then rs.Close()
                    ' A filter longer than every field matches no record.
                    If filter3 = "" Then filter3 = "1 = 0 OR "
                    ' Cutting four characters removes the trailing " OR ", and the fallback above
                    ' ensures those characters exist. For example, "1 = 0 OR " becomes "1 = 0".
                    filter3 = Mid(filter3, 1, Len(filter3) - 4) ' rechts letztes OR entfernen
                    filter3 = Trim(filter3)
                    ' TextBox2 shows the style chosen for the last field examined.
                    TextBox2.Text = filters
                    col = -1
                Else 'Nur ein Feld

                    textflag = False
                    numflag = False

                    If isnumber = False Then
                        If FType = DbType.StringFixedLength Or FType = DbType.String Then
                            textflag = True : filters = 1
                        End If
                    End If

                    If isnumber = True Then
                        If FType = DbType.Int32 And (typetest = "=" Or typetest = ">" Or typetest = "<") Then
                            numflag = True : filters = 2
                        End If
                    End If


                    If textflag = False And numflag = False And isplittet = False Then filters = 3
                    If typetest = "=" Or typetest = ">" Or typetest = "<" Then filters = 2
                    ' Builds a single clause with no OR for the column chosen in ComboBox5. For
                    ' example, ">5" gives "[F] >5" and "ab" gives "[F] LIKE '%ab%'".
                    Select Case filters

                        Case 1, 3
                            filter2 = filterx
                            filter2 = Replace(filter2, "=", "")
                            filter2 = Replace(filter2, ">", "")
                            filter2 = Replace(filter2, "<", "")
                            filter2 = Replace(filter2, "'", "''")
                            filter3 = filter3 & "[" & ComboBox5.SelectedItem & "] LIKE '%" & filter2 & "%'"

                        Case 2
                            filter3 = filter3 & "[" & ComboBox5.SelectedItem & "] " & filterx
                        Case Else
                            filter3 = filter3 & "[" & ComboBox5.SelectedItem & "] LIKE '%" & Replace(filterx, "'", "''") & "%'"
                    End Select
                End If

                ' Discards errors raised while the clause was being built, so the message only
                ' reports a failure of this open.
                Err.Clear()
                rs.Open("SELECT * FROM [" & TableName & "] WHERE " & filter3, cn, LockType.Optimistic)

            End If


        End If
        ' A filter or query that the database refuses is reported; the view shows no records.
        If Err.Number <> 0 Then MsgBox(Err.Description, vbExclamation, Label2.Text)


        ' Shows the current position and the record count as "position|count".
        If Sprache = 0 Then Label7.Text = "DS " & rs.AbsolutePosition & "|" & rs.Count

        If Sprache = 1 Then Label7.Text = "RD " & rs.AbsolutePosition & "|" & rs.Count
       
        Power = False

        C1FlexGrid1.Rows.RemoveRange(0, C1FlexGrid1.Rows.Count) ' Alles löschen
        C1FlexGrid1.Cols(1).Width = C1FlexGrid1.Width - 80

        Dim fld As Field
        Dim counter2 = 0

        strc = "" 'String für AutoComplete
        ComboBox1.Items.Clear()

        ' Adds one grid row per field, with the name in column 0 and the current value in column
        ' 1. counter2 is the row index, which equals the field's place in rs.Fields; showFields
        ' relies on that order.
        For Each fld In rs.Fields

            ' The array has three elements, indexes 0 to 2, and only the first two are filled.
            Dim ListItem(2)
            ListItem(0) = fld.Name ' Spalte für Spalte bauen 
            ListItem(1) = fld.Value
            C1FlexGrid1.AddItem(ListItem)
            If fld.Type = DbType.Boolean Then
                C1FlexGrid1.Rows(counter2).DataType = GetType(Boolean)
            End If

            ' Row height grows with zhx in steps of 13: zhx = 0 gives 13 and zhx = 1 gives 26.
            C1FlexGrid1.Rows(counter2).Height = (zhx + 1) * 13
            counter2 = counter2 + 1

        Next


        C1FlexGrid1.Redraw = True
        C1FlexGrid1.Visible = True
        mouse(0)
        Power = True
        Timer1.Enabled = True

    End Sub


    ''' <summary>
    ''' Sets the query view number and labels, then leaves opening and display to openQuery while
    ''' the hourglass cursor shows.
    ''' </summary>
    Sub openAbfrage(ByVal TableName)

        On Error Resume Next

        tabelle = TableName

        ID = 5
        Annimation()
        If Sprache = 0 Then Label2.Text = "Abfrage: " & TableName
        If Sprache = 1 Then Label2.Text = "Query: " & TableName
        Me.Refresh()
        mouse(vbHourglass)
        openQuery()
        mouse(0)


    End Sub


    ''' <summary>
    ''' Lists the table's fields as name, type name, defined size and actual size. It uses rs2 so
    ''' the record shown through rs is not disturbed.
    ''' </summary>
    Sub openProp(ByVal TableName)

        On Error Resume Next
        ID = 4
        tabelle = TableName

        ListView4.Visible = False

        Annimation()
        If Sprache = 0 Then Label2.Text = "Eigenschaften: " & TableName
        If Sprache = 1 Then Label2.Text = "Properties: " & TableName
        Me.Refresh()
        mouse(vbHourglass)
        rs2 = New Recordset
        If rs2.State Then rs2.Close()
        rs2.Open("SELECT * FROM [" & TableName & "]", cn, LockType.Optimistic)
        ListView4.Items.Clear()
        ListView4.Refresh()

        Power = False
        Dim FLField As Field
        Dim item As ListViewItem


        For Each FLField In rs2.Fields

            item = New ListViewItem
            item.Text = FLField.Name.ToString

            item.SubItems.Add(getTypes(FLField.Type))

            item.SubItems.Add(FLField.DefinedSize)
            item.SubItems.Add(FLField.ActualSize)
            ListView4.Items.Add(item)

        Next

        If Sprache = 0 Then Label8.Text = ListView4.Items.Count & " Felder"
        If Sprache = 1 Then Label8.Text = ListView4.Items.Count & " Fields"
        ' Only the field metadata was needed, so rs2 is closed once the list is filled.
        rs2.Close()

        ListView4.Visible = True
        mouse(0)
        Timer1.Enabled = True
        Power = True

    End Sub

    ''' <summary>
    ''' Maps a field type code to an SQL-style name; for example, DbType.Int16 gives "smallint".
    ''' Codes not listed are returned unchanged, so the properties list then shows the raw value.
    ''' </summary>
    Function getTypes(ByVal types) 'Feldtyp als Text zurückgeben
        Select Case types
            Case DbType.Boolean
                getTypes = "bit"
            Case DbType.DateTime
                getTypes = "datetime"
            Case DbType.Double
                getTypes = "float"
            Case DbType.Int16
                getTypes = "smallint"
            Case DbType.Int32
                getTypes = "int"

            Case DbType.StringFixedLength
                getTypes = "varchar"
            Case DbType.String
                getTypes = "text"

            Case Else
                getTypes = types
        End Select

    End Function

 
    ''' <summary>
    ''' Moves rs to pos and writes each field's value into column 1 of the row with the same index.
    ''' This depends on the rows openForm built in field order. The label shows pos as given rather
    ''' than reading it back from rs.
    ''' </summary>
    Sub showFields(ByVal pos) 'Datensatz von Abfrage anzeigen

        On Error Resume Next

        Power = False

        mouse(vbHourglass)
        rs.AbsolutePosition = pos

        If Sprache = 0 Then Label7.Text = "DS " & pos & "|" & rs.Count

        If Sprache = 1 Then Label7.Text = "RD " & pos & "|" & rs.Count
               
        Dim counter = 0
        C1FlexGrid1.Redraw = False
        ' Declaring t as String turns every field value into text before it reaches the grid.
        Dim t As String
        Dim fld As Field
        For Each fld In rs.Fields

            t = ""
            t = fld.Value
            C1FlexGrid1(counter, 1) = t
            counter = counter + 1

        Next

        C1FlexGrid1.Redraw = True
        mouse(0)
        Power = True

    End Sub



    ''' <summary>
    ''' Each picture box sets its own view number, from 0 to 3, before Annimation runs. Number 3 is
    ''' the same one openForm uses.
    ''' </summary>
    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ID = 0
        Annimation()
    End Sub

    Private Sub PictureBox2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ID = 1
        Annimation()
    End Sub

    Private Sub PictureBox3_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ID = 2
        Annimation()
    End Sub

    Private Sub PictureBox4_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ID = 3
        Annimation()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Panel11.Visible = False
    End Sub

    ''' <summary>
    ''' Calls oeffnen on every change of the text, not only after typing has finished.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        oeffnen()

    End Sub

    ''' <summary>
    ''' Clears the three combo lists and then acts on the chosen radio button. The first option
    ''' opens with an empty dropfile, the second shows a TreeList window with opensave set to 1, and
    ''' the third opens the file named by the selected ListView1 item.
    ''' </summary>
    Private Sub Button4_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        On Error Resume Next

        ComboBox7.Items.Clear()
        ComboBox6.Items.Clear()
        ComboBox8.Items.Clear()

        buttontrue()
        Me.Refresh()

        If RadioButton1.Checked = True Then

            Panel11.Visible = False
            Panel00.Visible = True
            dropfile = ""
            oeffnen()

        End If

        If RadioButton2.Checked = True Then

            Dim vgl2 As New TreeList
            opensave = 1
            vgl2.Show()
        End If

        If RadioButton3.Checked = True Then
            ' With no file chosen in the list, nothing is opened.
            If ListView1.SelectedIndices.Count = 0 Then Exit Sub

            Panel11.Visible = False
            Panel00.Visible = True

            Dim respos
            respos = ListView1.SelectedIndices(0)
            dropfile = ListView1.Items.Item(respos).Text
            oeffnen()


        End If


    End Sub

    ''' <summary>
    ''' Panel00 is shown at position (0, 16) only when ListView1 has entries to choose from.
    ''' </summary>
    Private Sub Button3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Panel11.Visible = False

        If ListView1.Items.Count > 0 Then

            Panel00.Left = 0
            Panel00.Top = 16

            Panel00.Visible = True

        End If


    End Sub

    Private Sub ListView2_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
End Class
