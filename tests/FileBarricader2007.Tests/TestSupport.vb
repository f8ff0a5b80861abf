Imports System.Reflection

''' <summary>
''' What the tests share: a folder of their own, the forms' private members, and answering a
''' dialog once it is shown.
''' </summary>
Friend Module TestSupport

    Function NewFolder() As String
        ' A GUID in N format gives each call a new folder of its own under the temp path.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "fbtest-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    Function WriteRandomFile(ByVal file As String, ByVal length As Integer) As Byte()
        ' data(length - 1) holds exactly length bytes; seeding Random with the length makes the
        ' content the same for a given size, and the bytes are returned for comparison.
        Dim data(length - 1) As Byte
        Dim random As New Random(length)
        random.NextBytes(data)
        ' Missing parent folders are created, so callers can name nested paths directly.
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        System.IO.File.WriteAllBytes(file, data)
        Return data
    End Function

    Function Secure(ByVal text As String) As Security.SecureString
        Dim result As New Security.SecureString
        For Each c As Char In text
            result.AppendChar(c)
        Next
        Return result
    End Function

    Function CallPrivate(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        ' Only instance non-public methods of the object's own type are searched; an unknown name
        ' leaves GetMethod returning Nothing, and Invoke then throws a NullReferenceException.
        Return target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, args)
    End Function

    Sub SetPrivate(ByVal target As Object, ByVal name As String, ByVal value As Object)
        target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(target, value)
    End Sub

    Function GetPrivate(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(target)
    End Function

    ''' <summary>
    ''' Runs answer on the first visible open form that matches, once; the modal loop of the dialog
    ''' keeps the timer going.
    ''' </summary>
    Sub WhenShown(ByVal matches As Func(Of Form, Boolean), ByVal answer As Action(Of Form))
        ' The timer ticks every 100 ms and is stopped before answer runs, so one watcher answers
        ' at most once; an answer that calls WhenShown again starts a timer of its own.
        Dim timer As New Timer()
        timer.Interval = 100
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If f.Visible AndAlso matches(f) Then
                                           timer.Stop()
                                           answer(f)
                                           Return
                                       End If
                                   Next
                               End Sub
        timer.Start()
    End Sub

    Function IsMessageBox(ByVal f As Form) As Boolean
        ' A form counts as a message box by its type name alone.
        Return f.GetType().Name = "MessageBoxForm"
    End Function

End Module
