''' <summary>
''' Facts about the system the program runs on.
''' </summary>
Public Class SysInfo

    ''' <summary>
    ''' The name of the running Windows, "Windows XP" for version 5.1. Elsewhere the system's own
    ''' version text.
    ''' </summary>
    Public Shared ReadOnly Property OS_Version() As String
        Get
            Dim os As OperatingSystem = Environment.OSVersion
            If os.Platform = PlatformID.Win32NT And os.Version.Major = 5 And os.Version.Minor = 1 Then
                Return "Windows XP"
            End If
            Return os.VersionString
        End Get
    End Property

End Class
