Imports System.Threading
Imports System.Timers.Timer
Imports System.Security.Cryptography
Imports InTheHand.Data.Adoce



Partial Public Class Form1 
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
#End Region 
End Class
