' These handlers work on the open ADOCE database and on Form1's own controls. They cover a
' search-and-replace pass over every field of every record in rs, renaming a table, renaming or
' dropping a field, a filtered open built from combo-box choices, and small UI actions such as
' help text and opening other forms. They share form-level state with the rest of the class: the
' connection cn, the recordsets rs to rs4 and rsTables, the table name tabelle, the mode value ID,
' Sprache (0 gives German text, 1 English) and tast, which gates the soft input panel. Each schema
' change closes and disposes every recordset and the connection, then reopens cn on dropfile. It
' then runs one ALTER TABLE statement through a fresh Recordset and ends by calling oeffnen().
Imports InTheHand.Data
Imports InTheHand.Data.Adoce
Imports C1.Win.C1FlexGrid

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that handlers in the class can attach to it with Handles.
    ''' </summary>
    Public WithEvents Feld As System.Windows.Forms.DataGridTextBoxColumn

    ''' <summary>
    ''' Walks every record by setting AbsolutePosition from 1 to rs.Count, and every field within
    ''' each record, looking for TextBox6's text without regard to case; on a hit it overwrites the
    ''' first occurrence with TextBox7's text and saves, asking first when CheckBox1 is checked.
    ''' </summary>
    Private Sub Button27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button27.Click

        ' Any failing step is skipped and the loop carries on with the next statement.
        On Error Resume Next

        If Share = True Then
            msgShare()
            Exit Sub
        End If

        ' InStr with an empty search string returns 1, so an empty TextBox6 would count as a hit
        ' in every field; stopping here prevents that.
        If TextBox6.Text = "" Then
            Exit Sub
        End If

        ' The panel is switched off for the run; the GotFocus handlers below switch it back on
        ' when tast is set.
        If tast Then
            InputPanel1.Enabled = False
        End If

        Me.Refresh()

        Dim wert, feldNr, x
        Dim ReplaceMessage
        Dim i, ii
        ' Record count and last field index are read once before the loops start.
        Dim anzahl As Object = rs.Count
        Dim felder As Object = rs.Fields.Count - 1
        For i = 1 To anzahl
            rs.AbsolutePosition = i
            ' Percentage of records done, e.g. record 3 of 8 gives 37.5, which becomes 38 when
            ' assigned to the bar.
            ii = (i * 100) / anzahl
            ProgressBar1.Value = ii
            For feldNr = 0 To felder
                wert = rs.Fields(feldNr).Value
                ' A value that cannot be searched, such as a null, leaves x at 0 and the field as it is.
                x = 0
                ' Both sides are lowercased so the match ignores case; InStr gives the 1-based
                ' start of the first match, e.g. "Main Street" searched for "street" gives 6.
                x = InStr(LCase(wert), LCase(TextBox6.Text))
                If x > 0 Then
                    If CheckBox1.Checked = True Then
                        ' With Sprache neither 0 nor 1, ReplaceMessage stays empty, matches
                        ' neither Cancel nor No, and the field is replaced without asking.
                        If Sprache = 0 Then
                            ReplaceMessage = MsgBox("Datensatz: " & i & vbCrLf _
                            & "Feld: " _
                            & rs.Fields(feldNr).Name & vbCrLf _
                            & "Wort: " & wert & vbCrLf _
                            , vbYesNoCancel, "Ersetzen?")
                        End If
                        If Sprache = 1 Then
                            ReplaceMessage = MsgBox("Record: " & i & vbCrLf _
                            & "Field: " _
                            & rs.Fields(feldNr).Name & vbCrLf _
                            & "Word: " & wert & vbCrLf _
                            , vbYesNoCancel, "Replace?")
                        End If
                        ' Cancel ends the whole run without the closing sound, and No skips only
                        ' this field. Any other answer falls through to the replacement.
                        If ReplaceMessage = vbCancel Then
                            Exit Sub
                        ElseIf ReplaceMessage = vbNo Then
                            ' The label sits just before Next feldNr, so skipping goes on with the
                            ' next field of the same record.
                            GoTo finish
                        Else
                            'Do the replacement
                        End If
                    End If

                    ' TextBox8 serves as a scratch editor: selecting from x - 1 (0-based) for the
                    ' search length and assigning SelectedText swaps only the first match, e.g.
                    ' "Main Street" with x = 6 selects 6 characters from index 5, and "Road" gives
                    ' "Main Road".
                    TextBox8.Text = wert
                    TextBox8.SelectionStart = x - 1
                    TextBox8.SelectionLength = Len(TextBox6.Text)
                    TextBox8.SelectedText = TextBox7.Text
                    ' Each changed field is written and saved at once, before the next field is
                    ' checked.
                    rs.Fields(feldNr).Value = TextBox8.Text
                    rs.Update()
                End If
finish:
            Next
        Next

        ' Reached only when every record has been visited; Cancel leaves earlier without the
        ' sound.
        Dim snd As New Sound
        snd.Play("\windows\alarm4.wav")

        Exit Sub

    End Sub

    Private Sub TextBox6_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6.GotFocus
        If tast Then
            InputPanel1.Enabled = True
        End If
    End Sub

    Private Sub TextBox7_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox7.GotFocus
        If tast Then
            InputPanel1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Show keeps the form modeless, and each click creates another instance.
    ''' </summary>
    Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click
        Dim frm4 As New Form4
        frm4.Show()
    End Sub

    ''' <summary>
    ''' Renames the table selected in ListView2 to the name typed into an InputBox prefilled with
    ''' the current name.
    ''' </summary>
    Private Sub MenuItem29_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem29.Click
        On Error Resume Next

        Call unvisible()

        Dim x As Object = Nothing
        Dim y = ListView2.SelectedIndices(0)
        tabelle = ListView2.Items(y).Text

        If Sprache = 0 Then
            x = InputBox("Tabelle: '" & tabelle & "'", "Umbenennen...", tabelle)
        End If

        If Sprache = 1 Then
            x = InputBox("Rename this table: '" & tabelle & "'", "Rename...", tabelle)
        End If

        ' InputBox returns an empty string on Cancel, so Cancel and a cleared box both end here
        ' with nothing closed.
        If x = "" Then
            Exit Sub
        End If

        Me.Refresh()
        Call mouse(vbHourglass)

        ' Both grids are unbound before their recordsets are closed below.
        DataGrid1.DataSource = Nothing
        C1FlexGrid1.DataSource = Nothing

        ' All recordsets and the connection are closed and disposed, and a new connection is
        ' opened, so the ALTER TABLE runs with no other recordset open.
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

        ' Clearing here means the check after the statement reports only the ALTER TABLE error and
        ' none left over from the closing steps.
        Err.Clear()
        cn = New AdoceConnection
        cn.Open(dropfile)

        rs = New Recordset
        rs.Open("ALTER TABLE [" & tabelle & "] TO [" & x & "]", cn)
        If Err.Number <> 0 Then MsgBox(Err.Description, vbExclamation, MenuItem29.Text & "...")


        If tast Then
            InputPanel1.Enabled = False
        End If

        Call mouse(0)

        ' Called whether or not the rename succeeded.
        Call oeffnen()

    End Sub

    ''' <summary>
    ''' Renames the field at column col of rs; it works only in modes 1 and 3, which Button30 sets
    ''' before openTable and openForm.
    ''' </summary>
    Private Sub MenuItem30_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem30.Click
        On Error Resume Next

        If ID = 1 Or ID = 3 Then
            'Nothing
        Else
            Exit Sub
        End If

        Dim x As Object = Nothing
        Dim feldName As Object = rs.Fields(col).Name

        If Sprache = 0 Then
            x = InputBox("Tabelle: '" & tabelle & "', Feld: '" & feldName & "'", "Umbenennen...", feldName)
        End If

        If Sprache = 1 Then
            x = InputBox("Table: '" & tabelle & "', Field: '" & feldName & "'", "Field rename...", feldName)
        End If

        If x = "" Then
            Exit Sub
        End If

        Me.Refresh()
        Call mouse(vbHourglass)

        Panel22.Visible = False
        Panel44.Visible = False
        Panel00.Visible = True


        ' A nonzero State means open, so each object is closed only if it is open.
        If rs.State Then
            rs.Close()
        End If

        If rs2.State Then
            rs2.Close()
        End If

        If rs3.State Then
            rs3.Close()
        End If

        If rsTables.State Then
            rsTables.Close()
        End If

        If cn.State Then
            cn.Close()
        End If

        rs.Dispose()
        rs2.Dispose()
        rs3.Dispose()
        rsTables.Dispose()
        cn.Dispose()

        cn = New AdoceConnection
        cn.Open(dropfile)

        rs = New Recordset
        ' Cleared just before the statement, so earlier close or open errors are not reported as
        ' its failure.
        Err.Clear()
        rs.Open("ALTER TABLE [" & tabelle & "] RENAME [" & feldName & "] TO [" & x & "]", cn)
        If Err.Number <> 0 Then MsgBox(Err.Description, vbExclamation, MenuItem30.Text & "...")

        ' After the statement, rs and cn are closed and disposed again, so nothing from this
        ' handler stays open when oeffnen runs.
        If rs.State Then
            rs.Close()
        End If

        If cn.State Then
            cn.Close()
        End If

        rs.Dispose()
        cn.Dispose()

        If tast Then
            InputPanel1.Enabled = False
        End If

        Call mouse(0)
        Call oeffnen()


    End Sub

    ''' <summary>
    ''' Drops the field at column col of rs after a Yes/No confirmation, under the same mode check
    ''' and reopen sequence as the field rename.
    ''' </summary>
    Private Sub MenuItem32_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem32.Click
        On Error Resume Next

        If ID = 1 Or ID = 3 Then
            'Nothing
        Else
            Exit Sub
        End If

        Dim x As Object = Nothing
        Dim feldName As Object = rs.Fields(col).Name


        If Sprache = 0 Then
            x = MsgBox("Wollen Sie in der Tabelle: '" & tabelle & "' das Feld: '" & feldName & "' löschen?", vbQuestion Or vbYesNo, "Löschen...")
        End If

        If Sprache = 1 Then
            x = MsgBox("Would you like delete this Field '" & feldName & "' in Table: '" & tabelle & "'", vbQuestion Or vbYesNo, "Delete Field...")
        End If

        ' Any result but No goes on to drop the field.
        If x = vbNo Then
            Exit Sub
        End If

        Me.Refresh()
        Call mouse(vbHourglass)

        Panel22.Visible = False
        Panel44.Visible = False
        Panel00.Visible = True


        If rs.State Then
            rs.Close()
        End If

        If rs2.State Then
            rs2.Close()
        End If

        If rs3.State Then
            rs3.Close()
        End If

        If rsTables.State Then
            rsTables.Close()
        End If

        If cn.State Then
            cn.Close()
        End If

        rs.Dispose()
        rs2.Dispose()
        rs3.Dispose()
        rsTables.Dispose()
        cn.Dispose()

        cn = New AdoceConnection
        cn.Open(dropfile)

        rs = New Recordset
        Err.Clear()
        rs.Open("ALTER TABLE [" & tabelle & "] DROP [" & feldName & "]", cn)
        If Err.Number <> 0 Then MsgBox(Err.Description, vbExclamation, MenuItem32.Text & "...")

        If rs.State Then
            rs.Close()
        End If

        If cn.State Then
            cn.Close()
        End If

        rs.Dispose()
        cn.Dispose()

        If tast Then
            InputPanel1.Enabled = False
        End If

        Call mouse(0)
        Call oeffnen()
    End Sub

    ''' <summary>
    ''' Reads the help text file for the current language from Pfad, adds a note on printing it, and
    ''' shows the result through MsgBoxB.
    ''' </summary>
    Private Sub MenuItem23_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem23.Click
        On Error Resume Next

        Dim cr As Object = vbCrLf

        Dim x, datei

        If Sprache = 0 Then
            datei = Pfad & "Access Manager-de.txt"
        End If

        If Sprache = 1 Then
            datei = Pfad & "Access Manager-en.txt"
        End If

        ' Encoding.Default reads the file in the device's default code page.
        Dim reader = New System.IO.StreamReader(CStr(datei), System.Text.Encoding.Default)
        x = reader.ReadToEnd
        reader.Close()

        If Sprache = 0 Then
            x = x + ( _
            cr & cr & "Drucken der Hilfedatei:" & cr & "Kopieren Sie die Datei '" & datei & "' auf den Desktop PC und drucken Sie sie aus.")
        End If

        If Sprache = 1 Then
            x = x + ( _
           cr & cr & "Print the helpfile:" & cr & "Copy the file '" & datei & "' to your desktop pc and print it.")
        End If

        MsgBoxB(x, vbQuestion, MenuItem6.Text & "...")
        Exit Sub

    End Sub

    Private Sub MenuItem7_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        On Error Resume Next

        Dim frm5 As New Form5
        frm5.Show()


    End Sub

    ''' <summary>
    ''' The Boolean becomes the string "True" or "False" in TextBox2.
    ''' </summary>
    Private Sub CheckBox2_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckStateChanged
        TextBox2.Text = CheckBox2.Checked
    End Sub

    Private Sub Button28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button28.Click
        dsneu()
    End Sub

    Private Sub Button29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button29.Click
        dsneu()
    End Sub

    ''' <summary>
    ''' Reopens rs4 on the table chosen in ComboBox2 and lists its field names in ComboBox3, which
    ''' supplies the column for Button30's WHERE clause.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        On Error Resume Next
        Dim tb As Object = ComboBox2.SelectedItem
        ComboBox3.Items.Clear()
        If rs4.State Then
            rs4.Close()
        End If
        rs4 = New Recordset
        rs4.Open("SELECT * FROM [" & tb & "]", cn, LockType.Optimistic)
        Dim fld As Field
        Dim sName As Object
        For Each fld In rs4.Fields
            sName = fld.Name.ToString
            ComboBox3.Items.Add(sName)
        Next
    End Sub

    Private Sub PictureBox12_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Builds abfrage from the chosen table, column and typed value, then opens it as a table view
    ''' (ID 1) or a form view (ID 3), depending on the radio buttons.
    ''' </summary>
    Private Sub Button30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button30.Click
        If TextBox10.Text = "" Then
            Exit Sub
        End If

        ' The value is inserted exactly as typed, without quotes, so a text comparison needs the
        ' user to type the quotes.
        abfrage = "SELECT * FROM [" & ComboBox2.SelectedItem & "] WHERE [" & ComboBox3.SelectedItem & "] = " & TextBox10.Text
        filterx = "*"

        If RadioButton7.Checked = True Then
            ID = 1
            openTable(tabelle, filterx)
        End If

        If RadioButton6.Checked = True Then
            ID = 3
            openForm(tabelle, filterx)
        End If

        ' abfrage holds the query only during the open calls above and is set back to "-1"
        ' afterward.
        abfrage = "-1"
    End Sub

    Private Sub DataGrid1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.CurrentCellChanged

    End Sub

    Private Sub Button31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button31.Click
        Dim cr As Object = vbCrLf
        Dim ret

        If Sprache = 0 Then
            ret = "Klicken Sie in eine Spalte (beliebiges Feld) und drücken danach" _
            & " die Taste 'Sort'. Die Spalte wird nun sortiert angezeigt." & cr
        End If

        If Sprache = 1 Then
            ret = "Please click in a column (any field) and press the button 'Sort'." _
            & " The column view is sort now." & cr
        End If

        MsgBoxB(ret, vbInformation, "Sort...")

    End Sub

    ''' <summary>
    ''' Hides Panel33, puts Panel00 back at the top position 16, and restores the previous view
    ''' through lastview().
    ''' </summary>
    Private Sub Button32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button32.Click
        Panel33.Visible = False
        Panel00.Top = 16
        Panel00.Visible = True
        lastview()
    End Sub

    Private Sub TextBox12_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox12.GotFocus
        If tast Then
            InputPanel1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Remembers the current mode in IDX, takes the table from ListView2 when tabelle is empty, and
    ''' switches to mode 8 before showing the table name and calling Annimation().
    ''' </summary>
    Private Sub MenuItem33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem33.Click
        On Error Resume Next

        IDX = ID

        Call unvisible()

        If tabelle = "" Then
            Dim y = ListView2.SelectedIndices(0)
            tabelle = ListView2.Items(y).Text
        End If


        ' Warns and stops if there is still no table name after the ListView2 fallback.
        If Sprache = 0 Then
            If tabelle = "" Then
                MsgBox("Bitte Tabelle auswählen.", vbInformation, "Tabelle...")
                Exit Sub
            End If
        End If

        If Sprache = 1 Then
            If tabelle = "" Then
                MsgBox("Please select a table.", vbInformation, "Table...")
                Exit Sub
            End If
        End If

        ' The new mode is also copied to IDY, while IDX keeps the mode that was active before.
        ID = 8
        IDY = ID


        TextBox11.Text = tabelle
        Call Annimation()

    End Sub

End Class
