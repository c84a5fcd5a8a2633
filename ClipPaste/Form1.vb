Public Class Form1

    Public Shared Sub Main()
        Application.Run(My.Forms.Form1)
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any failing statement is skipped instead of raising, so the form still closes.
        On Error Resume Next
        Visible = False
        Dim fname As Object = apath() & "clipboard.ini"
        Dim data As IDataObject
        Dim pastedata As Object
        data = Clipboard.GetDataObject
        pastedata = CStr(data.GetData(DataFormats.Text))
        ' False overwrites the old file; readers must expect UTF-16 text.
        Dim Writer As New System.IO.StreamWriter(CStr(fname), False, System.Text.Encoding.Unicode)
        Writer.Write(pastedata)
        Writer.Flush()
        Writer.Close()
        Menu = Nothing ' Mono sets the menu on the window after Load, which Close has destroyed.
        Me.Close()
    End Sub

    Function apath() ' return path of my current executable file (with \ at the end)
        Dim p As Object = System.IO.Path.GetDirectoryName(New Uri(System.Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase).LocalPath)
        ' Mid from Len(p) yields the last character, so only one backslash ends the path.
        If Mid(p, Len(p)) <> "\" Then
            apath = p & "\"
        Else
            apath = p
        End If
    End Function

End Class
