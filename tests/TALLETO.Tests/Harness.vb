Imports System.Data.Odbc
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helpers: the program's database and main window as the program joins them, and an answerer
''' for the modal dialogs and message boxes that the handlers open.
''' </summary>
Public Module Harness

    ''' <summary>The ODBC connection string of the test database (set by .ci/run).</summary>
    Public ReadOnly Property TestConnectionString As String
        Get
            Return Environment.GetEnvironmentVariable("TALLETO_TEST_ODBC")
        End Get
    End Property

    ''' <summary>
    ''' The program's main window (My.Forms.form_main), created as the program creates it: settings.xml
    ''' names the test database. Its Load, the licence gate, is not run.
    ''' </summary>
    Public Function Program() As TALLETO.form_main
        If Not started Then
            started = True
            StartAnswering()
            TALLETO.LocalSettings.InitiateSettings()
            TALLETO.LocalSettings.ConnectionString = TestConnectionString
            TALLETO.LocalSettings.Save()
        End If
        Return TALLETO.My.MyProject.Forms.form_main
    End Function
    Private started As Boolean

    ''' <summary>Runs SQL on the test database with ? parameters.</summary>
    Public Function Sql(query As String, ParamArray values() As Object) As DataTable
        Using cn As New OdbcConnection(System.Text.RegularExpressions.Regex.Replace(TestConnectionString, "^\s*Provider=[^;]*;", ""))
            cn.Open()
            Using cmd As New OdbcCommand(query, cn)
                For Each v In values
                    cmd.Parameters.AddWithValue("p" & cmd.Parameters.Count, v)
                Next
                Dim dt As New DataTable
                If query.TrimStart.StartsWith("SELECT", StringComparison.OrdinalIgnoreCase) Then
                    dt.Load(cmd.ExecuteReader())
                Else
                    cmd.ExecuteNonQuery()
                End If
                Return dt
            End Using
        End Using
    End Function

    ''' <summary>Empties the data tables; the schema's own rows (tbl_asset_config) stay.</summary>
    Public Sub ClearData()
        For Each table In {"tbl_asset", "tbl_equipment", "inventory_run", "inventory_run_assets", "inventory_run_assignment",
                           "scanners", "station_parameter", "connsap", "tbl_log", "logtab", "t4spbuffer"}
            Sql("DELETE FROM " & table)
        Next
    End Sub

    Private ReadOnly answers As New List(Of KeyValuePair(Of String, Action(Of Form)))
    ''' <summary>Titles and texts of every dialog and message box answered so far.</summary>
    Public ReadOnly Seen As New List(Of String)
    Private WithEvents answerTimer As Timer

    ''' <summary>
    ''' Queues an answer for the next modal dialog whose type name is formType (a message box is
    ''' "MessageBoxForm"). Unqueued dialogs are closed with Cancel.
    ''' </summary>
    Public Sub Answer(formType As String, action As Action(Of Form))
        answers.Add(New KeyValuePair(Of String, Action(Of Form))(formType, action))
        StartAnswering()
    End Sub

    ''' <summary>Queues a button for the next message box.</summary>
    Public Sub AnswerMsgBox(result As DialogResult)
        Answer("MessageBoxForm", Sub(f) f.DialogResult = result)
    End Sub

    ''' <summary>Starts answering dialogs on this thread's message loops.</summary>
    Public Sub StartAnswering()
        If answerTimer Is Nothing Then
            answerTimer = New Timer With {.Interval = 100}
            answerTimer.Start()
        End If
    End Sub

    ''' <summary>
    ''' Answers one open modal dialog. The answer runs after the tick, so a dialog that it opens is
    ''' answered in turn.
    ''' </summary>
    Private Sub answerTimer_Tick(sender As Object, e As EventArgs) Handles answerTimer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Modal OrElse Not f.Visible OrElse answering.Contains(f) Then Continue For
            Dim text = f.GetType.Name & ": " & f.Text
            Dim msg = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If msg IsNot Nothing Then text &= ": " & CStr(msg.GetValue(f))
            Seen.Add(text)
            Console.WriteLine("dialog " & text)
            Dim i = answers.FindIndex(Function(a) a.Key = f.GetType.Name)
            Dim action As Action(Of Form) = Nothing
            If i >= 0 Then
                action = answers(i).Value
                answers.RemoveAt(i)
            End If
            answering.Add(f)
            f.BeginInvoke(New MethodInvoker(
                Sub()
                    If action IsNot Nothing Then action(f)
                    If f.Visible AndAlso f.Modal Then
                        If f.DialogResult = DialogResult.None Then f.DialogResult = DialogResult.Cancel
                        f.Close()
                    End If
                    answering.Remove(f)
                End Sub))
            Exit For
        Next
    End Sub
    Private ReadOnly answering As New HashSet(Of Form)

    ''' <summary>
    ''' Runs as the program, started with the given arguments, answering every dialog with its
    ''' default and printing its text: for tests of the start, which ends the process.
    ''' </summary>
    Public Function Main(args As String()) As Integer
        StartAnswering()
        TALLETO.My.MyApplication.Main(args)
        Return 0
    End Function

End Module
