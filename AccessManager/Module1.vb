' Entry point: sets Pfad to the program folder, then either passes the sqlce cabinet file found
' there to ShellB and exits, or runs Form1.
Option Strict Off
Option Explicit On
Imports System.IO


Module Module1
  Declare Sub ShellB Lib "Telvotra_Net" (ByVal str As String)


  Sub main()

        Pfad = apath()
        Dim datax As String
        datax = Pfad & "sqlce.ppc3.arm.CAB"
        If File.Exists(datax) Then
            ShellB(datax)

            Application.Exit()
        Else
            Dim frm As New Form1
            Application.Run(frm)
        End If

    End Sub
End Module
