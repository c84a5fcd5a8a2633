Imports System.Threading
Imports System.Data.Common
Imports System.Data.OleDb
Imports C1.Win.C1FlexGrid


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region
End Class
