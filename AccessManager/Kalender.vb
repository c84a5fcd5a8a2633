' Hosts a native date picker in Panel1 and writes the picked date or the current time into field
' col of rs. Load creates the picker and keeps its handle, which Button2 and Activated both use,
' so they depend on Load having run first. Button2 stores the date in AccessManager.datex, updates
' the record and copies the value into TEX2, or into TEX3 and CX, depending on AccessManager.ID.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Imports DT_Picker
Public Class Kalender
    Private Declare Function FindWindow Lib "Coredll" Alias "FindWindowW" (ByVal lpClassName() As Char, ByVal lpWindowName() As Char) As IntPtr

    Dim Form_hWnd As IntPtr
    Dim pStartDate_hWnd As IntPtr

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

  'Holt einen Pointer zum Fenster und transportiert es in das Kontrollfeld

  Private Sub Kalender_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Sprache = 1 Then
            Label1.Text = "Calendar..."
            Label2.Text = "Paste:"
            RadioButton1.Text = "Date"
            RadioButton2.Text = "Time"
        End If
      ' The width fits the picker panel plus the button, and the height adds the label and one and
      ' a half radio-button heights; for example, a panel of 200 and a button of 40 give a width
      ' of 240.
      Me.Width = Panel1.Size.Width + Button1.Width
      Me.Height = Panel1.Size.Height + Label1.Height + _
      RadioButton1.Height * 1.5

      centerK(Me)

    Panel1.Text = "pnlStartDate"
    ' The window is found by its caption, so Me.Text must already hold its final text at this
    ' point.
    Form_hWnd = FindWindow(Nothing, Me.Text.ToCharArray())
    pStartDate_hWnd = DT_Picker.Load_DTPicker(Form_hWnd, Panel1.Text, 0, Panel1.Size.Width, Panel1.Size.Height)
    DT_Picker.DTPicker_SetDate(pStartDate_hWnd, AccessManager.datex)
        vorne(Me, "#NETCF_AGL_BASE_")
    End Sub

  Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
    Hide()
  End Sub

  Sub mouseK(ByVal strState As Object)
    'Arbeitskreissymbol zeigen

    On Error Resume Next
    If strState = vbHourglass Then
      System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
    Else
      System.Windows.Forms.Cursor.Current = Cursors.Default
    End If
    Exit Sub
  End Sub
  Sub centerK(ByVal m As Form)
    m.Left = ((System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width - m.Width) / 2)
    m.Top = ((System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height - m.Height) / 2)

    Exit Sub
  End Sub
  Sub vorneK()
    On Error Resume Next
  End Sub


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        On Error Resume Next
        Dim DTP_TIME As Date
        ' Formatting as a short date and parsing it back drops the time of day.
        DTP_TIME = CDate(FormatDateTime(DT_Picker.getDTP_Time(pStartDate_hWnd), DateFormat.ShortDate))
        ' A picker value that cannot be read as a date keeps the calendar open and stores nothing.
        If Err.Number <> 0 Then Exit Sub
        hide()
        AccessManager.datex = DTP_TIME
        ' hdr stays Nothing when neither radio button is checked.
        Dim hdr

        If RadioButton1.Checked Then
            hdr = DTP_TIME
        End If
        If RadioButton2.Checked Then
            hdr = FormatDateTime(DateAndTime.Now, DateFormat.LongTime)
        End If

        rs.Fields(col).Value = hdr
        rs.Update()
        ' Under On Error Resume Next, a failed write or Update is reported here, and the controls
        ' keep their old values.
        If Err.Number <> 0 Then MsgBox(Err.Description, vbExclamation, Label1.Text) : Exit Sub
        If AccessManager.ID = 1 Then
            TEX2.Text = hdr
        End If

        If AccessManager.ID = 3 Then
            TEX3.Text = hdr
            ' For ID 3, the value also goes into row 1 of the grid column col.
            CX(col, 1) = hdr
        End If
        Exit Sub

    End Sub

    Private Sub Panel1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.GotFocus

    End Sub

    ''' <summary>
    ''' Applies datex again on every activation, because the form is only hidden and not closed.
    ''' </summary>
    Private Sub Kalender_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        DT_Picker.DTPicker_SetDate(pStartDate_hWnd, AccessManager.datex)
    End Sub
End Class
