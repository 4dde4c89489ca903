' Shared helpers for a desktop database tool: parameterised ADODB queries on one shared
' connection, a key/value store of station parameters, database logging and exception reporting,
' date parsing driven by a configurable pattern, date-tag substitution in strings, grid filling
' from recordsets, and creating shortcuts through the shell's COM link object. Most paths lead
' into DBexecute: ReadParameter, WriteParameter, LogEntry and the ArgumentException overload of
' ReportException all run their SQL through it. Its failures come back through ExceptionTableEntry
' and ReportExTable as message boxes. Module fields hold the shared state: the DataBase
' connection, which must be open before any query runs; the DF* positions, which ChangeDateFormat
' writes and ParseDate reads; and the logging flag, which stops LogEntry from re-entering itself.
' SetDateFormatString reads its pattern from the database, so it belongs after the connection is
' open.
Imports System.IO
Imports System.Management
Imports System.Runtime.InteropServices
Imports System.Text

Partial Module MainModule

    Public Const testTime As Boolean = False

    Public server As New SapModule
    ''' <summary>
    ''' The one connection every query here runs on. DBexecute and xxxxxCheckTableExist use it
    ''' directly, and DBexecute also switches it to client-side cursors.
    ''' </summary>
    Public DataBase As New ADODB.Connection
    ''' <summary>
    ''' Copied from LocalSettings once, when the module's fields are first initialised; later
    ''' changes to the setting are not picked up here.
    ''' </summary>
    Public ConnectionString As String = LocalSettings.ConnectionString

    ''' <summary>
    ''' When False, LogEntry writes nothing, even while LocalSettings.Log is on.
    ''' </summary>
    Public LogData As Boolean = True

    Public CDebugging As Boolean
    Public Direct_Copy As Boolean
    ''' <summary>
    ''' Indexed by the numeric value of a LogTypes member, so the order must match the enum:
    ''' LogTypeError (0) gives "E" and LogTypInformation (3) gives "I". A new enum member needs its
    ''' letter at the same position here.
    ''' </summary>
    Private sLogTypes() As String = {"E", "A", "W", "I"}

    ''' <summary>
    ''' Fallback pattern for ChangeDateFormat and SetDateFormatString. The DF* start values below
    ''' match it: day at index 0, month at 3, year at 6.
    ''' </summary>
    Private Const DefaultDateFormat As String = "dd.MM.yyyy"
    Public Const DbDateIsString As Boolean = False
    Private Const LogDateFormat As String = "yyyyMMddhhmmss"

    Dim versionfile As String = "version.php"
    Dim checkkey As String = "checkkey.php"
    Dim host As String = "http://localhost/"
    Dim servicedirectory As String = "updatecenter"

    ''' <summary>
    ''' Start index and length of each date part inside DateFormatString. They are preset for
    ''' "dd.MM.yyyy", so ParseDate works even before ChangeDateFormat has run.
    ''' </summary>
    Private DFYearStart As Integer = 6
    Private DFDayStart As Integer = 0
    Private DFMonthStart As Integer = 3
    Private DFYearLength As Integer = 4
    Private DFDayLength As Integer = 2
    Private DFMonthLength As Integer = 2

    ''' <summary>
    ''' ParseDate reads only the DF* fields. Assigning this field directly therefore changes nothing
    ''' until ChangeDateFormat runs; passing the new pattern to ChangeDateFormat sets both.
    ''' </summary>
    Public DateFormatString As String = DefaultDateFormat

    Public LinkName As String

    Public NumberFields As String() = {"QUANTITY", "INVENTORY_RUN_ID"}

    '****************************************************************************
    Public Enum LogTypes
        LogTypeError
        LogTypAlarm
        LogTypWarning
        LogTypInformation
    End Enum


#Region " SAP Utils"
    '****************************************************************************
    ' Converts the SAP ABAP format character from the DDIC Format
    ' to the ORACLE Format character
    ' SAP_format: the SAP format character (DDIC)
    ' RETURN: the ORACLE format character (as in dbtable)
    ' 28.03.2007 convert also "P" to NUMBER for sqlite
    '****************************************************************************
    Public Function Format_SAP2SQL(ByVal SAP_format As Object, ByVal leng As Short) As Object

        ' A DBNull format is treated as "C", which keeps the CHAR default below.
        If IsDBNull(SAP_format) Then
            SAP_format = "C"
        End If
        ' The default result is CHAR with the given length. For example, "C" with leng 10 gives
        ' "CHAR(10)". Only "N", "P" and "D" replace it, and for those three the length is dropped.
        Format_SAP2SQL = "CHAR(" & Trim(CStr(leng)) & ")"

        If SAP_format = "N" Then
            Format_SAP2SQL = "NUMBER"
        ElseIf SAP_format = "P" Then
            Format_SAP2SQL = "NUMBER"
        ElseIf SAP_format = "D" Then
            Format_SAP2SQL = "DATE"
        End If

        'merged to 5.2.1 23.06.2011
    End Function
#End Region


#Region " #DATE"
    '****************************************************************************
    ' Parses the input if contains #DATE and substilutes it with the actual date
    '****************************************************************************
    Public Sub Parsen(ByRef Eingabe As String)

        Dim Vorderteil As String
        Dim Hinterteil As String
        Dim Ergebnis As String

        '***************************************************
        '   Parse a date Tag in a String
        '***************************************************
        Dim stringPos As Short
        Dim dateTag As String = String.Empty
        ' InStr is 1-based and returns 0 when the tag is absent. No tag contains another as a
        ' substring, so each position tests its own tag.
        Dim dateStringPos As Short = InStr(Eingabe, "#DATE")
        Dim sdateStringPos As Short = InStr(Eingabe, "#SDATE")
        Dim odateStringPos As Short = InStr(Eingabe, "#(DATE")
        Dim osdateStringPos As Short = InStr(Eingabe, "#(SDATE")
        ' The checks run in this order, so when several tags appear the later one in this list
        ' sets dateTag. Only the first occurrence of that tag is handled in one call.
        If dateStringPos > 0 Then dateTag = "#DATE"
        If sdateStringPos > 0 Then dateTag = "#SDATE"
        If odateStringPos > 0 Then dateTag = "#(DATE"
        If osdateStringPos > 0 Then dateTag = "#(SDATE"
        If Not String.IsNullOrEmpty(dateTag) Then
            ' do parse 
            stringPos = InStr(Eingabe, dateTag)
            If stringPos <> 0 Then 'OK ..subzu ersetzen gefunden
                Vorderteil = Left(Eingabe, InStr(Eingabe, dateTag) - 1)
                Hinterteil = Mid(Eingabe, InStr(Eingabe, dateTag) + Len(dateTag))
                If dateStringPos > 0 Then
                    ' Today() is turned into text using the current culture's short date format.
                    Ergebnis = Vorderteil + Today() + Hinterteil
                ElseIf sdateStringPos > 0 Then
                    ' Produces year, month and day digits with no separators. Month 3 and day 5
                    ' become "0305" after the four year digits.
                    Dim datestr As String = Year(Today()) & Format(Month(Today()), "00") & Format(Today.Day, "00")
                    Ergebnis = Vorderteil + datestr + Hinterteil
                ElseIf odateStringPos > 0 Then
                    ' The start position skips the 6-character tag plus two more characters. The
                    ' text from there up to the next ")" is read as a suffix. Ergebnis then
                    ' becomes the prefix, the computed date and a closing single quote.
                    Vorderteil = Left(Eingabe, InStr(Eingabe, dateTag) - 1)
                    Hinterteil = Mid(Eingabe, InStr(Eingabe, dateTag) + Len(dateTag) + 2)
                    ' When no ")" follows, InStr gives 0 and Left receives -1. Left then raises an
                    ' error that this method does not catch.
                    Dim dateSuffix As String = Left(Hinterteil, InStr(Hinterteil, ")") - 1)
                    ' The suffix is appended to today's date text, and CDate parses the combined
                    ' string under the current culture.
                    Dim toChange As Date = CDate(Today & dateSuffix)
                    Ergebnis = Vorderteil + CStr(toChange) + "'"
                ElseIf osdateStringPos > 0 Then
                    Vorderteil = Left(Eingabe, InStr(Eingabe, dateTag) - 1)
                    Hinterteil = Mid(Eingabe, InStr(Eingabe, dateTag) + (Len(dateTag) + 2))
                    Dim dateSuffix As String = Left(Hinterteil, InStr(Hinterteil, ")") - 1)
                    Dim toChange As Date = CDate(Today & dateSuffix)
                    ' The same digit-only form as #SDATE, but built from the date computed from
                    ' the suffix.
                    Dim datestr As String = toChange.Year & Format(toChange.Month, "00") & Format(toChange.Day, "00")
                    Ergebnis = Vorderteil + datestr + "'"
                End If
                ' Eingabe is passed ByRef, so the caller's string is replaced. This happens only
                ' when one of the branches above ran.
                Eingabe = Ergebnis

            End If
        End If
        '***************************************
    End Sub

#End Region

    ''' <summary>
    ''' Fills the grid by setting RowCount to the recordset's RecordCount up front, then walking the
    ''' records with MoveNext and writing every field as text by column index. Recordsets from
    ''' DBexecute use a client-side cursor, so RecordCount there is a real count.
    ''' </summary>
    Public Sub FillDataGridViewWithRecordset(ByRef gridview As DataGridView, ByVal record As ADODB.Recordset, Optional ByVal dotrim As Boolean = True, Optional ByVal noColumClear As Boolean = False)
        ' this method generates the columns if ncessary
        ' moves to first and lops thriugh all records/columns and fills the TextMatrix without doing AddItem
        ' it uses .rows instead
        Dim cols As Integer = record.Fields.Count
        Dim rows As Integer = record.RecordCount

        ' When noColumClear is True, the existing columns are kept. Their number and order must
        ' then match the recordset's fields, because cells are addressed by index.
        gridview.Rows.Clear()
        If noColumClear = False Then
            gridview.Columns.Clear()

            For i As Integer = 0 To cols - 1
                Dim column As New DataGridViewTextBoxColumn
                column.HeaderText = Trim(record.Fields.Item(i).Name)
                column.Name = Trim(record.Fields.Item(i).Name)
                gridview.Columns.Add(column)
            Next
        End If

        ' Setting RowCount creates all rows at once; the loops below only fill cells.
        gridview.RowCount = rows

        If rows <= 0 Then
            Exit Sub
        End If
        ' Rewinds first, because the recordset may already have been read past its start.
        record.MoveFirst()

        If dotrim Then
            For row As Integer = 0 To rows - 1
                For col As Integer = 0 To cols - 1
                    ' DBNull.ToString gives "", so NULL fields become empty cells. Trim removes
                    ' the padding of fixed-width CHAR columns.
                    gridview.Item(col, row).Value = Trim(record.Fields.Item(col).Value.ToString)
                Next

                record.MoveNext()
            Next
        Else
            For row As Integer = 0 To rows - 1
                For col As Integer = 0 To cols - 1
                    gridview.Item(col, row).Value = record.Fields.Item(col).Value.ToString
                Next

                record.MoveNext()
            Next
        End If

    End Sub

    ''' <summary>
    ''' Gets the operating system
    ''' </summary>
    ReadOnly Property OperatingSystem() As String
        Get

            ' WMI query. The Name property of Win32_OperatingSystem holds the display name
            ' followed by '|'-separated system paths.
            Dim mc As New ManagementObjectSearcher("SELECT * FROM Win32_OperatingSystem")

            Dim moc As ManagementObjectCollection = mc.Get()

            Dim mo As ManagementObject = moc(0)
            ' Takes the first instance and keeps only the text before the first '|'.
            Return Trim(mo.Item("name").ToString().Split("|"c)(0))

        End Get
    End Property

#Region " Global App Control"

    '*******************************************************************
    ' goes through all controls and prints them in a message box.
    ' As a result the user is able to get the .Name property of the control
    '*******************************************************************
    Public Sub Languagetest(ByVal conts As Control.ControlCollection)
        ' Depth-first: each control's name is shown before the names of its children, with one
        ' message box per control.
        For Each cont As Control In conts
            MsgBox(cont.Name)
            Languagetest(cont.Controls)
        Next
    End Sub

#Region " Error Handling"

    '*******************************************************************
    ' Creates and writes a log entry. It checks if the application has 
    ' writing permissions.
    '*******************************************************************
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)>
    Public Sub ReportException(ByVal ex As System.Exception, Optional ByVal silent As Boolean = False)
        Dim errorText As String, innerErrorText As String
        ' The exception's own trace, with file and line details where debug symbols exist.
        Dim stackTraceObject As New System.Diagnostics.StackTrace(ex, True)
        innerErrorText = ""
        Try
            ' Frame 0 is this method, so frame 1 is the method that called ReportException.
            Dim CalledFrom As New System.Diagnostics.StackFrame(1, True)


            ' The text combines the message, the application version, the caller's name and the
            ' full trace.
            errorText = "ReportException(Exception): " & ex.Message & vbNewLine & "Version: " & My.Application.Info.Version.ToString & " in Method " & CalledFrom.GetMethod.Name & vbNewLine & stackTraceObject.ToString
            errorText = errorText.Replace("'", "").Replace("""", "")
            If Not IsNothing(ex.InnerException) Then
                innerErrorText = ex.InnerException.ToString
            End If

            ' silent only suppresses the message box; the entry is logged either way.
            If Not silent Then MsgBox(errorText)
            ' The inner exception text goes to the stechnical column, which LogEntry writes only
            ' when FULLLOG is "YES".
            LogEntry(errorText, LogTypes.LogTypeError, "TALLETO", innerErrorText)

        Catch exc As Exception
            ' Reached when building the detailed text fails; the fallback keeps only the message.
            errorText = "ReportException(Exception): " & ex.Message
            errorText = errorText.Replace("'", "").Replace("""", "")
            If Not IsNothing(ex.InnerException) Then
                innerErrorText = ex.InnerException.ToString
            End If

            If Not silent Then MsgBox(errorText)
            LogEntry(errorText, LogTypes.LogTypeError, "TALLETO", innerErrorText)

        End Try
    End Sub


    '*******************************************************************
    ' Creates and writes a log entry for an argumentexeption. It checks if the application has 
    ' writing permissions.
    '*******************************************************************
    Public Sub ReportException(ByVal ex As System.ArgumentException, _
                               Optional ByVal silent As Boolean = False)

        ' Overload resolution uses the compile-time type. An ArgumentException held in a variable
        ' typed Exception goes to the overload above instead.
        Dim errorText As String
        Dim stackTraceObject As New System.Diagnostics.StackTrace(ex, True)

        If Not silent Then
            ' GetFrame(0) is the frame where the exception was thrown. File, line and column are
            ' only filled in when debug symbols are present.
            MsgBox("ReportException(ArgumentException): " & ex.Message & vbNewLine _
                            & "ArgumentException aufgetreten in der Methode: " & stackTraceObject.GetFrame(0).GetMethod().Name _
                            & vbNewLine & "Datei: " & stackTraceObject.GetFrame(0).GetFileName() _
                            & vbNewLine & "Linie: " & stackTraceObject.GetFrame(0).GetFileLineNumber() _
                            & vbNewLine & "Reihe: " & stackTraceObject.GetFrame(0).GetFileColumnNumber() _
                            & vbNewLine & "Parameter: " & ex.ParamName)
        End If

        errorText = "ReportException(ArgumentException): " & ex.Message

        ' Writes straight to logtab through DBexecute instead of LogEntry, so LocalSettings.Log
        ' and LogData do not apply here.
        DBexecute("INSERT INTO logtab (sdate,styp,stext) VALUES (?, ?, ?)", Date.Now, sLogTypes(LogTypes.LogTypeError), errorText)

    End Sub

#End Region

    ''' <summary>
    ''' Writes one row to tbl_log when LocalSettings.Log and LogData allow it. The FULLLOG parameter
    ''' decides between the three-column form and the form that also records user, machine, object
    ''' type, object and technical detail.
    ''' </summary>
    Public Sub LogEntry(ByVal text As String, Optional ByVal type As LogTypes = LogTypes.LogTypInformation, Optional ByVal sobject As String = "", Optional ByVal stechnical As String = "")
        Dim params As Object()
        Dim query As String
        ' A failing FULLLOG read reports through ReportException, which logs again: that nested
        ' entry is dropped, so a database that is down cannot make logging call itself forever.
        If logging Then Exit Sub
        logging = True
        Try
            ' This check sits inside the Try, so the Finally still clears the logging flag on this
            ' early exit.
            If Not LocalSettings.Log Then
                'Do Nothing, when no logging is wanted.
                Exit Sub
            End If

            ' Single quotes are removed before the text is stored.
            text = text.Replace("'", "")
            If LogData Then
                ' FULLLOG is read on every call, so each entry costs an extra lookup: first the
                ' user's station, then the global one.
                If ReadParameter("FULLLOG") <> "YES" Then
                    ' The short form drops sobject and stechnical.
                    DBexecute("INSERT INTO tbl_log (sdate,styp,stext) VALUES (?, ?, ?)", Date.Now, sLogTypes(type), text)
                Else


                    query = "insert into tbl_log (sdate, styp, stext, suser, sstation, sotype, sobject, stechnical)  values (?, ?, ?, ?, ?, ?, ?, ?)"

                    ' The object type is always "TALLETO". User and machine names come from the
                    ' environment of the running process.
                    params = New Object() {Date.Now, sLogTypes(type), text, Environment.UserName, System.Environment.MachineName, "TALLETO", sobject, stechnical}
                    DBexecute(False, query, params)
                End If

            End If
        Catch exc As Exception
            ' Errors while logging are shown to the user and never rethrown.
            MsgBox(exc.Message)
        Finally
            logging = False
        End Try

    End Sub
    ''' <summary>
    ''' True while a LogEntry call is running; the check at the top of LogEntry reads it.
    ''' </summary>
    Private logging As Boolean


    '*****************************************************************************************
    'Sub ExceptionTableEntry for Exceptions of Exception Class
    'automatic.
    '*****************************************************************************************
    Public Sub ExceptionTableEntry(ByRef exTable As Hashtable, _
                                       ByVal ex As System.Exception, Optional ByVal dolog As Boolean = True)
        Dim key As String
        'First Build Up the Report by Exceptions and how often they occur.
        Dim stackTraceObject As New System.Diagnostics.StackTrace(ex, True)

        ' The key is the message plus the full trace. The same exception thrown from the same
        ' place therefore maps to one entry, whose value is an Object array holding the exception
        ' and its count.
        key = "Exception report: " & ex.Message & vbNewLine & stackTraceObject.ToString()

        If exTable.ContainsKey(key) Then
            ' Late-bound increment of the count stored at index 1.
            exTable(key)(1) += 1
        Else
            exTable.Add(key, New Object() {ex, 1})
            ' Only the first occurrence of a key is logged, and that call is always silent.
            ' Repeats are only counted.
            If dolog Then
                ReportException(ex, True)
            End If
        End If
    End Sub
    '**************************************************************************************************
    'Sub ExceptionTableEntry for Exceptions of ArgumentException Class specificly
    'called explicitly.
    '**************************************************************************************************
    Public Sub ExceptionTableEntry(ByRef exTable As Hashtable, _
                                       ByVal ex As System.ArgumentException, Optional ByVal dolog As Boolean = True)
        Dim key As String
        'First Build Up the Report by Exceptions and how often they occur.
        Dim stackTraceObject As New System.Diagnostics.StackTrace(ex, True)

        ' Unlike the Exception overload, the key uses only the throwing frame and the parameter
        ' name, not the full trace. Identical failures from one spot still collapse into one
        ' entry.
        key = "ArgumentException report: " & ex.Message & vbNewLine _
                            & "ArgumentException aufgetreten in der Methode: " & stackTraceObject.GetFrame(0).GetMethod().Name _
                            & vbNewLine & "Datei: " & stackTraceObject.GetFrame(0).GetFileName() _
                            & vbNewLine & "Linie: " & stackTraceObject.GetFrame(0).GetFileLineNumber() _
                            & vbNewLine & "Reihe: " & stackTraceObject.GetFrame(0).GetFileColumnNumber() _
                            & vbNewLine & "Parameter: " & ex.ParamName & vbNewLine

        If exTable.ContainsKey(key) Then
            exTable(key)(1) += 1
        Else
            exTable.Add(key, New Object() {ex, 1})
            If dolog Then
                ' ex is typed ArgumentException here, so this call reaches the overload that
                ' writes to logtab.
                ReportException(ex, True)
            End If
        End If
    End Sub
    '**************************************************************************************************
    'Sub ReportExTable 
    'reports and shows the hashtable content nicely readable.
    '**************************************************************************************************
    Public Sub ReportExTable(ByVal exTable As Hashtable)
        Dim iter As Integer
        ' With an empty table, the loop below runs from 0 to -1 and shows nothing.
        If exTable.Count = 1 Then
            'Optimized Exception Reporting for a single type of Exception
            If exTable.Values(0)(1) = 1 Then
                'Very Optimized
                MsgBox(exTable.Keys(0))
            Else
                ' A count of 3, for example, shows the key followed by " aufgetreten 3 Mal.".
                MsgBox(exTable.Keys(0) & " aufgetreten " & exTable.Values(0)(1) & " Mal.")
            End If
        Else
            'Report Multiple Exceptions showing every type on its own.
            For iter = 0 To exTable.Count - 1
                ' Hashtable enumerates Keys and Values in the same order, so index iter pairs each
                ' key with its own count. Cancel skips the remaining entries.
                If MsgBox("Exception " & (iter + 1).ToString & " von " & exTable.Count.ToString & ":" & vbNewLine _
                              & exTable.Keys(iter) & " aufgetreten " & exTable.Values(iter)(1) & " Mal.", _
                              MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                    Exit For
                End If
            Next
        End If
    End Sub

#Region "HELP"
    Public Sub OpenHelp(ByVal FormString As String)
        ' The form's own page in the help folder beside the program, else the general page.
        Dim page As String = Path.Combine(Application.StartupPath, "help", FormString & ".html")
        If Not File.Exists(page) Then page = Path.Combine(Application.StartupPath, "help", "index.html")
        Try
            ' Starting a document path opens it with the program associated with that file type.
            Process.Start(page)
        Catch ex As System.ComponentModel.Win32Exception
            ' Mono opens no document itself: the desktop's opener (xdg-open) shows the page.
            Try
                ' The path is quoted so that spaces in it survive as one argument.
                Process.Start("xdg-open", """" & page & """")
            Catch ex2 As Exception
                MsgBox(ex2.Message & vbNewLine & page)
            End Try
        End Try
    End Sub
#End Region


    Public Function createShortcut(ByVal app As String, ByVal shortcutPath As String, ByVal shortcutName As String, Optional ByVal arguments As String = "", Optional ByVal WorkingPath As String = "") As Boolean
        Try
            ' ShellLink is a ComImport class, so New creates the COM link object. The cast then
            ' obtains the interface declared below.
            Dim link As IShellLink = DirectCast(New ShellLink(), IShellLink)

            link.SetDescription(shortcutName)
            link.SetPath(app)
            If WorkingPath <> "" Then
                link.SetWorkingDirectory(WorkingPath)
            Else
                ' With no WorkingPath given, the shortcut starts in the program's own folder.
                link.SetWorkingDirectory(Application.StartupPath)
            End If

            If Not String.IsNullOrEmpty(arguments) Then
                link.SetArguments(arguments)
            End If

            ' Saving through IPersistFile writes the .lnk file. False means the object does not
            ' adopt shortcutPath as its current file.
            Dim persistFile As System.Runtime.InteropServices.ComTypes.IPersistFile = DirectCast(link, System.Runtime.InteropServices.ComTypes.IPersistFile)
            persistFile.Save(shortcutPath, False)

            Return True
        Catch ex As Exception
            ' Any failure returns False without a message or a log entry.
            Return False
        End Try
    End Function
    'create a shortcut on the desktop
    Public Sub appShortcutToDesktop(ByVal app As String, ByVal shortcutName As String)

        'Getting the path to the current user's desktop:    
        Dim desktopFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        Dim linkPath As String = Path.Combine(desktopFolder, shortcutName & ".lnk")

        'If the shortcut already exist, no need to re-create it:
        If File.Exists(linkPath) Then
            ' An existing link is left alone, even when it points to a different target.
            Exit Sub
        End If

        ' The Boolean result is ignored, so a failed save goes unnoticed here.
        createShortcut(app, linkPath, shortcutName, "", Application.StartupPath)
    End Sub

    'Add a shortcut to start menu default folder
    Public Sub appShortcutToStartMenu(ByVal app As String, ByVal shortcutName As String)

        ' This is the user's own Start Menu root, not a Programs subfolder.
        Dim startMenuFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.StartMenu)
        Dim linkPath As String = Path.Combine(startMenuFolder, shortcutName & ".lnk")
        If File.Exists(linkPath) Then Exit Sub
        createShortcut(app, linkPath, shortcutName, "", Application.StartupPath)

    End Sub

    ''' <summary>
    ''' Scans the pattern for the first "d", "M" and "y", then counts how far each run of that
    ''' letter continues. The results go into the DF* fields that ParseDate uses.
    ''' </summary>
    Public Sub ChangeDateFormat(Optional ByVal NewDateFormat As String = "")

        ' An empty argument keeps the current DateFormatString and only recomputes the positions.
        If Not NewDateFormat.Equals("") Then
            DateFormatString = NewDateFormat
        End If

        Dim c As Char
        Dim DateFormatChars() As Char = DateFormatString.ToCharArray()

        ' Reset to -1 and 0 so that a missing part shows up as -1 after the scan.
        DFDayStart = -1
        DFMonthStart = -1
        DFYearStart = -1
        DFYearLength = 0
        DFDayLength = 0
        DFMonthLength = 0

        ' Search for start positions of year, month and day
        For i As Integer = 0 To DateFormatChars.Length - 1
            c = DateFormatChars(i)
            If DFDayStart = -1 AndAlso c = "d"c Then
                DFDayStart = i
            End If
            If DFMonthStart = -1 AndAlso c = "M"c Then
                DFMonthStart = i
            End If
            If DFYearStart = -1 AndAlso c = "y"c Then
                DFYearStart = i
            End If
        Next i

        ' If one of the compounds is not found use the default for this one and run recursively
        If (DFYearStart + 1) * (DFDayStart + 1) * (DFMonthStart + 1) = 0 Then
            ChangeDateFormat(DefaultDateFormat)
            Exit Sub
        End If

        ' Determine the lengths of the compounds
        Do While (DFYearStart + DFYearLength < DateFormatChars.Length) AndAlso (DateFormatChars(DFYearStart + DFYearLength) = "y"c)
            DFYearLength += 1
        Loop

        Do While (DFDayStart + DFDayLength < DateFormatChars.Length) AndAlso (DateFormatChars(DFDayStart + DFDayLength) = "d"c)
            DFDayLength += 1
        Loop

        Do While (DFMonthStart + DFMonthLength < DateFormatChars.Length) AndAlso (DateFormatChars(DFMonthStart + DFMonthLength) = "M"c)
            DFMonthLength += 1
        Loop

    End Sub

    Public Sub SetDateFormatString()

        ' Precedence: the global DATEFORMAT parameter, then LocalSettings.SettingDateFormat, then
        ' the default. The two-argument ReadParameter is used, so no user-specific value is
        ' consulted. A database error also yields "", which falls through to the local setting.
        Dim tmpDateFormatString As String = ReadParameter("$$TALLETO", "DATEFORMAT")
        If IsNothing(tmpDateFormatString) OrElse String.Empty.Equals(tmpDateFormatString) Then
            tmpDateFormatString = LocalSettings.SettingDateFormat
            If IsNothing(tmpDateFormatString) OrElse String.Empty.Equals(tmpDateFormatString) Then
                tmpDateFormatString = DefaultDateFormat
            End If
        End If

        ChangeDateFormat(tmpDateFormatString)
    End Sub

    ''' <summary>
    ''' Reads digits at fixed positions taken from the DF* fields. The input must therefore line up
    ''' character by character with the pattern; the separators themselves are never checked.
    ''' </summary>
    Public Function ParseDate(ByVal StringToConvert As String) As Date
        Dim DYear As Integer
        Dim DMonth As Integer
        Dim DDay As Integer

        Try
            ' Remove leading and trailing blanks
            StringToConvert = StringToConvert.Trim()

            ' Year
            If DFYearLength < 4 Then
                ' Two-digit years pivot around the current year plus 15. Under "dd.MM.yy", the
                ' digits "95" give 2095, which exceeds that limit while the current year is below
                ' 2080, so the year becomes 1995. The digits "05" give 2005.
                DYear = CInt(StringToConvert.Substring(DFYearStart, DFYearLength))
                If (DYear + 2000) > (Date.Now.Year + 15) Then
                    DYear = CInt("1900".Substring(0, 4 - DFYearLength) + StringToConvert.Substring(DFYearStart, DFYearLength))
                Else
                    DYear = CInt("2000".Substring(0, 4 - DFYearLength) + StringToConvert.Substring(DFYearStart, DFYearLength))
                End If
            Else
                ' Year with 4-digits
                DYear = CInt(StringToConvert.Substring(DFYearStart, 4))
            End If

            ' Month
            DMonth = CInt(StringToConvert.Substring(DFMonthStart, Math.Min(2, DFMonthLength)))

            ' Day
            DDay = CInt(StringToConvert.Substring(DFDayStart, Math.Min(2, DFDayLength)))

            ' If day or month is zero it returns year 1899 and month 12 for some reason
            If (DMonth = 0 OrElse DDay = 0) Then
                ' Returns the same value as any other failure, so callers must test for
                ' Date.MinValue.
                Return Date.MinValue
            End If

            ' Impossible combinations such as month 13 make the Date constructor throw, which the
            ' Catch turns into Date.MinValue.
            Dim d As New Date(DYear, DMonth, DDay)
            Return d

        Catch e As Exception
            ' Short strings and non-digit text end up here as well.
            Return Date.MinValue
        End Try
    End Function

    ''' <summary>
    ''' The same extraction as ParseDate, but the positions come from FormatString and stay local,
    ''' so the module's date format is not touched. A pattern missing a part returns Date.MinValue
    ''' instead of falling back to the default.
    ''' </summary>
    Public Function ParseCustomDate(ByVal StringToConvert As String, ByVal FormatString As String) As Date

        Try
            ' The lengths start at 1 because the start character itself is part of the run. The
            ' loops below then only count the characters after it.
            Dim YearLength As Integer = 1
            Dim DayLength As Integer = 1
            Dim MonthLength As Integer = 1
            Dim FormatChars() As Char = FormatString.ToCharArray()

            Dim YearStart As Integer = -1
            Dim DayStart As Integer = -1
            Dim MonthStart As Integer = -1

            ' Search for start positions of year, month and day
            For i As Integer = 0 To FormatChars.Length - 1
                Dim c As Char = FormatChars(i)
                If DayStart = -1 AndAlso c = "d"c Then
                    DayStart = i
                End If
                If MonthStart = -1 AndAlso c = "M"c Then
                    MonthStart = i
                End If
                If YearStart = -1 AndAlso c = "y"c Then
                    YearStart = i
                End If
            Next i

            ' If one of the compounds is not found the format is invalid
            If (YearStart + 1) * (DayStart + 1) * (MonthStart + 1) = 0 Then
                Return Date.MinValue
            End If

            ' Determine the lengths of the compounds
            Do While (YearStart + YearLength < FormatChars.Length) AndAlso (FormatChars(YearStart + YearLength) = "y"c)
                YearLength += 1
            Loop

            Do While (DayStart + DayLength < FormatChars.Length) AndAlso (FormatChars(DayStart + DayLength) = "d"c)
                DayLength += 1
            Loop

            Do While (MonthStart + MonthLength < FormatChars.Length) AndAlso (FormatChars(MonthStart + MonthLength) = "M"c)
                MonthLength += 1
            Loop

            ' Extract from the string
            Dim iMonth As Integer
            Dim iDay As Integer
            Dim iYear As Integer
            Dim d As Date

            ' Year
            If YearLength < 4 Then
                iYear = CInt(StringToConvert.Substring(YearStart, YearLength))
                ' Same pivot as in ParseDate: "95" becomes 1995 and "05" becomes 2005 while the
                ' current year is below 2080.
                If (iYear + 2000) > (Date.Now.Year + 15) Then
                    iYear = CInt("1900".Substring(0, 4 - YearLength) + StringToConvert.Substring(YearStart, YearLength))
                Else
                    iYear = CInt("2000".Substring(0, 4 - YearLength) + StringToConvert.Substring(YearStart, YearLength))
                End If
            Else
                iYear = CInt(StringToConvert.Substring(YearStart, 4))
            End If
            ' Month
            iMonth = CInt(StringToConvert.Substring(MonthStart, Math.Min(2, MonthLength)))

            ' Day
            iDay = CInt(StringToConvert.Substring(DayStart, Math.Min(2, DayLength)))

            ' If day or month is zero it returns year 1899 and month 12 for some reason
            If (iMonth = 0 OrElse iDay = 0) Then
                Return Date.MinValue
            End If

            d = New Date(iYear, iMonth, iDay)

            Return d

        Catch e As Exception
            Return Date.MinValue
        End Try
    End Function

    Public Function DataBaseIsMSSQL() As Boolean
        ' True for any connection made through the MSDASQL (OLE DB for ODBC) provider, whatever
        ' database sits behind it.
        Dim provider As String = DataBase.Provider

        If provider.Contains("MSDASQL") Then
            Return True
        End If

        Return False
    End Function

    Public ReadOnly Property IsAdministrator() As Boolean
        Get
            Return GetAdministrator()
        End Get
    End Property

#Region " Privates"
    Private Function GetAdministrator() As Boolean
        ' A principal that is not a WindowsPrincipal makes CType throw; Nothing gives False below.
        Dim principal As System.Security.Principal.WindowsPrincipal = CType(My.User.CurrentPrincipal, System.Security.Principal.WindowsPrincipal)

        If Not principal Is Nothing Then
            ' Under UAC, a non-elevated token reports False here, even for a member of the
            ' Administrators group.
            Dim isElevated As Boolean = principal.IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator)
            Return isElevated
        Else
            Return False
        End If
    End Function



#End Region

#End Region

#Region " Localization"

    Public Function Nz(ByVal p1 As String) As String
        ' Maps both Nothing and "" to "".
        If String.IsNullOrEmpty(p1) Then
            Return ""
        End If

        Return p1
    End Function

    Public Function translate(ByVal text As String) As String
        ' Returns the text unchanged, so Nothing in gives Nothing out.
        Dim translation As String = text
        If IsNothing(translation) Then translation = text

        Return translation
    End Function

#End Region

#Region " A/s/r S/e/r/v/ice Parameters"

    ''' <summary>
    ''' Lookup order is the user-specific station "$$$" plus the user name, then "$$TALLETO". The
    ''' result is "" when neither station has the parameter.
    ''' </summary>
    Public Function ReadParameter(ByVal xparameter As String) As String
        ' Nothing means the parameter is missing. A database error returns "" instead, which is
        ' not Nothing, so in that case the global station is not tried.
        Dim result As String = ReadParameter("$$$" & System.Environment.UserName, xparameter)

        If IsNothing(result) Then
            result = ReadParameter("$$TALLETO", xparameter)
            If IsNothing(result) Then
                Return ""
            Else
                Return result
            End If
        Else
            Return result
        End If
    End Function

    Public Function ReadParameter(ByVal station As String, ByVal xparameter As String) As String
        Try
            Dim result As String
            ' An empty station is stored as a single space. This matches DBexecute, which sends
            ' empty strings as " ".
            If station = "" Then station = " "
            Dim rs As ADODB.Recordset = DBexecute("SELECT xvalue FROM station_parameter WHERE station = ? AND xparameter = ?", station, xparameter)

            ' When several rows match, the first one wins.
            If (rs.RecordCount > 0) Then
                rs.MoveFirst()
                result = rs.Fields.Item("xvalue").Value
                Return result
            Else
                ' Nothing, not "", marks a missing parameter; both overloads of WriteParameter and
                ' ReadParameter(xparameter) rely on that difference.
                Return Nothing
            End If

        Catch e As Exception
            ReportException(e)
            Return ""
        End Try


    End Function

    ''' <summary>
    ''' Always writes to the global "$$TALLETO" station.
    ''' </summary>
    Public Function WriteParameter(ByVal xparameter As String, ByVal xvalue As String) As Boolean
        Return WriteParameter("$$TALLETO", xparameter, xvalue)
    End Function

    Public Function WriteParameter(ByVal station As String, ByVal xparameter As String, ByVal xvalue As String) As Boolean
        Dim result As Boolean
        Try
            Dim oldvalue As String

            ' A Nothing value is refused without writing. An empty string is accepted, but
            ' DBexecute stores it as " ".
            If IsNothing(xvalue) Then
                result = False
                Return result
            End If

            If station = "" Then station = " "

            ' The current value decides between INSERT and UPDATE. A failed read returns "", which
            ' is not Nothing, so it leads to the UPDATE branch.
            oldvalue = ReadParameter(station, xparameter)
            If IsNothing(oldvalue) Then
                'Parameter muss neu angelegt werden
                DBexecute("INSERT INTO station_parameter (station,xparameter,xvalue) VALUES (?, ?, ?)", station, xparameter, xvalue)
                result = True
            Else
                ' Nothing is written when the stored value already matches.
                If oldvalue = xvalue Then
                    'Parameter ist schon so gesetzt, muss nicht geändert werden
                    result = True
                Else
                    'Parameter muss verändert werden
                    DBexecute("UPDATE station_parameter SET xvalue = ? WHERE station = ? AND xparameter = ?", xvalue, station, xparameter)
                    result = True
                End If
            End If

        Catch e As Exception
            ReportException(e)
            result = False
        End Try

        Return result
    End Function

#End Region

#Region " Database Access"
    ''' <summary>
    ''' Executes an sql query returning a recordset and automatically logs it in the database
    ''' </summary>
    ''' <param name="query"></param>
    ''' <param name="params"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DBexecute(ByRef exTable As Hashtable, ByVal doLog As Boolean, ByVal query As String, ByVal ParamArray params() As Object) As ADODB.Recordset
        Try
            Dim DatabaseCommand As New ADODB.Command
            With DatabaseCommand

                .ActiveConnection = DataBase
                .CommandType = ADODB.CommandTypeEnum.adCmdText
                .CommandText = query

                Dim adoType As ADODB.DataTypeEnum = Nothing
                Dim paramSize As Integer = 25

                ' params must match the "?" placeholders in both number and order.
                For i As Integer = 0 To params.Count - 1

                    paramSize = 25
                    ' DBNull, Nothing and empty strings are sent as a single space, so no empty
                    ' varchar reaches the table. Readers get " " back for such values.
                    If IsDBNull(params(i)) Or IsNothing(params(i)) Or String.Empty.Equals(params(i)) Then
                        params(i) = " "
                    End If
                    ' The check runs after the space substitution, so a DBNull arrives here as a
                    ' String and is sent as varchar.
                    If GetType(System.DateTime) = params(i).GetType Then
                        adoType = ADODB.DataTypeEnum.adDate
                    ElseIf GetType(Boolean) = params(i).GetType Then
                        adoType = ADODB.DataTypeEnum.adBoolean
                    ElseIf GetType(Integer) = params(i).GetType Then
                        adoType = ADODB.DataTypeEnum.adInteger
                    ElseIf GetType(Double) = params(i).GetType Then
                        adoType = ADODB.DataTypeEnum.adDouble
                    Else 'default to varchar
                        adoType = ADODB.DataTypeEnum.adVarChar

                        ' The varchar size is the text length: "abc" gives 3. Types not listed
                        ' above, such as Decimal, Long or Short, also land here and are sent as
                        ' their ToString text. The size of 25 applies only to the typed branches.
                        paramSize = params(i).ToString.Length
                    End If

                    .Parameters.Append(.CreateParameter("param" & i.ToString, adoType, _
                                                         ADODB.ParameterDirectionEnum.adParamInput, _
                                                         paramSize, params(i)))

                Next

                ' A client-side cursor makes RecordCount a real count, which ReadParameter and
                ' FillDataGridViewWithRecordset rely on. The setting is made on the shared
                ' connection, so it also stays in effect for later queries.
                .ActiveConnection.CursorLocation = ADODB.CursorLocationEnum.adUseClient

                Dim result As ADODB.Recordset = .Execute()
                Return result
            End With

        Catch ex As Exception
            ' ex is typed Exception, so the Exception overload records it, and with dolog False
            ' nothing is logged. The caller receives an empty Recordset instead of an error.
            ExceptionTableEntry(exTable, ex, False)
            Return New ADODB.Recordset
        End Try
    End Function
    Public Function DBexecute(ByVal doLog As Boolean, ByVal query As String, ByVal ParamArray params() As Object) As ADODB.Recordset
        Dim exTable As New Hashtable
        ' Each call gets its own table, so a failing query shows its error in a message box before
        ' this returns.
        DBexecute = DBexecute(exTable, doLog, query, params)
        ReportExTable(exTable)
    End Function
    Public Function DBexecute(ByVal query As String, ByVal ParamArray params() As Object) As ADODB.Recordset
        ' The shortest form: a fresh exception table and message boxes on failure.
        Return DBexecute(True, query, params)
    End Function

    ''' <summary>
    ''' Checks if a string contains a restricted term for a table or field name
    ''' </summary>
    ''' <param name="name"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ValidName(ByVal name As String) As Boolean

        ' Rejects three reserved names and any name containing a single quote.
        If name <> "IMAGE" AndAlso name <> "SINFORMATION" AndAlso name <> "CHECKBOX" AndAlso name.Contains("'") = False Then
            Return True
        End If

        Return False
    End Function


#End Region

#Region "functions for dbpowerfacade"

    Public Function xxxxxCheckTableExist(ByVal txtTable As String) As System.Drawing.Color
        Dim rs As New ADODB.Recordset
        ' Only letters, digits, "_", ".", "$" and "#" are allowed, because the name is
        ' concatenated into the SQL text below; a table name cannot be a query parameter.
        If txtTable Is Nothing OrElse Not System.Text.RegularExpressions.Regex.IsMatch(txtTable, "^[A-Za-z0-9_.$#]+$") Then
            Return Color.LightSalmon
        End If
        Dim strSql As String = "Select * from " & txtTable
        Try
            rs = DataBase.Execute(strSql)
        Catch ex As Exception
            Return Color.LightSalmon
        End Try

        ' The colours mean: salmon for an invalid name or a failing query, light blue for a table
        ' with rows, light green for an existing but empty table.
        If rs.RecordCount > 0 Then
            Return Color.LightBlue
        Else
            Return Color.LightGreen
        End If
    End Function
#End Region

#Region " Common functions"

    Function GetNewestVersion() As String
        Dim c As New System.Net.WebClient
        ' The URL is built from host, servicedirectory and versionfile. The response body is
        ' returned as is, and network errors propagate to the caller.
        Return c.DownloadString(host + servicedirectory + "/" + versionfile)
    End Function

    Function OnlineKeyCheck(ByVal key As String) As String
        Dim c As New System.Net.WebClient
        ' The key is appended to the query string exactly as given.
        Return c.DownloadString(host + servicedirectory + "/" + checkkey + "?key=" + key)
    End Function

#End Region

#Region " ShellLink"
    ''' <summary>
    ''' InterfaceIsIUnknown binds these methods by their slot position, so the declaration order
    ''' must match the COM interface exactly. Reordering or removing a member would make calls land
    ''' on the wrong method.
    ''' </summary>
    <ComImport(), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("000214F9-0000-0000-C000-000000000046")>
    Friend Interface IShellLink
        Sub GetPath(<Out(), MarshalAs(UnmanagedType.LPWStr)> ByVal pszFile As StringBuilder, ByVal cchMaxPath As Integer, ByRef pfd As IntPtr, ByVal fFlags As Integer)
        Sub GetIDList(ByRef ppidl As IntPtr)
        Sub SetIDList(ByVal pidl As IntPtr)
        Sub GetDescription(<Out(), MarshalAs(UnmanagedType.LPWStr)> ByVal pszName As StringBuilder, ByVal cchMaxName As Integer)
        Sub SetDescription(<MarshalAs(UnmanagedType.LPWStr)> ByVal pszName As String)
        Sub GetWorkingDirectory(<Out(), MarshalAs(UnmanagedType.LPWStr)> ByVal pszDir As StringBuilder, ByVal cchMaxPath As Integer)
        Sub SetWorkingDirectory(<MarshalAs(UnmanagedType.LPWStr)> ByVal pszDir As String)
        Sub GetArguments(<Out(), MarshalAs(UnmanagedType.LPWStr)> ByVal pszArgs As StringBuilder, ByVal cchMaxPath As Integer)
        Sub SetArguments(<MarshalAs(UnmanagedType.LPWStr)> ByVal pszArgs As String)
        Sub GetHotkey(ByRef pwHotkey As Short)
        Sub SetHotkey(ByVal wHotkey As Short)
        Sub GetShowCmd(ByRef piShowCmd As Integer)
        Sub SetShowCmd(ByVal iShowCmd As Integer)
        Sub GetIconLocation(<Out(), MarshalAs(UnmanagedType.LPWStr)> ByVal pszIconPath As StringBuilder, ByVal cchIconPath As Integer, ByRef piIcon As Integer)
        Sub SetIconLocation(<MarshalAs(UnmanagedType.LPWStr)> ByVal pszIconPath As String, ByVal iIcon As Integer)
        Sub SetRelativePath(<MarshalAs(UnmanagedType.LPWStr)> ByVal pszPathRel As String, ByVal dwReserved As Integer)
        Sub Resolve(ByVal hwnd As IntPtr, ByVal fFlags As Integer)
        Sub SetPath(<MarshalAs(UnmanagedType.LPWStr)> ByVal pszFile As String)
    End Interface

    ''' <summary>
    ''' A member-less ComImport class. New on it creates the COM object identified by the Guid, and
    ''' createShortcut casts that object to IShellLink.
    ''' </summary>
    <ComImport(), Guid("00021401-0000-0000-C000-000000000046")>
    Friend Class ShellLink
    End Class
#End Region

End Module
