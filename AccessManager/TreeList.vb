''' <summary>
''' A file open/save dialog that browses folders in a single ListView instead of a tree. On load it
''' localizes the labels, sizes the controls, builds a root label from a registry device name and
''' lists the folder remembered in dir.ini. LoadTree rebuilds the list as one top row, then
''' subfolder rows from Dirx, then files matching TextBox1's pattern from readFiles. Picking a
''' folder row navigates and rebuilds; picking a file row copies its name into TextBox2. Button1
''' joins folder and name, remembers the folder and, depending on opensave, opens the file or fills
''' the save path. powerTree is cleared during rebuilds so that selection events raised meanwhile
''' are ignored.
''' </summary>
Public Class TreeList

    ''' <summary>
    ''' Dirx fills the subfolder paths from index 1 to maxx and leaves slot 0 empty; sorting puts
    ''' that empty slot first, so indices 1 to maxx still hold the folders.
    ''' </summary>
    Public startfolder() As Object
    Public maxx, Geraet, targetDirectory, fullX, fullY(10) As Object
    Public rootNode As New ListViewItem
    ''' <summary>
    ''' lastdir is the folder currently shown, and the one that navigation and Button1 build on.
    ''' </summary>
    Public lastdir, olddir, powerTree As String

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' Geraet must be set before LoadTree, because at the root the top row shows it.
    ''' </summary>
    Private Sub TreeList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        initLanguage()
        display()
        Me.Refresh()
        ComboBox1.Items.Add("*.*")
        ComboBox1.Items.Add("*.cdb")
        ComboBox1.Text = "*.cdb"
        Dim mgr, x As Object
        ' Sprache 0 selects the German texts here and in initLanguage.
        If Sprache = 0 Then mgr = "Mein " Else mgr = "My "
        ' The device name read here labels the root row.
        x = Trim(GetRegKeyX(HKEY_LOCAL_MACHINE, "\Ident", "Name"))
        Geraet = mgr & x
        'Verzeichnis 


        targetDirectory = lesenDIR()

        LoadTree()

        If Sprache = 0 Then
            If opensave = 1 Then Text = "Datei öffnen..."
            If opensave = 2 Then Text = "Datei speichern..."
        Else
            If opensave = 1 Then Text = "File open..."
            If opensave = 2 Then Text = "File save..."
        End If

    End Sub


    ''' <summary>
    ''' Buttons are right-aligned with 4 px gaps: for a width of 240 and two 60 px buttons,
    ''' Button1.Left is 176 and Button2.Left is 112, so Button2 ends 4 px before Button1.
    ''' </summary>
    Sub display()
        'Bildsschirm anpassen

        Button1.Left = Width - Button1.Width - 4
        Button2.Left = Width - Button1.Width - Button2.Width - 8
        TextBox2.Width = Width - TextBox2.Left - 4

        ListView1.Width = Width
        ListView1.Height = Height - ListView1.Top

    End Sub


    ''' <summary>
    ''' Errors are ignored, so a missing dir.ini leaves xDir empty, which falls back to the root "\"
    ''' just as a stored folder that no longer exists does.
    ''' </summary>
    Function lesenDIR()
        On Error Resume Next
        Pfad = apath()
        Dim xDir As Object
        Dim objReader As System.IO.StreamReader
        objReader = System.IO.File.OpenText(Pfad & "dir.ini")
        xDir = objReader.ReadLine
        objReader.Close()
        If xDir = "" Then
            xDir = "\"
        End If
        If Not System.IO.Directory.Exists(xDir) Then
            xDir = "\"
        End If

        Return xDir
    End Function


    ''' <summary>
    ''' Overwrites dir.ini with the single line that lesenDIR reads back; write errors are ignored.
    ''' </summary>
    Sub speichernDIR(ByVal dirx)
        On Error Resume Next
        Pfad = apath()
        Dim objWriter As System.IO.StreamWriter
        objWriter = System.IO.File.CreateText(Pfad & "dir.ini")
        objWriter.WriteLine(dirx)
        objWriter.Flush()
        objWriter.Close()
    End Sub

    Sub initLanguage()
        readSprache()
        If Sprache = 0 Then
            Button2.Text = "Abbr."
            Label1.Text = "Dateiname:"
            ListView1.Columns(0).Text = "Ordner/Datei"
            ListView1.Columns(1).Text = "Größe"
            ListView1.Columns(2).Text = "Datum"
        End If
    End Sub


    ''' <summary>
    ''' Row 0 is ".." or the device row (image 4), followed by folder rows (image 2 or 0) and file
    ''' rows (image 5 or 6). The selection handler relies on this image split.
    ''' </summary>
    Sub LoadTree()
        On Error Resume Next
        mouse(vbHourglass)
        powerTree = False
        ListView1.Items.Clear()
        lastdir = targetDirectory
        Dirx(lastdir)

        ListView1.Columns(0).Text = lastFolder(lastdir)
        If lastdir <> "\" Then
            rootNode = New ListViewItem
            rootNode.Text = ".."
            rootNode.ImageIndex = 4
            ListView1.Items.Add(rootNode)
        Else
            rootNode = New ListViewItem
            rootNode.Text = Geraet
            rootNode.ImageIndex = 4
            ListView1.Items.Add(rootNode)
        End If

        Dim q, w, node As Object

        For q = 1 To maxx
            If DriveExist(startfolder(q)) Then
                w = 2
                node = 3
            Else
                w = 0
                node = 1

            End If
            rootNode = New ListViewItem
            ' At the root the whole entry is shown; deeper down only lastFolder of the entry is
            ' shown.
            If lastdir = "\" Then
                rootNode.Text = startfolder(q)
            Else
                rootNode.Text = lastFolder(startfolder(q))
            End If
            rootNode.ImageIndex = w
            ListView1.Items.Add(rootNode)
        Next
        readFiles(lastdir)
        mouse(0)
        powerTree = True
    End Sub


    ''' <summary>
    ''' A trailing backslash is removed except on the root, so "\Temp\" becomes "\Temp".
    ''' </summary>
    Sub Dirx(ByVal pathx As String)
        If pathx <> "\" Then
            If Mid(pathx, Len(pathx), 1) = "\" Then
                pathx = Mid(pathx, 1, Len(pathx) - 1)
            End If
        End If
        Dim exists As Object
        Dim PathInfo As String
        exists = System.IO.Directory.Exists(pathx)
        ' A folder that no longer exists has no subfolders to list.
        If exists = False Then maxx = 0 : Exit Sub
        Dim z As Object
        Dim dirInfo() As String
        dirInfo = System.IO.Directory.GetDirectories(pathx, "*.*")
        z = 0
        For Each PathInfo In dirInfo
            z = z + 1
            ReDim Preserve startfolder(z) 'änderung
            ' After forward slashes are normalized, the first character is dropped, so "\Temp\Sub"
            ' is stored as "Temp\Sub".
            startfolder(z) = Mid(Replace(Replace(PathInfo, "\/", "\"), "/", "\"), 2, 255)
        Next
        Array.Sort(startfolder)
        maxx = z
    End Sub


    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        ' Skips the device label and one separator in the node path, then prefixes a backslash, so
        ' "My X\Temp" becomes "\Temp".
        targetDirectory = "\" & Trim(Mid(e.Node.FullPath, Len(Geraet) + 2, 255))
        readFiles(targetDirectory)
    End Sub


    ''' <summary>
    ''' Rows are only appended, so callers clear the list first, as LoadTree does. A vanished folder
    ''' resets both target and targetDirectory to the root.
    ''' </summary>
    Sub readFiles(ByVal target As String)
        On Error Resume Next
        If Not System.IO.Directory.Exists(target) Then
            target = "\"
            targetDirectory = "\"
        End If
        Me.Refresh()
        mouse(vbHourglass)
        Dim di As New System.IO.DirectoryInfo(target)

        Dim files() As System.IO.FileInfo

        ' TextBox1 holds the search pattern, such as "*.cdb", and the result is ordered by
        ' FileNameComparer.
        files = di.GetFiles(TextBox1.Text)
        Array.Sort(files, New FileNameComparer())

        Dim cdby As System.IO.FileInfo, fir As ListViewItem
        For Each cdby In files
            fir = New ListViewItem
            ListView1.Items.Add(fir)
            Dim x
            x = fileExtension(cdby.FullName)
            If LCase(x) = "cdb" Then
                fir.ImageIndex = 5
            Else
                fir.ImageIndex = 6
            End If
            fir.Text = cdby.Name
            ' Subitems fill the size and date columns in order.
            fir.SubItems.Add(fileLen(cdby.FullName))
            fir.SubItems.Add(FormatDateTime(System.IO.File.GetLastWriteTime(cdby.FullName), DateFormat.ShortDate))
        Next
        mouse(0)
    End Sub

    ''' <summary>
    ''' In this variant only the first 50 files get size and date subitems; later files show just
    ''' their name.
    ''' </summary>
    Sub readFilesbak(ByVal target As String)
        If Not System.IO.Directory.Exists(target) Then
            target = "\"
            targetDirectory = "\"
        End If
        Me.Refresh()
        mouse(vbHourglass)
        Dim cdby As Object
        Dim fileNames() As String
        fileNames = System.IO.Directory.GetFiles(target, TextBox1.Text)
        Dim anz As Object
        Dim fir As ListViewItem
        Dim x
        anz = 0
        For Each cdby In fileNames
            anz = anz + 1
            fir = New ListViewItem
            ListView1.Items.Add(fir)
            x = fileExtension(cdby)


            If LCase(x) = "cdb" Then
                fir.ImageIndex = 5
            Else
                fir.ImageIndex = 6
            End If

            fir.Text = fileName(cdby)
            If anz <= 50 Then
                fir.SubItems.Add(fileLen(cdby))
                fir.SubItems.Add(FormatDateTime(System.IO.File.GetLastWriteTime(cdby), DateFormat.ShortDate))
            End If
        Next
        mouse(0)
    End Sub

    ''' <summary>
    ''' Cancel hides the form without touching dropfile, closing the input panel first when tast is
    ''' set.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If tast = True Then
            InputPanel1.Enabled = False
        End If
        Hide()
    End Sub

    ''' <summary>
    ''' Copying the pattern into TextBox1 raises its TextChanged, which rebuilds the list.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        TextBox1.Text = ComboBox1.Text
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error Resume Next
        If tast = True Then
            InputPanel1.Enabled = False
        End If

        If Err.Number Then Exit Sub
        ' The same dropVerz prefix is used for the chosen path and for the folder saved to
        ' dir.ini.
        dropfile = dropVerz(lastdir) & TextBox2.Text
        speichernDIR(dropVerz(lastdir))
        Hide()
        ' Open mode records the path in L1 and persists it with saveList before oeffnen runs.
        If opensave = 1 Then
            powerTree = False
            texX.Text = dropfile
            Dim rootNodex As New ListViewItem
            rootNodex.Text = dropfile
            L1.Items.Add(rootNodex)
            saveList()
            P11.Visible = False
            oeffnen()
        End If
        If opensave = 2 Then
            ' In save mode, a name without the cdb extension (in any case) gets ".cdb" appended, so
            ' "data" becomes "data.cdb" and "data.CDB" stays.
            If LCase(fileExtension(dropfile)) <> "cdb" Then
                dropfile = dropfile & ".cdb"
            End If
            TEX6.Text = dropfile

        End If
    End Sub


    ''' <summary>
    ''' Clearing a selection also raises this event. SelectedIndices(0) then fails, and the
    ''' Err.Number check exits.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        On Error Resume Next

        Dim x, selx As Object
        If powerTree = False Then Exit Sub
        selx = ListView1.SelectedIndices(0)

        x = ListView1.Items(selx).Text


        If Err.Number Then Exit Sub
        ' The device row at the root is not a folder, so picking it does nothing.
        If x = Geraet Then Exit Sub

        ' Image indices below 5 are the top row or folders; 5 and 6 are files.
        If ListView1.Items(selx).ImageIndex < 5 Then
            powerTree = False
            mouse(vbHourglass)
            If x = ".." Then
                ' ".." moves lastdir to the parent folder, and any other folder name is appended
                ' to the current folder.
                olddir = dropVerz(parentFolder(lastdir))
                lastdir = olddir
            Else
                olddir = dropVerz(lastdir)
                lastdir = dropVerz(lastdir) & x
            End If
            targetDirectory = lastdir
            LoadTree()

            powerTree = True

        Else
            TextBox2.Text = x
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        'Stammverzeicnis
        targetDirectory = "\"
        LoadTree()
    End Sub

    ''' <summary>
    ''' Every edit of the pattern rebuilds the whole list.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        LoadTree()
    End Sub

    ''' <summary>
    ''' While the input panel is shown, the list is 80 px shorter so it stays visible above the
    ''' panel.
    ''' </summary>
    Private Sub InputPanel1_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InputPanel1.EnabledChanged
        Select Case InputPanel1.Enabled
            Case True
                ListView1.Height = Me.Height - ListView1.Top + 1 - 80
            Case False
                ListView1.Height = Me.Height - ListView1.Top + 1
        End Select
    End Sub

    ''' <summary>
    ''' The input panel is shown only when tast is set, matching the places that hide it again.
    ''' </summary>
    Private Sub TextBox2_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.GotFocus
        If tast = True Then
            InputPanel1.Enabled = True
        End If
    End Sub
    Private Sub TreeList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        display()
    End Sub

End Class
