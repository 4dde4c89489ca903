Public Class ClassLog

    ''' <summary>
    ''' Indexed by the LogTypes value, so the letter order must match the enum numbers 0 to 4.
    ''' </summary>
    Private Shared sLogTypes As String() = {"E", "A", "W", "I", "Q"}

    Private Const LogDateFormat As String = "yyyyMMddhhmmss"

    Public Enum LogTypes
        LogTypeError = 0
        LogTypAlarm = 1
        LogTypWarning = 2
        LogTypInformation = 3
        LogTypQuestion = 4
    End Enum

    Public Shared Sub LogEntry(ByVal text As String)
        LogEntry(text, LogTypes.LogTypInformation, "-")
    End Sub

    Public Shared Sub LogEntry(ByVal text As String, ByVal type As LogTypes, ByVal technical As String)
        LogEntry(text, type, technical, "", "", "")
    End Sub

    Public Shared Sub LogEntry(ByVal text As String, ByVal type As LogTypes, ByVal technical As String, ByVal rsobject As String, ByVal otype As String, Optional ByVal connectionString As String = "")

        Try
            Dim userName As String = Environment.UserName
            Dim Computer As String = Environment.MachineName
            Dim insertSql As String
            Dim args As Object()

            ' Verbosity levels: 0 keeps nothing, 1 only alarms, 2 errors and alarms, 3 adds
            ' warnings, 4 drops only questions, higher keeps all.
            If MRegistry.GetDebugLevel = 0 Then Return
            If MRegistry.GetDebugLevel = 1 And type <> LogTypes.LogTypAlarm Then Return
            If MRegistry.GetDebugLevel = 2 And (type = LogTypes.LogTypInformation Or type = LogTypes.LogTypQuestion Or type = LogTypes.LogTypWarning) Then Return
            If MRegistry.GetDebugLevel = 3 And (type = LogTypes.LogTypInformation Or type = LogTypes.LogTypQuestion) Then Return
            If MRegistry.GetDebugLevel = 4 And type = LogTypes.LogTypQuestion Then Return

            ' Apostrophes are dropped from the text but turned into "°" in the technical details.
            text = text.Replace("'", "")
            technical = technical.Replace("'", "°")

            insertSql = "insert into tbl_log (sdate, styp, stext, stechnical, suser, sstation, sobject, sotype) values (?, ?, ?, ?, ?, ?, ?, ?)"
            ' Positional "?" parameters, so this order must match the column list above.
            args = New Object() {Now, sLogTypes(type), text, technical, userName, Computer, rsobject, otype}

            DBLayer.execute_command(insertSql, args, False, connectionString)

        Catch ex As Exception
            ClassLog.LogDisplay(ex)
        End Try
    End Sub

    Public Shared Sub LogDisplay(ByVal ex As Exception)
        LogDisplay(ex.Message, LogTypes.LogTypWarning, ex.StackTrace)
        Dim TechStr As String
        Dim Txt As String = ex.Message
        TechStr = ex.StackTrace
        If Txt.Length > 255 Then
            TechStr = TechStr & "|Long Text:" & Txt
            Txt = Txt.Substring(0, 255)
        End If
        LogEntry(Txt, LogTypes.LogTypWarning, TechStr)
    End Sub

    Public Shared Sub LogDisplay(ByVal text As String)
        LogDisplay(text, LogTypes.LogTypInformation)
    End Sub

    Public Shared Sub LogDisplay(ByVal text As String, ByVal type As LogTypes)
        LogDisplay(text, type, "-")
    End Sub

    Public Shared Sub LogDisplay(ByVal text As String, ByVal type As LogTypes, ByVal technical As String)
        ' For example, a 300-character message keeps its first 255 characters, and the full text
        ' goes into technical after "|Long Text:".
        If text.Length > 255 Then
            technical = technical & "|Long Text:" & text
            text = text.Substring(0, 255)
        End If
        ' Same level rules as LogEntry, so filtered messages are not echoed to the console either.
        If MRegistry.GetDebugLevel = 0 Then Return
        If MRegistry.GetDebugLevel = 1 And type <> LogTypes.LogTypAlarm Then Return
        If MRegistry.GetDebugLevel = 2 And (type = LogTypes.LogTypInformation Or type = LogTypes.LogTypQuestion Or type = LogTypes.LogTypWarning) Then Return
        If MRegistry.GetDebugLevel = 3 And (type = LogTypes.LogTypInformation Or type = LogTypes.LogTypQuestion) Then Return
        If MRegistry.GetDebugLevel = 4 And type = LogTypes.LogTypQuestion Then Return

        LogEntry(text, type, technical)
        Console.Write(text & vbNewLine)
    End Sub

End Class
