''' <summary>
''' Keeps a form's position, size, window state and the Text of every TextBox on it, by control
''' name, in one file per program and form in the user's application-data folder.
''' </summary>
Public Class clsMainFormSettings

    ''' <summary>
    ''' The file is named after the form's Name, so two forms with the same Name in one program
    ''' share a file.
    ''' </summary>
    Private Function SettingsFile(ByVal frm As Form) As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), Application.ProductName, frm.Name & ".settings.xml")
    End Function

    Public Sub LoadFormSettings(ByVal frm As Form)
        Dim sFile As String = SettingsFile(frm)
        ' With no file yet, for example on first run, the form keeps the size and place the
        ' designer gave it.
        If Not File.Exists(sFile) Then Exit Sub
        Dim xForm As XElement = XElement.Load(sFile)
        ' Manual is needed; otherwise the form's StartPosition would move it away from the saved
        ' bounds when it is shown.
        frm.StartPosition = FormStartPosition.Manual
        frm.Bounds = New Rectangle(CInt(xForm.@Left), CInt(xForm.@Top), CInt(xForm.@Width), CInt(xForm.@Height))
        ' The state is stored by name, e.g. "Maximized", and parsed back to the enum.
        frm.WindowState = CType([Enum].Parse(GetType(FormWindowState), xForm.@WindowState), FormWindowState)
        For Each xText As XElement In xForm.<TextBox>
            For Each ctl As Control In frm.Controls.Find(xText.@Name, True)
                If TypeOf ctl Is TextBox Then ctl.Text = xText.Value
            Next
        Next
    End Sub

    Public Sub SaveFormSettings(ByVal frm As Form)
        ' When the form is maximized, RestoreBounds gives its normal-size bounds, so restoring it
        ' later returns to them.
        Dim rBounds As Rectangle = If(frm.WindowState = FormWindowState.Normal, frm.Bounds, frm.RestoreBounds)
        ' A minimized form is saved as Normal so that it never opens minimized.
        Dim xForm As XElement = <Form Left=<%= rBounds.Left %> Top=<%= rBounds.Top %> Width=<%= rBounds.Width %> Height=<%= rBounds.Height %>
                                    WindowState=<%= If(frm.WindowState = FormWindowState.Minimized, FormWindowState.Normal, frm.WindowState).ToString %>/>
        AddTextBoxes(frm, xForm)
        Dim sFile As String = SettingsFile(frm)
        Directory.CreateDirectory(Path.GetDirectoryName(sFile))
        xForm.Save(sFile)
    End Sub

    Private Sub AddTextBoxes(ByVal parent As Control, ByVal xForm As XElement)
        For Each ctl As Control In parent.Controls
            If TypeOf ctl Is TextBox Then xForm.Add(<TextBox Name=<%= ctl.Name %>><%= ctl.Text %></TextBox>)
            ' Recurses into every child, so TextBoxes in group boxes and panels are saved too.
            AddTextBoxes(ctl, xForm)
        Next
    End Sub

End Class
