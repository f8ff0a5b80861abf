' STAND-IN for the two members of System.Diagnostics.Process that the forms call as "Process".
' Mono here hands Process.Start(url) to no URL opener (it fails with "Cannot find the specified
' file" even with xdg-open on the PATH), so off Windows a URL goes to "xdg-open URL" (on this
' machine the stand-in opener in stubs/opener). Everything else goes to the real Process. The
' parts whose forms have links compile this file into their root namespace.
Friend NotInheritable Class Process

    Public Shared Function Start(ByVal fileName As String) As System.Diagnostics.Process
        If Environment.OSVersion.Platform = PlatformID.Unix AndAlso fileName.Contains("://") Then
            Return System.Diagnostics.Process.Start("xdg-open", """" & fileName & """")
        End If
        Return System.Diagnostics.Process.Start(fileName)
    End Function

    Public Shared Function GetCurrentProcess() As System.Diagnostics.Process
        Return System.Diagnostics.Process.GetCurrentProcess()
    End Function

End Class
