''' <summary>
''' The date picker of the calendar window (Kalender): on the device a native picker window put
''' into Kalender's Panel1, here a DateTimePicker control.
''' </summary>
Module DT_Picker

    ''' <summary>
    ''' The calendar window the table and form views show for a datetime field.
    ''' </summary>
    Public KX As New Kalender

    ''' <summary>
    ''' Puts a picker of the given size into the panel whose text is panelName, in the newest
    ''' open form that has one; returns the picker's handle.
    ''' </summary>
    Public Function Load_DTPicker(ByVal formHandle As IntPtr, ByVal panelName As String, ByVal top As Integer, ByVal width As Integer, ByVal height As Integer) As IntPtr
        Dim panel As Control = Nothing
        For Each f As Form In Application.OpenForms
            panel = If(f.Controls.Cast(Of Control)().FirstOrDefault(Function(c) c.Text = panelName), panel)
        Next
        Dim picker As New DateTimePicker
        picker.Format = DateTimePickerFormat.Short
        picker.Location = New Point(0, top)
        picker.Size = New Size(width, height)
        panel.Controls.Add(picker)
        Return picker.Handle
    End Function

    ''' <summary>
    ''' Like the device's picker, a date outside the picker's range is not taken: it keeps the
    ''' date it shows.
    ''' </summary>
    Public Sub DTPicker_SetDate(ByVal picker As IntPtr, ByVal datum As Date)
        Dim p As DateTimePicker = CType(Control.FromHandle(picker), DateTimePicker)
        If datum >= p.MinDate AndAlso datum <= p.MaxDate Then p.Value = datum
    End Sub

    Public Function getDTP_Time(ByVal picker As IntPtr) As Date
        Return CType(Control.FromHandle(picker), DateTimePicker).Value
    End Function

End Module
