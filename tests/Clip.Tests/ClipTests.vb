''' <summary>
''' The two clipboard helpers, run as the database manager runs them: each reads or writes
''' clipboard.ini beside its exe. Needs an X display (xvfb-run) and xclip.
''' </summary>
Public Class ClipTests

    Private Shared ReadOnly Dir As String = Path.GetDirectoryName(GetType(ClipCopy.Form1).Assembly.Location)
    Private Shared ReadOnly Ini As String = Path.Combine(Dir, "clipboard.ini")

    ''' <summary>
    ''' Clipboard access needs an STA thread. The closure stores the result, and Join makes it ready
    ''' before return.
    ''' </summary>
    Private Shared Function RunSta(ByVal work As Func(Of String)) As String
        Dim result As String = Nothing
        Dim t As New Threading.Thread(Sub() result = work())
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.Start()
        t.Join()
        Return result
    End Function

    Private Shared Function Run(ByVal file As String, ByVal args As String, Optional ByVal input As String = Nothing) As Integer
        Dim si As New ProcessStartInfo(file, args)
        si.UseShellExecute = False
        si.RedirectStandardInput = input IsNot Nothing
        ' MONO_IOMAP=all lets Mono resolve paths regardless of case and backslashes.
        si.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim p = Process.Start(si)
        ' Closing standard input gives xclip the end of input it reads up to.
        If input IsNot Nothing Then p.StandardInput.Write(input) : p.StandardInput.Close()
        p.WaitForExit()
        Return p.ExitCode
    End Function

    <Fact>
    Public Sub ClipCopyPutsTheIniTextOnTheClipboard()
        Dim expected = "Erste Zeile" & vbCrLf & "Zweite: äöüß"
        ' Encoding.Unicode writes UTF-16 with a byte order mark. The CRLF and umlauts must survive
        ' the round trip unchanged.
        File.WriteAllText(Ini, expected, Text.Encoding.Unicode)
        Dim got = RunSta(Function()
                             Dim f As New ClipCopy.Form1
                             f.Show()
                             Application.DoEvents()
                             Return Clipboard.GetText()
                         End Function)
        Assert.Equal(expected, got)
    End Sub

    <Fact>
    Public Sub ClipPasteWritesTheClipboardTextAsUtf16AndOverwrites()
        ' The older, longer text makes sure the file is replaced whole, with no leftover tail.
        File.WriteAllText(Ini, "an older and much longer clipboard text", Text.Encoding.Unicode)
        Dim expected = "Hallo Welt" & vbLf & "zweite Zeile äöü"
        Assert.Equal(0, Run("xclip", "-selection clipboard -i", expected))
        Assert.Equal(0, Run("mono", """" & Path.Combine(Dir, "clippaste.exe") & """"))
        Dim bytes = File.ReadAllBytes(Ini)
        ' FF FE is the UTF-16 little-endian byte order mark. The remaining bytes must decode to
        ' exactly the clipboard text, keeping the LF.
        Assert.Equal(New Byte() {&HFF, &HFE}, bytes.Take(2).ToArray())
        Assert.Equal(expected, Text.Encoding.Unicode.GetString(bytes, 2, bytes.Length - 2))
    End Sub

    <Fact>
    Public Sub ClipCopyEndsQuietlyWithoutIni()
        File.Delete(Ini)
        ' With no clipboard.ini, clipcopy must still exit with code 0.
        Assert.Equal(0, Run("mono", """" & Path.Combine(Dir, "clipcopy.exe") & """"))
    End Sub

End Class
