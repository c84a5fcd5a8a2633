' The module keeps shared state in public fields, opens a database with AdoceConnection and lists
' its tables, and stores settings and a file list as text files in the folder returned by apath.
' oeffnen opens dropfile and fills L2, C2 and C7 with the names of MSysTables rows whose
' TableFlags is 0. saveList sorts L1's item texts, removes duplicates and writes them to
' Filelist.ini, and readlist reads that file back into L1. lesen and speichern read and write
' Access Manager.ini in one fixed line order, and both end by calling schrift. Every routine runs
' under On Error Resume Next, so a failing statement is skipped and the routine carries on.
Imports System.IO
Imports InTheHand.Data.Adoce

Module AccessManager

    ''' <summary>
    ''' Used by saveList with items at 1..Count; slot 0 stays Nothing and sorts to the front,
    ''' because the default comparer ranks Nothing below any string.
    ''' </summary>
    Public files() As Object

    Public ID As Object
    Public basic As Boolean
    Public anni As Boolean
    Public lastfile As Boolean
    Public cn As AdoceConnection
    Public cn4 As AdoceConnection
    Public nn As Integer, ff As Integer
    Public IDX As Integer
    Public IDY As Integer

    Public strc As Object
    Public tabelle As String
    Public stra As String
    Public rs5 As Recordset
    Public rs4 As Recordset
    Public rs3 As Recordset
    Public rs2 As Recordset
    Public rs As Recordset
    Public rsFields As FieldCollection
    Public rsTables As Recordset
    Public filterx As String
    Public dropfile As String
    Public abfrage As String
    Public sort As Integer
    Public tast As Boolean
    Public dbcount As Integer
    Public datex As Date
    Public opensave As Object
    Public mmx As MenuItem


    Public Sub oeffnen()
        On Error Resume Next
        mouse(vbHourglass)
        MainModule.L2.Items.Clear()
        MainModule.C2.Items.Clear()
        MainModule.C7.Items.Clear()

        Dim I As Object
        MainModule.P0.Visible = False
        MainModule.FX.Refresh()
        MainModule.P0.Visible = True

        If anni = True Then
            ' With anni set, Top steps from -160 to 16 in steps of 8, which is 23 positions with a
            ' refresh at each; otherwise it jumps straight to 16.
            For I = -160 To 16 Step 8
                MainModule.P0.Top = I
                MainModule.P0.Refresh()
            Next
        Else
            MainModule.P0.Top = 16
        End If
        MainModule.FX.Refresh()

        ' Clearing here means the check below sees only an error from Open, not one left by the
        ' skipped statements above.
        Err.Clear()
        cn = New AdoceConnection
        cn.Open(dropfile)
        If Not Err.Number = 0 Then
            Dim CRLF As Object = Microsoft.VisualBasic.ControlChars.CrLf
            ' Sprache values 0 and 1 each show a message; any other value shows none but still
            ' restores the cursor and exits.
            If Sprache = 0 Then MsgBox("Fehler: #" & Err.Number & " " & Err.Description & CRLF & CRLF & "Datenbank kann nicht geöffnet werden. Wahrscheinlich ein veraltetes Datenbankformat. Kopieren Sie die .MDB Datei erneut vom Desktop PC zum Pocket PC.")
            If Sprache = 1 Then MsgBox("Error: #" & Err.Number & " " & Err.Description & CRLF & CRLF & "Can not open the Database file. Likely is it an old database format. Please copy new the database file (.MDB) from your Desktop PC to your Pocket PC.", vbOKOnly)
            mouse(0)
            Exit Sub
        End If

        Dim rss As Object
        rsTables = New Recordset
        rsTables.Open("MSysTables", cn, LockType.Optimistic)
        For Each rss In rsTables
            ' Each enumerated row is treated as a FieldCollection so its columns can be read by
            ' name.
            Dim vardat As FieldCollection = rss
            If vardat("TableFlags").Value = 0 Then
                Dim lvi As ListViewItem = New ListViewItem()
                lvi.Text = vardat("TableName").ToString()
                lvi.ImageIndex = 0
                MainModule.L2.Items.Add(lvi)
                MainModule.C2.Items.Add(lvi.Text)
                MainModule.C7.Items.Add(lvi.Text)
            End If
        Next
        rsTables.Close()
        mouse(0)
    End Sub

    Public Sub saveList()
        On Error Resume Next

        ReDim files(MainModule.L1.Items.Count)

        Dim I As Object
        Dim wort1, wort2, n, Imax As Object
        Dim lvi As ListViewItem
        For I = 0 To MainModule.L1.Items.Count - 1
            files(I + 1) = MainModule.L1.Items(I).Text
        Next
        Imax = I
        ' Example: "b","a","b" becomes {Nothing,"a","b","b"}, and reading from I + 1 skips the
        ' Nothing.
        System.Array.Sort(files)

        MainModule.L1.Items.Clear()

        For I = 0 To Imax - 1
            lvi = New ListViewItem
            lvi.Text = files(I + 1)
            MainModule.L1.Items.Add(lvi)
        Next

        ' Walking backwards keeps RemoveAt from shifting entries not yet compared, and sorting
        ' puts equal texts next to each other. In the example, index 2 ("b") is removed, leaving
        ' "a","b".
        For I = Imax - 1 To 1 Step -1
            wort1 = MainModule.L1.Items(I).Text
            wort2 = MainModule.L1.Items(I - 1).Text
            If wort1 = wort2 Then
                MainModule.L1.Items.RemoveAt(I)
            End If
        Next

        Pfad = apath()
        n = Pfad & "Filelist.ini"
        Dim out As StreamWriter = File.CreateText(n)
        ' The first line is the count and readlist relies on it; each following line holds one
        ' item text.
        out.WriteLine(MainModule.L1.Items.Count)
        For I = 0 To MainModule.L1.Items.Count - 1
            out.WriteLine(MainModule.L1.Items(I).Text)
        Next
        out.Flush()
        out.Close()
    End Sub

    Public Sub readlist()
        On Error Resume Next
        Pfad = apath()
        Dim n = Pfad & "Filelist.ini"
        Dim str1 As Object
        Dim str2 As Object
        Dim I As Object
        Dim in1 As StreamReader = File.OpenText(n)
        Dim lvi As ListViewItem
        str2 = in1.ReadLine()
        ' The count line is converted to a number for the bound, and exactly that many following
        ' lines are read.
        For I = 0 To str2 - 1
            str1 = in1.ReadLine()
            lvi = New ListViewItem()
            lvi.Text = str1
            MainModule.L1.Items.Add(lvi)
        Next
        in1.Close()
    End Sub

    Public Sub lesen()
        On Error Resume Next
        Pfad = apath()
        Dim n = Pfad & "Access Manager.ini"
        Dim in1 As StreamReader = File.OpenText(n)
        ' The lines must keep the order speichern writes them in (dropfile, tabelle, ID, ff,
        ' lastfile, anni, the three RX checks, filterx, zhx, tast); adding a setting means
        ' changing both routines at the same place.
        dropfile = in1.ReadLine()        '1 path
        tabelle = in1.ReadLine()
        ID = in1.ReadLine()        'id
        ' If a conversion fails, the assignment is skipped and the field keeps its earlier value.
        ff = CInt(in1.ReadLine)        '3 font
        lastfile = CBool(in1.ReadLine)        '4 lastfile
        anni = CBool(in1.ReadLine)        '5 menu animation
        MainModule.RX1.Checked = CBool(in1.ReadLine)
        MainModule.RX2.Checked = CBool(in1.ReadLine)
        MainModule.RX3.Checked = CBool(in1.ReadLine)
        filterx = in1.ReadLine()        'filter
        MainModule.zhx = in1.ReadLine()
        tast = CBool(in1.ReadLine)

        in1.Close()

        schrift()
    End Sub

    Public Sub speichern()
        On Error Resume Next
        Pfad = apath()
        Dim n = Pfad & "Access Manager.ini"
        ' CreateText replaces the whole file. Booleans are written as True or False, which CBool
        ' in lesen reads back.
        Dim out As StreamWriter = File.CreateText(n)
        out.WriteLine(dropfile)
        out.WriteLine(tabelle)
        out.WriteLine(ID)
        out.WriteLine(ff)
        out.WriteLine(lastfile)
        out.WriteLine(anni)
        out.WriteLine(MainModule.RX1.Checked)
        out.WriteLine(MainModule.RX2.Checked)
        out.WriteLine(MainModule.RX3.Checked)
        out.WriteLine(filterx)
        out.WriteLine(MainModule.zhx)
        out.WriteLine(tast)
        out.Flush()
        out.Close()
        schrift()
    End Sub

    Public Sub schrift()
        On Error Resume Next
        Dim fi As System.Drawing.Font
        ' ff, loaded by lesen, is used as the size in points, and one Font object is assigned to
        ' every listed control.
        fi = New System.Drawing.Font("Tahoma", ff, FontStyle.Regular)
        MainModule.L1.Font = fi
        MainModule.L3.Font = fi
        MainModule.L4.Font = fi
        MainModule.DG.Font = fi
        MainModule.CX.Font = fi
        MainModule.TEX2.Font = fi
        MainModule.TEX3.Font = fi
    End Sub

End Module
