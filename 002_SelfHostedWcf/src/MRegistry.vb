''' <summary>
''' The service's settings in the current user's registry: the database connection strings and the debug level.
''' </summary>
Public Module MRegistry
    Private Const RegistryPath As String = "HKEY_CURRENT_USER\Software\TALLETO\SelfHostedWcf"

    Public Property AccessDatabaseString As String
        Get
            Return CStr(Microsoft.Win32.Registry.GetValue(RegistryPath, "AccessDatabaseString", ""))
        End Get
        Set(value As String)
            Microsoft.Win32.Registry.SetValue(RegistryPath, "AccessDatabaseString", value)
        End Set
    End Property

    Public Property ExternalDatabaseString As String
        Get
            Return CStr(Microsoft.Win32.Registry.GetValue(RegistryPath, "ExternalDatabaseString", ""))
        End Get
        Set(value As String)
            Microsoft.Win32.Registry.SetValue(RegistryPath, "ExternalDatabaseString", value)
        End Set
    End Property

    Public Function GetDebugLevel() As Integer
        Return CInt(Microsoft.Win32.Registry.GetValue(RegistryPath, "DebugLevel", 0))
    End Function

    Public Sub SetDebugLevel(level As Integer)
        Microsoft.Win32.Registry.SetValue(RegistryPath, "DebugLevel", level)
    End Sub
End Module
