''' <summary>
''' Runs test code the way the program runs: on an STA thread with its own message loop, and
''' answers the message boxes it shows.
''' </summary>
Public Module Ui

    ''' <summary>
    ''' Titles of the message boxes shown during the last Run, in order.
    ''' </summary>
    Public Shown As New List(Of String)

    ''' <summary>
    ''' How the next message boxes are answered (OK when the box has no such button).
    ''' </summary>
    Public Answer As DialogResult = DialogResult.OK

    ''' <summary>
    ''' What the next input boxes are answered with.
    ''' </summary>
    Public InputText As String = ""

    Public Sub Run(ByVal work As Action)
        Dim failure As Exception = Nothing
        Shown.Clear()
        Dim t As New Threading.Thread(
            Sub()
                Dim timer As New Timer With {.Interval = 50}
                AddHandler timer.Tick, AddressOf CloseMessageBoxes
                timer.Start()
                KX = New Kalender
                TL = New TreeList
                mb = New msgboxX
                Try
                    work()
                Catch ex As Exception
                    failure = ex
                End Try
                timer.Stop()
                For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                    f.Dispose()
                Next
            End Sub)
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.Start()
        t.Join()
        Answer = DialogResult.OK
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    Private waited As Integer

    Private Sub CloseMessageBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType() Is GetType(Form) AndAlso x.AcceptButton IsNot Nothing).ToList()
            Shown.Add(f.Text)
            f.Controls.OfType(Of TextBox)().First().Text = InputText
            f.AcceptButton.PerformClick()
        Next
        waited = If(mb.Visible, waited + 1, 0)
        For Each f In Application.OpenForms.OfType(Of msgboxX)().Where(Function(x) x.Visible AndAlso (x.Label1.Text = CStr(mbTitel) Or waited > 40)).ToList()
            Shown.Add(f.Label1.Text & "|" & f.TextBox1.Text)
            f.Button1.PerformClick()
        Next
        For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
            Shown.Add(f.Text)
            Dim b = f.Controls.OfType(Of Button)().FirstOrDefault(Function(x) x.Text = Answer.ToString())
            If b Is Nothing Then f.Close() Else b.PerformClick()
        Next
    End Sub

    ''' <summary>
    ''' Lets the forms handle their pending messages.
    ''' </summary>
    Public Sub Pump()
        For i = 1 To 5
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Next
    End Sub

    ''' <summary>
    ''' A new folder for one test, as a device path (\tmp\...).
    ''' </summary>
    Public Function NewFolder() As String
        Dim d = Path.Combine(Path.GetTempPath(), "am-" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(d)
        Return d
    End Function

    Public Function Device(ByVal localPath As String) As String
        Return localPath.Replace("/", "\")
    End Function

    ''' <summary>
    ''' Makes a .cdb with a table Kunden (Name varchar(20), Jahre int, Aktiv bit, Seit datetime)
    ''' of three records and an empty table Orte, and opens it as the program's connection cn.
    ''' </summary>
    Public Function MakeDatabase(ByVal folder As String) As String
        Dim file = Device(Path.Combine(folder, "test.cdb"))
        Dim rs As New Recordset
        rs.Open("CREATE DATABASE '" & file & "'")
        Access_Manager.AccessManager.cn = New AdoceConnection
        Access_Manager.AccessManager.cn.Open(file)
        For Each stmt In {"create table [Kunden] (Name varchar(20), Jahre int, Aktiv bit, Seit datetime)",
                         "create table [Orte] (Ort varchar(50))",
                         "INSERT INTO [Kunden] VALUES ('Anna', 31, 1, '2020-05-01 00:00:00')",
                         "INSERT INTO [Kunden] VALUES ('Bernd', 45, 0, '2021-06-02 00:00:00')",
                         "INSERT INTO [Kunden] VALUES ('Carla', 27, 1, '2022-07-03 00:00:00')"}
            rs.Open(stmt, Access_Manager.AccessManager.cn)
        Next
        Access_Manager.AccessManager.dropfile = file
        Return file
    End Function

    ''' <summary>
    ''' Starts the main window as Module1 does, with no settings, and opens file through the
    ''' recent list as a user does (Öffnen, the list entry, OK).
    ''' </summary>
    Public Function OpenMainWindow(ByVal file As String) As Form1
        Dim dir = Path.GetDirectoryName(GetType(Form1).Assembly.Location)
        System.IO.File.Delete(Path.Combine(dir, "Access Manager.ini"))
        System.IO.File.WriteAllLines(Path.Combine(dir, "Filelist.ini"), {"1", file})
        Dim f As New Form1
        f.Show()
        Pump()
        f.Button11.PerformClick()
        f.RadioButton3.Checked = True
        f.ListView1.Items(0).Selected = True
        f.Button4.PerformClick()
        Pump()
        Return f
    End Function

    ''' <summary>
    ''' Runs work on the main window with a new database (MakeDatabase) opened.
    ''' </summary>
    Public Sub RunMainWindow(ByVal work As Action(Of Form1))
        Dim file = MakeDatabase(NewFolder())
        Run(Sub() work(OpenMainWindow(file)))
    End Sub

    ''' <summary>
    ''' Selects a table in the database window.
    ''' </summary>
    Public Sub SelectTable(ByVal f As Form1, ByVal name As String)
        f.ListView2.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = name).Selected = True
    End Sub

    ''' <summary>
    ''' Clicks a cell of the table view's grid.
    ''' </summary>
    Public Sub ClickCell(ByVal f As Form1, ByVal row As Integer, ByVal column As Integer)
        f.DataGrid1.CurrentCell = New DataGridCell(row, column)
        GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.DataGrid1, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
    End Sub

    ''' <summary>
    ''' The records of a query as lines of field texts joined by |.
    ''' </summary>
    Public Function Rows(ByVal sql As String) As String()
        Dim rs As New Recordset
        rs.Open(sql, Access_Manager.AccessManager.cn)
        Return rs.Cast(Of FieldCollection)().Select(Function(r) String.Join("|", r.Cast(Of Field)().Select(Function(x) x.ToString()))).ToArray()
    End Function

End Module
