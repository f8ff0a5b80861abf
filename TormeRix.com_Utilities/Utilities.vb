''' <summary>
''' Keeps a form's position, size and window state, and optionally its check boxes and radio
''' buttons, under HKEY_CURRENT_USER\(AppRegKey)\Forms\(form name).
''' </summary>
Public Class Utilities
    Implements IDisposable

    ''' <summary>
    ''' The "Left" value serves as the marker that SaveFormSettings has run for this form. When it
    ''' is missing, the form keeps its designer start position and size. SaveFormSettings always
    ''' writes Top, Width, Height and WindowState together with Left.
    ''' </summary>
    Public Sub LoadFormSettings(ByVal appName As String, ByVal form As Form, ByVal includeControls As Boolean)
        Dim reg As New Registry(appName)
        Dim key As String = reg.AppRegKey & "\Forms\" & form.Name

        If reg.ReadUserRegValue(key, "Left") IsNot Nothing Then
            ' Location is only honoured when StartPosition is Manual. Otherwise Windows Forms
            ' places the form itself when it is shown.
            form.StartPosition = FormStartPosition.Manual
            form.Location = New Point(CInt(reg.ReadUserRegValue(key, "Left")), CInt(reg.ReadUserRegValue(key, "Top")))
            form.Size = New Size(CInt(reg.ReadUserRegValue(key, "Width")), CInt(reg.ReadUserRegValue(key, "Height")))
            ' The window state is applied after the bounds. A form saved maximized therefore opens
            ' maximized, and restoring it returns it to the saved normal rectangle.
            form.WindowState = CType(reg.ReadUserRegValue(key, "WindowState"), FormWindowState)
        End If

        ' Saved values are matched by control Name only. A control with no saved value keeps its
        ' current state.
        If includeControls Then
            For Each c As Control In CheckControls(form)
                Dim value As Object = reg.ReadUserRegValue(key, c.Name)
                If value Is Nothing Then Continue For
                ' The values were saved as "True" or "False" strings, which CBool turns back into
                ' booleans.
                If TypeOf c Is CheckBox Then CType(c, CheckBox).Checked = CBool(value)
                If TypeOf c Is RadioButton Then CType(c, RadioButton).Checked = CBool(value)
            Next
        End If

        reg.Dispose()
    End Sub

    Public Sub SaveFormSettings(ByVal appName As String, ByVal form As Form, ByVal includeControls As Boolean)
        Dim reg As New Registry(appName)
        Dim key As String = reg.AppRegKey & "\Forms\" & form.Name
        Dim bounds As Rectangle = form.Bounds

        ' For a maximized or minimized form, Bounds is the current window rectangle. RestoreBounds
        ' is the normal-state rectangle, so that is the one saved. Example: a form sized 300x200
        ' and then maximized still saves 300x200.
        If form.WindowState <> FormWindowState.Normal Then bounds = form.RestoreBounds

        reg.WriteUserRegValue(key, "Left", bounds.Left)
        reg.WriteUserRegValue(key, "Top", bounds.Top)
        reg.WriteUserRegValue(key, "Width", bounds.Width)
        reg.WriteUserRegValue(key, "Height", bounds.Height)
        ' The state is stored as its integer value so that LoadFormSettings can CType it back.
        reg.WriteUserRegValue(key, "WindowState", CInt(form.WindowState))

        If includeControls Then
            For Each c As Control In CheckControls(form)
                If TypeOf c Is CheckBox Then reg.WriteUserRegValue(key, c.Name, CType(c, CheckBox).Checked.ToString)
                If TypeOf c Is RadioButton Then reg.WriteUserRegValue(key, c.Name, CType(c, RadioButton).Checked.ToString)
            Next
        End If

        reg.Dispose()
    End Sub

    ''' <summary>
    ''' The check boxes and radio buttons anywhere on the control.
    ''' </summary>
    Private Function CheckControls(ByVal parent As Control) As List(Of Control)
        ' The search is depth-first through every container, so a check box inside a group box or
        ' panel is found too. Two controls with the same Name share one registry value.
        Dim result As New List(Of Control)

        For Each c As Control In parent.Controls
            If TypeOf c Is CheckBox OrElse TypeOf c Is RadioButton Then result.Add(c)
            result.AddRange(CheckControls(c))
        Next

        Return result
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

End Class
