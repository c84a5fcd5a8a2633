Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.data.sqlclient
Imports System.Security.Cryptography
Imports System.Security.Cryptography.CryptoStream
Imports System.Text
Imports C1.Win.C1FlexGrid
Module MainModule

    Public FX As Form1

    Public TL As New TreeList
    Public TX2 As Object
    Public Ei As New Kalender
    Public F4 As New Form4

    Public texX As New System.Windows.Forms.TextBox
    Public TEX2 As New System.Windows.Forms.TextBox
    Public TEX3 As New System.Windows.Forms.TextBox
    Public TEX5 As New System.Windows.Forms.TextBox
    Public TEX6 As New System.Windows.Forms.TextBox

    Public L1 As New System.Windows.Forms.ListView
    Public L2 As New System.Windows.Forms.ListView
    Public L3 As New System.Windows.Forms.ListView
    Public L4 As New System.Windows.Forms.ListView
    Public DG As New System.Windows.Forms.DataGrid
    Public P0 As New System.Windows.Forms.Panel
    Public P11 As New System.Windows.Forms.Panel
    Public CX As New C1.Win.C1FlexGrid.C1FlexGrid
    Public col As Object
    Public row As Object
    Public C2 As New System.Windows.Forms.ComboBox
    Public C7 As New System.Windows.Forms.ComboBox
    Public RX1 As New System.Windows.Forms.RadioButton
    Public RX2 As New System.Windows.Forms.RadioButton
    Public RX3 As New System.Windows.Forms.RadioButton
    Public CX1 As New System.Windows.Forms.CheckBox
    Public CX2 As New System.Windows.Forms.CheckBox
    Public CX3 As New System.Windows.Forms.CheckBox
    Public CB1 As New System.Windows.Forms.ComboBox
    Public TX1 As New Form3
    Public TX3 As New System.Windows.Forms.TextBox
    Public GX As New System.Windows.Forms.DataGrid
    Public Copyx As Object
    Public FocusX As Object
    Public zhx As Object

    ''' <summary>
    ''' The CDB value is read and then overwritten with an empty binary value, so each stored value
    ''' can be read only once.
    ''' </summary>
    Public Function regReadCDB() As Object
        On Error Resume Next
        Dim x As Object = ""
        x = RegEdit.GetRegKeyX(RegEdit.HKEY_CURRENT_USER, _
                  "Software\Telvotra\CDB", "CDB") 'Lesen
        RegEdit.SetRegValue(RegEdit.HKEY_CURRENT_USER, _
                "Software\Telvotra\CDB", "CDB", "", RegEdit.REG_OPTION_NON_VOLATILE, _
                RegEdit.REG_BINARY)


        Return x
    End Function

    ''' <summary>
    ''' Worked numbers: 1500 bytes gives 1.46 and prints "1 K"; 2,000,000 bytes gives 1953.1 K, then
    ''' 1.95, and prints "2 M".
    ''' </summary>
    Public Function fileLen(ByVal Dateiname As String) As String
        Dim y As Object
        Dim mfile As Object = New FileStream(Dateiname, FileMode.Open, FileAccess.Read)
        Dim Br As New BinaryReader(mfile)
        y = Br.BaseStream.Length()
        Br.Close()
        Dim x As Object = " B"
        If y > 1000 Then
            y = y / 1024
            x = " K"
        End If
        If y > 1000 Then
            y = y / 1000
            x = " M"
        End If

        fileLen = CInt(y) & x
    End Function
    ''' <summary>
    ''' Gives the last folder of a path and keeps its trailing backslash, e.g. "\Storage Card\Data\"
    ''' gives "Data\". If no earlier backslash is found, Nothing is returned.
    ''' </summary>
    Public Function lastFolder(ByVal dateipfad As String) As String

        'liest das héchste Verzeichnis aus kompletten Dateipfad
        On Error Resume Next
        Dim i As Object
        If dateipfad = "\" Then
            lastFolder = "\"
            Exit Function
        End If

        For i = Len(dateipfad) - 2 To 1 Step -1
            If Mid(dateipfad, i, 1) = "\" Then
                lastFolder = Mid(dateipfad, i + 1, Len(dateipfad) - i)
                Exit For
            End If
        Next i
    End Function
    ''' <summary>
    ''' Makes sure the path ends in a backslash. pfad must not be empty.
    ''' </summary>
    Public Function dropVerz(ByVal pfad) As Object

        If Mid(pfad, Len(pfad)) <> "\" Then
            dropVerz = pfad & "\"
        Else
            dropVerz = pfad
        End If


    End Function
    ''' <summary>
    ''' Only an attribute value of exactly 272 gives True. A missing path returns -1 and gives
    ''' False.
    ''' </summary>
    Public Function DriveExist(ByVal verzeichnis) As Boolean


        'func. überprueft ob das Laufwerk mit dem Verzeichnis in Variable verzeichnis existiert.

        ' Rückgabewert "true" ist das Laufwerk bereit.
        On Error Resume Next
        Dim attributes As Object = GetFileAttributes(verzeichnis)

        If attributes = 272 Then
            DriveExist = True
        Else
            DriveExist = False
        End If

    End Function
    ''' <summary>
    ''' The last character is removed first. Returns the parent of the last folder without a
    ''' trailing backslash, e.g. "\Storage Card\Data\Sub\" gives "\Storage Card\Data".
    ''' </summary>
    Public Function parentFolder(ByVal dateipfad As String) As String

        'liest das héchste Verzeichnis aus kompletten Dateipfad
        On Error Resume Next
        Dim i As Object, a
        Dim zähler As Object = 0
        dateipfad = Mid(dateipfad, 1, Len(dateipfad) - 1)
        For i = Len(dateipfad) - 2 To 1 Step -1
            If Mid(dateipfad, i, 1) = "\" Then
                zähler = zähler + 1
                a = InStr(i + 1, dateipfad, "\")
                parentFolder = Mid(dateipfad, 1, a - 1)
                If zähler = 2 Then Exit Function
            End If
        Next i

    End Function
    ''' <summary>
    ''' Writes Copyx as Unicode to clipboard.ini. The writer is closed before clipcopy.exe starts.
    ''' </summary>
    Public Sub clipCopy()
        Dim writer As New StreamWriter(Pfad & "clipboard.ini", False, System.Text.Encoding.Unicode)
        writer.Write(Copyx)
        writer.Flush()
        writer.Close()
        Shellx(Pfad & "clipcopy.exe", "")


    End Sub
    ''' <summary>
    ''' clippaste.exe is started before clipboard.ini is read. The text is also kept in Copyx.
    ''' </summary>
    Public Function clipPaste() As Object
        Shellx(Pfad & "clippaste.exe", "")
        Dim reader As New StreamReader(apath() & "clipboard.ini", System.Text.Encoding.Default)
        Copyx = reader.ReadToEnd()
        reader.Close()
        clipPaste = Copyx

    End Function
    Public Declare Function GetUserDefaultLangID Lib "Coredll" () As Int32
    Public Declare Function GetFileAttributes Lib "coredll" Alias "GetFileAttributesW" (ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' Language of the texts: 0 German, 1 English (readSprache sets it from the system).
    ''' </summary>
    Public Sprache As Integer = 1
    ''' <summary>
    ''' Folder of the program with a trailing backslash (apath).
    ''' </summary>
    Public Pfad As String
    ''' <summary>
    ''' False while a view is being built; the handlers that react to list changes wait for True.
    ''' </summary>
    Public Power As Boolean = True
    ''' <summary>
    ''' The shareware state: the program starts unregistered.
    ''' </summary>
    Public Share As Boolean = True
    Public Const vbHourglass = 11
    ''' <summary>
    ''' Addresses for mail and web links, handed to the system's handler (xdg-open). The program's
    ''' own were not kept; set them here.
    ''' </summary>
    Public Const MailAddress = "mailto:support@example.com"
    Public Const WebAddress = "https://www.example.com/"

    ''' <summary>
    ''' German (primary language 7) gives 0, any other language 1.
    ''' </summary>
    Public Sub readSprache()
        Sprache = If((GetUserDefaultLangID() And &H3FF) = 7, 0, 1)
    End Sub

    Public Function apath() As String
        Dim programpath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        Return If(programpath.EndsWith("\"), programpath, programpath & "\")
    End Function

    ''' <summary>
    ''' vbHourglass shows the wait cursor, anything else the default cursor.
    ''' </summary>
    Public Sub mouse(ByVal strState As Object)
        If strState = vbHourglass Then
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Else
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Tells that the function needs the registered version.
    ''' </summary>
    Public Sub msgShare()
        If Sprache = 0 Then
            MsgBox("Diese Funktion ist nur in der registrierten Vollversion verfügbar.", MsgBoxStyle.Information, "Shareware...")
        Else
            MsgBox("This function is available in the registered full version only.", MsgBoxStyle.Information, "Shareware...")
        End If
    End Sub

    ''' <summary>
    ''' Brings the form to the front (on the device found by its window class).
    ''' </summary>
    Public Sub vorne(ByVal m As Form, ByVal windowClass As String)
        m.BringToFront()
        m.Activate()
    End Sub

    ''' <summary>
    ''' The extension of a file name without the dot: "\x\data.cdb" gives "cdb".
    ''' </summary>
    Public Function fileExtension(ByVal dateipfad As String) As String
        Return Mid(System.IO.Path.GetExtension(dateipfad), 2)
    End Function

    ''' <summary>
    ''' The file name of a path: "\x\data.cdb" gives "data.cdb".
    ''' </summary>
    Public Function fileName(ByVal dateipfad As String) As String
        Return Mid(dateipfad, InStrRev(Replace(dateipfad, "/", "\"), "\") + 1)
    End Function

    ''' <summary>
    ''' Starts a program file with its arguments and waits until it ends.
    ''' </summary>
    Public Sub Shellx(ByVal datei As String, ByVal args As String)
        Dim p = Process.Start(New ProcessStartInfo(datei, args) With {.UseShellExecute = False})
        p.WaitForExit()
    End Sub

    Public Sub Programminfo()
        Dim n = System.Reflection.Assembly.GetExecutingAssembly().GetName()
        MsgBox(Application.ProductName & vbCrLf & "Version " & n.Version.ToString(), MsgBoxStyle.Information, "Info...")
    End Sub

    Public Sub mailTorvirel()
        Process.Start("xdg-open", MailAddress)
    End Sub

    Public Sub wwwTorvirel()
        Process.Start("xdg-open", WebAddress)
    End Sub

    ''' <summary>
    ''' Saves the settings and ends the program.
    ''' </summary>
    Public Sub BeendenXP()
        speichern()
        Application.Exit()
    End Sub
End Module

''' <summary>
''' Sorts the files of a folder by name, ignoring case.
''' </summary>
Public Class FileNameComparer
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Return String.Compare(CType(x, System.IO.FileInfo).Name, CType(y, System.IO.FileInfo).Name, StringComparison.OrdinalIgnoreCase)
    End Function
End Class
