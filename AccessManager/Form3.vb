''' <summary>
''' A dialog for editing one field value. Each time it is activated it loads TX3's text into
''' TextBox1 and labels the field with TX2. Saving writes the text back to TX3 and rs, and to GX or
''' CX depending on ID.
''' </summary>
Public Class Form3

    Private Sub Form3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        initsprache()
        display()
    End Sub
    Public Sub display()
        Button1.Left = Me.Width - Button1.Width
        ' Button2 sits immediately left of Button1, with both flush to the right edge.
        Button2.Left = Me.Width - Button1.Width - Button2.Width
        TextBox1.Width = Me.Width
        TextBox1.Height = Me.Height - Label1.Height
    End Sub
    Public Sub initsprache()
        If Sprache = 0 Then
        End If
    End Sub

    Private Sub Form3_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If Sprache = 0 Then Label1.Text = "Feld: " & TX2
        If Sprache = 1 Then Label1.Text = "Field: " & TX2
        ' This is done in Activated rather than Load because the form is only hidden, so each
        ' re-show must reload the current TX3 text.
        TextBox1.Text = TX3.Text
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        TX3.Text = TextBox1.Text
        TX3.Refresh()
        rs.Fields(CInt(col)).Value = TextBox1.Text
        If ID = 1 Then GX.Refresh()
        ' This writes the text into CX at its current row and column.
        If ID = 3 Then CX.Item(CX.Row, CX.Col) = TextBox1.Text
        If tast = True Then InputPanel1.Enabled = False
        Me.Hide()
    End Sub

    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        If tast = True Then InputPanel1.Enabled = True
    End Sub

    Private Sub InputPanel1_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InputPanel1.EnabledChanged
        ' With the panel shown, the text box shrinks by the panel's height, for example 268 − 80 −
        ' 20 = 168.
        If tast = True AndAlso InputPanel1.Enabled Then TextBox1.Height = Me.Height - InputPanel1.Bounds.Height - Label1.Height
        If tast = True AndAlso InputPanel1.Enabled = False Then TextBox1.Height = Me.Height - Label1.Height
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If tast = True Then InputPanel1.Enabled = False
        ' Cancelling hides the form without writing anything, so TX3 and rs keep their old values.
        Me.Hide()
    End Sub
End Class
