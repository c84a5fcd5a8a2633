' Switches the form between its pages and opens a database table into a grid. Annimation hides
' every content panel, optionally slides the header panel Panel00 up, sets the caption in Label2
' from the page number ID and the language Sprache (0 German, 1 English), then slides the page's
' panel in from the right. openTable sets ID to 1 and calls Annimation, then opens the shared
' recordset rs on connection cn. It uses a saved query (abfrage), a plain SELECT, or a WHERE
' clause built from a search text, and binds the result to DataGrid1.
Imports InTheHand.Data.Adoce

Partial Public Class Form1

  Inherits System.Windows.Forms.Form

  Public Sub Annimation()
    On Error Resume Next
    ' Power works as a busy flag: a call made while a page change is running returns at once.
    ' Under On Error Resume Next the closing assignment still runs after a failed step.
    If Power = False Then Exit Sub
    If tast = True Then InputPanel1.Enabled = False
    Power = False
    Panel11.Visible = False
    Panel22.Visible = False
    Panel44.Visible = False
    Panel66.Visible = False
    Panel77.Visible = False
    Panel88.Visible = False
    Panel99.Visible = False
    Panel33.Visible = False
    Button23.Visible = False
    MenuItem4.Enabled = False
    Dim x As Object, b As Panel
    If anni Then
      ' With animation on, the header moves from 16 to -160 in steps of 8, which is 23 redrawn
      ' positions.
      For x = 16 To -160 Step -8
        Panel00.Top = x
        Refresh()
      Next
    Else
      Panel00.Top = -160
    End If
    Refresh()
    ' ID -1 clears the caption and shows Panel00. IDs 1 and 3 also enable MenuItem4. IDs 4 to 7
    ' show only Button23. ID 0 shows neither, and IDs 2 and 8 leave the caption unchanged.
    Select Case ID
      Case -1
        Label2.Text = ""
        Panel00.Visible = True
      Case 0
        If Sprache = 0 Then
          Label2.Text = "Öffnen"
        End If
        If Sprache = 1 Then
          Label2.Text = "Open"
        End If
      Case 1
        If Sprache = 0 Then
          Label2.Text = "Tabellenansicht"
        End If
        If Sprache = 1 Then
          Label2.Text = "Table View"
        End If
        Button23.Visible = True
        MenuItem4.Enabled = True
      Case 3
        If Sprache = 0 Then
          Label2.Text = "Formularansicht"
        End If
        If Sprache = 1 Then
          Label2.Text = "Form View"
        End If
        Button23.Visible = True
        MenuItem4.Enabled = True
      Case 4
        If Sprache = 0 Then
          Label2.Text = "Eigenschaften"
        End If
        If Sprache = 1 Then
          Label2.Text = "Properties"
        End If
        Button23.Visible = True
      Case 5
        If Sprache = 0 Then
          Label2.Text = "Abfrage"
        End If
        If Sprache = 1 Then
          Label2.Text = "Query"
        End If
        Button23.Visible = True
      Case 6
        If Sprache = 0 Then
          Label2.Text = "Tabelle: " & tabelle
        End If
        If Sprache = 1 Then
          Label2.Text = "Table: " & tabelle
        End If
        Button23.Visible = True
      Case 7
        Button23.Visible = True
    End Select
    Refresh()
    ' No case matches ID -1 or 2, so b stays Nothing. The b statements then raise errors that On
    ' Error Resume Next passes over.
    Select Case ID
      Case 0
        b = Panel11
      Case 1
        b = Panel22
      Case 3
        b = Panel44
      Case 4
        b = Panel66
      Case 5
        b = Panel77
      Case 6
        b = Panel88
      Case 7
        b = Panel99
      Case 8
        b = Panel33
    End Select
    b.Left = Me.Width
    b.Top = 16
    b.Visible = True
    If anni Then
      ' For a form 240 pixels wide, the panel is drawn at 240, 220, … 0, which is 13 steps.
      For x = Me.Width To 0 Step -20
        b.Left = x
        b.Refresh()
      Next
    Else
      b.Left = 0
    End If
    Power = True
  End Sub

  ''' <summary>
  ''' A filterx of "*" means no filter. Any other text is searched across all fields, or only in the
  ''' column chosen in ComboBox5 when CheckBox3 is set.
  ''' </summary>
  Public Sub openTable(ByVal TableName, ByVal filterx)
    On Error Resume Next
    Dim fi, x, x1, nf, fi6, fi7, fi8, fi5 As Object
    Dim fi2, fi3, fild, newfilter As Object
    DataGrid1.Visible = False
    tabelle = TableName
    mmx.Enabled = True
    ID = 1
    ' Annimation shows Panel22 and its caption, which the next lines replace with a caption that
    ' includes the table name.
    Annimation()
    If Sprache = 0 Then
      Label2.Text = ("Tabellenansicht: ") & TableName
    End If
    If Sprache = 1 Then
      Label2.Text = ("Table View: ") & TableName
    End If
    Refresh()
    mouse(vbHourglass)

    ' The grid is unbound before rs is closed and replaced.
    DataGrid1.DataSource = Nothing

    Dim x2, x3 As Object
    Refresh()
    x2 = ""
    If rs.State <> 0 Then rs.Close()
    rs = New Recordset
    ' Clearing here means the error check after opening sees only errors raised while opening and
    ' filtering.
    Err.Clear()

    ' An abfrage other than "-1" is opened as written, and filterx and sort are ignored.
    If abfrage <> "-1" Then
      rs.Open(abfrage, cn, LockType.Optimistic)

    Else

      If sort <> -1 Then
        rs.Open("SELECT * FROM [" & TableName & "]", cn, LockType.Optimistic)
        ' sort is a field index, so the table is opened once only to read the column name. For
        ' example, sort = 2 gives " ORDER BY [name of third field] ASC". Resetting sort to -1
        ' applies the order to this call only.
        x2 = " ORDER BY [" & rs.Fields(sort).Name.ToString & "] ASC"
        sort = -1
      End If
      If filterx = "*" Then
        If rs.State <> 0 Then rs.Close()
        rs.Open("SELECT * FROM [" & TableName & "]" & x2, cn, LockType.Optimistic)
      Else

        nf = ""

        fi6 = Mid(filterx, 2, 255)
        fi7 = Mid(filterx, 3, 255)
        fi8 = Mid(filterx, 1, 255)
        x3 = Mid(filterx, 1, 1)

        ' Assigning a string to Char keeps its first character. So fi is True when the second or
        ' third character of the filter is a digit, and fi5 is True when the first is. For ">25",
        ' x3 is ">" and fi is True.
        If Char.IsNumber(fi6) Or Char.IsNumber(fi7) Then fi = True
        If Char.IsNumber(fi8) Then fi5 = True


        ' wähle alle datensätze 
        If CheckBox3.Checked = False Or ComboBox5.Text = "*" Then
          rs.Open("SELECT * FROM [" & TableName & "]", cn, LockType.Optimistic)
          ' Each field adds one clause ending in " OR ", and the trailing " OR " is cut off after
          ' the loop.
          For Each fie As InTheHand.Data.Adoce.Field In rs.Fields
            fi2 = fie.Type
            fi3 = fie.DefinedSize
            x = False
            x1 = False
            If fi = False Then
              If fi2 = DbType.StringFixedLength Or fi2 = DbType.String Then
                x = True
                fild = 1
              End If
            End If

            If fi = True Then
              ' ALLE NUMMERISCHE SPALTEN UND ABFRAGE BEGINNT MIT NUMMER 
              If (fi2 = DbType.Int32) And (x3 = "=" Or x3 = ">" Or x3 = "<") Then
                x1 = True
                fild = 2
              End If
            End If

            ' When the first character is a digit and no other case applies, fild keeps its value
            ' from the previous field.
            If x = False And x1 = False And fi5 = False Then fild = 3 ' RESET ALLE

            ' EIGENTLICH NOCH PERFEKTER FÜR SUCHE
            If x3 = "=" Or x3 = ">" Or x3 = "<" Then fild = 2

            ' sollte für die größe passen d.h. die zahlen 25 sollten nur in felder gehen mit min. 2 zeichen lang!!!
            If Len(filterx) <= fi3 Then
              ' Fields whose DefinedSize is shorter than the filter text get no clause.
              Select Case fild
                Case 1, 3
                  newfilter = filterx
                  newfilter = Replace(newfilter, "=", "")
                  newfilter = Replace(newfilter, ">", "")
                  newfilter = Replace(newfilter, "<", "")
                  ' Operator characters are removed and quotes are doubled. "O'Neil" becomes
                  ' "[Name] LIKE '%O''Neil%' OR ".
                  nf = nf & "[" & fie.Name.ToString & "] LIKE '%" & Replace(newfilter, "'", "''") & "%' OR "
                Case 2
                  ' The filter is appended unchanged as a comparison. ">25" gives "[Age] >25 OR ".
                  nf = nf & "[" & fie.Name.ToString & "] " & filterx & " OR "
                Case Else
                  nf = nf & "[" & fie.Name.ToString & "] LIKE '%" & Replace(filterx, "'", "''") & "%' OR "
              End Select
            End If
          Next fie


          If rs.State <> 0 Then rs.Close()
          ' A filter longer than every field matches no record.
          If nf = "" Then nf = "1 = 0 OR "
          ' ENTFERNE AUSLADEZEICHEN (1=E, 2=E, oder)
          nf = Mid(nf, 1, Len(nf) - 4)
          nf = Trim(nf)
          ' TextBox2 shows the fild chosen for the last field.
          TextBox2.Text = fild
          col = -1
        Else


          ' The single column named in ComboBox5 gets the same choice of match, with no " OR " to
          ' remove.
          x = False
          x1 = False
          If fi = False Then
            If fi2 = DbType.StringFixedLength Or fi2 = DbType.String Then
              x = True
              fild = 1
            End If
          End If

          If fi = True Then
            ' ALLE NUMMERISCHE SPALTEN UND ABFRAGE BEGINNT MIT NUMMER 
            If (fi2 = DbType.Int32) And (x3 = "=" Or x3 = ">" Or x3 = "<") Then
              x1 = True
              fild = 2
            End If
          End If

          If x = False And x1 = False And fi5 = False Then fild = 3 ' RESET ALLE

          ' EIGENTLICH NOCH PERFEKTER FÜR SUCHE
          If x3 = "=" Or x3 = ">" Or x3 = "<" Then fild = 2


          Select Case fild
            Case 1, 3
              newfilter = filterx
              newfilter = Replace(newfilter, "=", "")
              newfilter = Replace(newfilter, ">", "")
              newfilter = Replace(newfilter, "<", "")
              nf = nf & "[" & ComboBox5.SelectedItem & "] LIKE '%" & Replace(newfilter, "'", "''") & "%'"
            Case 2
              nf = nf & "[" & ComboBox5.SelectedItem & "] " & filterx
            Case Else
              nf = nf & "[" & ComboBox5.SelectedItem & "] LIKE '%" & Replace(filterx, "'", "''") & "%'"
          End Select
        End If


        If rs.State <> 0 Then rs.Close()
        Err.Clear()
        ' The WHERE clause comes before the ORDER BY text held in x2.
        rs.Open("SELECT * FROM [" & TableName & "]" & " WHERE " & nf & x2, cn, LockType.Optimistic)
      End If
    End If
    ' A filter or query that the database refuses is reported; the view shows no records.
    If Err.Number <> 0 Then MsgBox(Err.Description, vbExclamation, Label2.Text)
    ' rs.Count is reported even when the open failed.
    If Sprache = 0 Then
      Label6.Text = rs.Count & " Datensätze"
    End If
    If Sprache = 1 Then
      Label6.Text = rs.Count & " Records"
    End If

    ' binde data
    Dim tableStyle As System.Windows.Forms.DataGridTableStyle
    Dim column As System.Windows.Forms.DataGridTextBoxColumn

    tableStyle = New System.Windows.Forms.DataGridTableStyle
    tableStyle.GridColumnStyles.Clear()
    ' The grid takes a new style of the same name only while it is bound, so rs is bound first.
    DataGrid1.DataSource = rs
    ' An edit box the grid closed while it was hidden stays shown, so its boxes are hidden here; the
    ' scroll bars come back when the grid lays itself out.
    For Each box As Control In DataGrid1.Controls
      box.Visible = False
    Next
    DataGrid1.TableStyles.Clear()

    ' The style applies to the bound list whose name matches the recordset's source text.
    tableStyle.MappingName = rs.Source
    For Each Fields As InTheHand.Data.Adoce.Field In rs.Fields
      column = New System.Windows.Forms.DataGridTextBoxColumn
      column.MappingName = Fields.Name
      column.HeaderText = Fields.Name
      ' Null values show as empty cells.
      column.NullText = ""
      tableStyle.GridColumnStyles.Add(column)
    Next

    DataGrid1.TableStyles.Add(tableStyle)
    ' Binding again after the style is added makes the grid lay out the new columns.
    DataGrid1.DataSource = rs
    DataGrid1.Visible = True
    mouse(0)
    Timer1.Enabled = True
  End Sub


End Class
