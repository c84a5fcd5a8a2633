''' <summary>
''' Copies the text of clipboard.ini, found in the program's folder via apath, onto the clipboard,
''' then closes the hidden form so the program ends.
''' </summary>
Public Class Form1

    <STAThread()> Public Overloads Shared Sub Main()
        Application.Run(My.Forms.Form1)
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any failure, such as a missing file, skips to the next statement, so the form still
        ' closes.
        On Error Resume Next
        Visible = False
        Dim fr As New System.IO.StreamReader(apath() & "clipboard.ini", System.Text.Encoding.Default)
        Dim clipText = fr.ReadToEnd
        fr.Close()
        Clipboard.SetDataObject(clipText)
        Menu = Nothing ' Mono sets the menu on the window after Load, which Close has destroyed.
        Me.Close()

    End Sub
    Function apath() As String
        Dim programpath As Object
        programpath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        ' Adds a trailing backslash only when absent, e.g. "C:\App" becomes "C:\App\".
        If Mid(CStr(programpath), Len(programpath)) <> "\" Then
            apath = programpath & "\"
        Else : apath = programpath
        End If
    End Function

End Class
