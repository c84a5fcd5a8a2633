Imports System.Threading
Imports System.Timers.Timer
Imports System.Security.Cryptography
Imports InTheHand.Data.Adoce
Imports System.Data.Common
Imports System.Data.OleDb
Imports C1.Win.C1FlexGrid


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Fits the database window and the views to the window's size, below the 16-pixel header.
    ''' </summary>
    Sub initScreen()
        For Each p As Panel In New Panel() {Panel00, Panel11, Panel22, Panel44, Panel66, Panel77, Panel88, Panel99, Panel33}
            If p Is Nothing Then Continue For
            p.Width = ClientSize.Width
            p.Height = ClientSize.Height - 16
        Next
    End Sub
End Class
