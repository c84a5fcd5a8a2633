' MsgBoxB hands text, icon and title to the msgboxX dialog through shared fields and returns mbOK,
' which stays 3 unless the dialog changes it.
Option Strict Off
Option Explicit On
Module msgbox_bas
    Public mb As New msgboxX
    Public mbTitel, mbIcon, mbText, mbOK As Object
    Public Function MsgBoxB(ByVal Text As Object, ByVal Icon As Object, ByVal Titel As Object) As Object
        mbTitel = Titel
        mbIcon = Icon
        mbText = Text
        mbOK = 3
        mb.ShowDialog()
        MsgBoxB = mbOK
    End Function
End Module
