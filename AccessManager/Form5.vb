' Lets the user pick a database file and a table name, collect field names with SQL types in a
' list, and then create the table. Button2 adds a field row after checking the name against the
' file's existing tables and the list; each row starts as text, and the list's context menu
' changes its type. MenuItem2 creates the database file when a path is given, builds a CREATE
' TABLE statement from the rows in list order, runs it over a new connection, then hides the form
' and calls oeffnen. State is shared through module-level values such as dropfile, Sprache, tast,
' cn and the recordsets.
Imports InTheHand.Data.Adoce

Public Class Form5

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub Form5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' TextBox1 starts with the current dropfile path; Button2 and MenuItem2 later copy
        ' whatever it then holds back into dropfile.
        TextBox1.Text = dropfile

        ' TEX6 is given a reference to the TextBox1 control itself, not a copy of its text.
        TEX6 = TextBox1

        ' The context menu reads Sprache itself for its Remove label, so it does not depend on
        ' initsprache running first.
        AddContextmenu()
        initsprache()
        display()
    End Sub

    Sub display()

        ' Subtracting the left offset twice gives equal margins on both sides; with Width 240 and
        ' Left 4 the list is 232 wide.
        ListView1.Width = Me.Width - ListView1.Left * 2
        ListView1.Height = Me.Height - ListView1.Top - 4

        ' The help button sits at the bottom of the client area, which the menu does not take.
        Button5.Top = Me.ClientSize.Height - Button5.Height - 4

        TextBox1.Width = Me.Width - TextBox1.Left - 4
        TextBox2.Width = Me.Width - TextBox2.Left - 4
        ' TextBox3 leaves room for Button2 plus two 4-pixel gaps: with Width 240, Button2 40 wide
        ' and TextBox3 at 60, the box is 132 wide and ends at 192, and Button2 starts at 196.
        TextBox3.Width = Me.Width - TextBox3.Left - Button2.Width - 8

        Button2.Left = Me.Width - Button2.Width - 4
    End Sub
    Sub initsprache()
        ' Sprache 0 keeps the designer's texts; any other value switches to English, while the
        ' message boxes elsewhere test for 0 and 1 separately.
        If Sprache = 0 Then
        Else

            Me.Text = "New DB/Table..."
            Button1.Text = "Filename.."
            Label1.Text = "New Table:"
            Label2.Text = "New Field:"
            Button2.Text = "Add"

            ListView1.Columns(0).Text = "Fieldname"
            ListView1.Columns(1).Text = "Fieldtype"
            MenuItem1.Text = "Cancel"

        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' opensave is set before TL is shown, so the value 2 is already in place when TL appears.
        opensave = 2
        TL.Show()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' With errors resumed, a failing step such as opening a missing file is passed over and
        ' the remaining checks still run.
        On Error Resume Next
        If TextBox2.Text = "" Then Exit Sub
        If TextBox3.Text = "" Then Exit Sub

        If tast Then
            InputPanel1.Enabled = False
        End If

        Err.Clear()

        ' A fresh connection is made on every click; any error from closing it before it is open
        ' is passed over.
        cn = New AdoceConnection

        dropfile = TextBox1.Text


        cn.Close()
        cn.Open(dropfile)
        rsTables = New Recordset

        rsTables.Open("MSysTables", cn)

        ' Only rows with TableFlags 0 are compared, and case is ignored, so a new "Orders" clashes
        ' with an existing "orders".
        For Each flds As FieldCollection In rsTables
            If flds("TableFlags").Value = 0 Then

                Dim info
                info = LCase(flds("TableName").ToString())
                If info = LCase(TextBox2.Text) Then

                    ' Only Sprache 0 or 1 shows a message; with any other value the handler still
                    ' leaves without adding the field.
                    If Sprache = 0 Then
                        MsgBox("Tabelle: '" & TextBox2.Text & "' ist schon vorhanden, bitte wählen Sie einen anderen Tabellennamen.", vbInformation, "Tabelle...")
                    End If
                    If Sprache = 1 Then
                        MsgBox("Table: '" & TextBox2.Text & "' exist, Please choice another tablename", vbInformation, "Table...")
                    End If

                    rsTables.Close()
                    Exit Sub
                End If
            End If
        Next flds
        rsTables.Close()

        Dim i
        ' Field names are compared case-insensitively against the first column of every row
        ' already in the list.
        For i = 0 To ListView1.Items.Count - 1 Step 1
            Dim info
            info = LCase(ListView1.Items(i).Text)
            If info = LCase(TextBox3.Text) Then

                If Sprache = 0 Then
                    MsgBox("Feld: '" & TextBox3.Text & "' ist schon vorhanden, bitte wählen Sie einen anderen Feldnamen.", vbInformation, "Feldname...")
                End If
                If Sprache = 1 Then
                    MsgBox("Field: '" & TextBox3.Text & "' exist, please use another fieldname", vbInformation, "Fieldname...")
                End If
                Exit Sub

            End If
        Next i

        ' IsNumeric tests the whole name, so "12" and "1.5" are refused while "1abc" passes.
        If IsNumeric(TextBox3.Text) Then

            If Sprache = 0 Then
                MsgBox("Zahlen am Anfang des Feldes nicht erlaubt, bitte wählen Sie einen anderen Feldnamen.", vbInformation, "Feldname...")
            End If
            If Sprache = 1 Then
                MsgBox("Numbers as fieldname not allowable, please create another fieldname.", vbInformation, "Fieldname...")
            End If
            Exit Sub

        End If



        Dim Item As ListViewItem

        ' A new row gets "text" as its type in the second column, which the context menu handlers
        ' overwrite later.
        Item = New ListViewItem

        Item.Text = TextBox3.Text

        Item.SubItems.Add("text")
        Item.ImageIndex = 0

        ListView1.Items.Add(Item)


    End Sub

    ''' <summary>
    ''' Builds ten menu items: eight field types, a separator at index 8 with no handler, and the
    ''' Remove item at index 9.
    ''' </summary>
    Sub AddContextmenu()
        Dim cmenu As New ContextMenu()
        ListView1.ContextMenu = cmenu
        Dim cmenuItem0 As New MenuItem()
        Dim cmenuItem1 As New MenuItem()
        Dim cmenuItem2 As New MenuItem()
        Dim cmenuItem3 As New MenuItem()
        Dim cmenuItem4 As New MenuItem()
        Dim cmenuItem5 As New MenuItem()
        Dim cmenuItem6 As New MenuItem()
        Dim cmenuItem7 As New MenuItem()
        Dim cmenuItem8 As New MenuItem()
        Dim cmenuItem9 As New MenuItem()

        cmenuItem0.Text = "bit"
        cmenuItem1.Text = "datetime"
        cmenuItem2.Text = "float"
        cmenuItem3.Text = "smallint"
        cmenuItem4.Text = "int"
        cmenuItem5.Text = "varchar(50)"
        cmenuItem6.Text = "varchar(255)"
        cmenuItem7.Text = "text"
        cmenuItem8.Text = "-"
        If Sprache = 0 Then
            cmenuItem9.Text = "Enfernen"
        End If
        If Sprache = 1 Then
            cmenuItem9.Text = "Remove"
        End If


        cmenu.MenuItems.Add(cmenuItem0)
        cmenu.MenuItems.Add(cmenuItem1)
        cmenu.MenuItems.Add(cmenuItem2)
        cmenu.MenuItems.Add(cmenuItem3)
        cmenu.MenuItems.Add(cmenuItem4)
        cmenu.MenuItems.Add(cmenuItem5)
        cmenu.MenuItems.Add(cmenuItem6)
        cmenu.MenuItems.Add(cmenuItem7)
        cmenu.MenuItems.Add(cmenuItem8)
        cmenu.MenuItems.Add(cmenuItem9)

        AddHandler cmenuItem0.Click, AddressOf cmenuItem0_Click
        AddHandler cmenuItem1.Click, AddressOf cmenuItem1_Click
        AddHandler cmenuItem2.Click, AddressOf cmenuItem2_Click
        AddHandler cmenuItem3.Click, AddressOf cmenuItem3_Click
        AddHandler cmenuItem4.Click, AddressOf cmenuItem4_Click
        AddHandler cmenuItem5.Click, AddressOf cmenuItem5_Click
        AddHandler cmenuItem6.Click, AddressOf cmenuItem6_Click
        AddHandler cmenuItem7.Click, AddressOf cmenuItem7_Click
        AddHandler cmenuItem9.Click, AddressOf cmenuItem9_Click
    End Sub
    ''' <summary>
    ''' Each type handler writes its type into the second column of the first selected row; with
    ''' errors resumed, a click with no row selected shows no error.
    ''' </summary>
    Private Sub cmenuItem0_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error Resume Next
        Dim ind
        ind = Me.ListView1.SelectedIndices.Item(0)


        Me.ListView1.Items(ind).SubItems(1).Text = "bit"

    End Sub

    Private Sub cmenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error Resume Next
        Dim ind
        ind = Me.ListView1.SelectedIndices.Item(0)

        Me.ListView1.Items(ind).SubItems(1).Text = "datetime"
    End Sub
    Private Sub cmenuItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error Resume Next
        Dim ind
        ind = Me.ListView1.SelectedIndices.Item(0)

        Me.ListView1.Items(ind).SubItems(1).Text = "float"
    End Sub
    Private Sub cmenuItem3_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error Resume Next
        Dim ind
        ind = Me.ListView1.SelectedIndices.Item(0)

        Me.ListView1.Items(ind).SubItems(1).Text = "smallint"
    End Sub
    Private Sub cmenuItem4_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error Resume Next
        Dim ind
        ind = Me.ListView1.SelectedIndices.Item(0)


        Me.ListView1.Items(ind).SubItems(1).Text = "int"
    End Sub
    Private Sub cmenuItem5_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error Resume Next
        Dim ind
        ind = Me.ListView1.SelectedIndices.Item(0)


        Me.ListView1.Items(ind).SubItems(1).Text = "varchar(50)"
    End Sub
    Private Sub cmenuItem6_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error Resume Next
        Dim ind
        ind = Me.ListView1.SelectedIndices.Item(0)


        Me.ListView1.Items(ind).SubItems(1).Text = "varchar(255)"
    End Sub
    Private Sub cmenuItem7_Click(ByVal sender As Object, ByVal e As System.EventArgs)


        On Error Resume Next
        Dim ind
        ind = Me.ListView1.SelectedIndices.Item(0)


        Me.ListView1.Items(ind).SubItems(1).Text = "text"
    End Sub
    ''' <summary>
    ''' Remove deletes only the first selected row, even when several are selected.
    ''' </summary>
    Private Sub cmenuItem9_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error Resume Next
        Dim ind
        ind = Me.ListView1.SelectedIndices.Item(0)

        Me.ListView1.Items.RemoveAt(ind)
    End Sub
    ''' <summary>
    ''' Each text box turns the input panel on when it gains focus, provided tast is set; Button2
    ''' turns it off again.
    ''' </summary>
    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        If tast Then
            InputPanel1.Enabled = True
        End If
    End Sub

    Private Sub TextBox2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.GotFocus
        If tast Then
            InputPanel1.Enabled = True
        End If
    End Sub

    Private Sub TextBox3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.GotFocus
        If tast Then
            InputPanel1.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Checking the box empties TextBox1, and an empty path makes MenuItem2 skip creating a
    ''' database file.
    ''' </summary>
    Private Sub CheckBox1_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckStateChanged
        If CheckBox1.Checked = False Then
            TextBox1.Text = dropfile
        End If
        If CheckBox1.Checked = True Then
            TextBox1.Text = ""
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        Dim message As Object
        message = vbCrLf

        If Sprache = 0 Then
            message = "Sie können den Feldtyp ändern, in dem Sie länger auf den Listeintrag drücken."
            Call MsgBoxB(message, vbQuestion, "Feldtyp")
        Else
            message = "You can change the fieldtype: press longer on listentry."
            Call MsgBoxB(message, vbQuestion, "Fieldtype")
        End If

    End Sub

    ''' <summary>
    ''' Layout is recomputed on every resize, because display only sets sizes from the current form
    ''' size.
    ''' </summary>
    Private Sub Form5_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        display()
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        ' Hiding rather than closing keeps the form instance and its list rows for the next time
        ' it is shown.
        Me.Hide()
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        ' Errors are resumed and then tested through Err.Number at two points: after creating the
        ' file and after creating the table.
        On Error Resume Next

        Dim ende
        Dim x As Integer

        ' With an empty list ende is -1, the loop does not run, sql1 stays Nothing, and the
        ' statement becomes "create table [T] ()".
        ende = ListView1.Items.Count - 1


        Dim field As Object
        Dim ftype As Object
        Dim sql As Object
        Dim sql1 As String

        ' The cursor is reset with mouse(0) on each path that leaves the handler after this point.
        mouse(vbHourglass)

        rs3 = New Recordset

        ' dropfile is taken from TextBox1 here, so the connection opened later uses the same path
        ' as the file created just below.
        dropfile = TextBox1.Text

        Err.Clear()

        If TextBox1.Text <> "" Then
            ' The database is created through rs3 without a connection, with the path wrapped in
            ' single quotes.
            rs3.Open("CREATE DATABASE '" & TextBox1.Text & "'")
        End If
        ' Any error other than number 57 stops here; error 57 and success both go on to create the
        ' table.
        If Err.Number <> 0 And Err.Number <> 57 Then
            mouse(0)
            MsgBox("Datenbankdatei konnte nicht erstellt werden. Bitte überprüfen Sie den Dateinamen." & vbCrLf & "Fehler: #" & Err.Number & " " & Err.Description, vbInformation, "Datei erstellen...")
            Exit Sub
        End If

        For x = 0 To ende
            field = Me.ListView1.Items(x).Text
            ftype = Me.ListView1.Items(x).SubItems(1).Text

            ' Builds the column list in list order; for items "Name text" and "Age int" it gives
            ' "[Name] text,[Age] int", with no comma after the last.
            sql1 = sql1 & "[" & field & "] " & ftype
            If x < ende Then sql1 = sql1 & ","

        Next x

        Err.Clear()

        ' The table and field names are put in brackets, so they may hold spaces or keywords; the
        ' types go in exactly as they appear in the list.
        sql = "create table [" & TextBox2.Text & "] (" & sql1 & ")"
        cn = New AdoceConnection
        cn.Open(dropfile)
        ' rs3 is closed if still open before it runs the table statement, and again afterwards, so
        ' it is not left open.
        If rs3.State <> 0 Then rs3.Close()
        rs3.Open(sql, cn)
        If rs3.State <> 0 Then rs3.Close()

        mouse(0)

        ' A table that could not be created is reported; the form stays open for another try.
        If Err.Number <> 0 Then MsgBox(Err.Description, vbExclamation, Me.Text) : oeffnen() : Exit Sub
        ' On success the form is hidden before oeffnen is called.
        Me.Hide()
        oeffnen()
    End Sub
End Class
