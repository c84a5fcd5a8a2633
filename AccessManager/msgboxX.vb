Option Explicit On 

''' <summary>
''' Shows mbTitel and mbText with a colour and icon chosen by mbIcon, and sets mbOK when OK is
''' pressed.
''' </summary>
Public Class msgboxX
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub msgboxX_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        display()
    End Sub

    ''' <summary>
    ''' Lays out the controls from the current form size and runs again on every resize. With a form
    ''' 455 high and a 108-high icon, the button top is 401 and the text box height 301.
    ''' </summary>
    Sub display()
        PictureBox1.Left = Me.Width - PictureBox1.Width
        PictureBox1.Top = Me.Height - PictureBox1.Height
        Button1.Top = CInt(Me.Height - (PictureBox1.Height / 2))
        TextBox1.Height = Me.Height - TextBox1.Top - PictureBox1.Height
        TextBox1.Width = Me.Width - (TextBox1.Left * 2)

        Panel1.Width = Me.Width - (Panel1.Left * 2)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Set before Close so the value is in place when the form shuts.
        mbOK = 4

        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on every activation, so the colours, icon and text are taken again from mbIcon, mbTitel
    ''' and mbText. Any other mbIcon value keeps the earlier colours and image. The window is
    ''' maximized again each time: Mono shows it un-maximized from its second showing on.
    ''' </summary>
    Private Sub msgboxX_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Select Case mbIcon
            Case vbCritical
                MyBase.BackColor = Color.FromArgb(246, 243, 206)
                PictureBox1.Image = PictureBox5.Image
                Label1.BackColor = Color.FromArgb(246, 243, 206)
                TextBox1.BackColor = Color.FromArgb(246, 243, 206)
            Case vbExclamation
                MyBase.BackColor = Color.FromArgb(255, 222, 198)
                PictureBox1.Image = PictureBox4.Image
                Label1.BackColor = Color.FromArgb(255, 222, 198)
                TextBox1.BackColor = Color.FromArgb(255, 222, 198)
            Case vbQuestion
                MyBase.BackColor = Color.FromArgb(200, 255, 198)
                PictureBox1.Image = PictureBox3.Image
                Label1.BackColor = Color.FromArgb(200, 255, 198)
                TextBox1.BackColor = Color.FromArgb(200, 255, 198)
            Case vbInformation
                MyBase.BackColor = Color.FromArgb(198, 231, 255)
                PictureBox1.Image = PictureBox2.Image
                Label1.BackColor = Color.FromArgb(198, 231, 255)
                TextBox1.BackColor = Color.FromArgb(198, 231, 255)
        End Select

        Label1.Text = CType(mbTitel, String)
        TextBox1.Text = CType(mbText, String)
        Me.WindowState = FormWindowState.Maximized
    End Sub

    Private Sub msgboxX_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        display()
    End Sub

End Class
