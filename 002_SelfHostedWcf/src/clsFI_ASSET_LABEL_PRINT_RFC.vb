Imports SAP.Middleware.Connector
Imports SelfHostedWcf.DBLayer
Imports ADODB
Imports SelfHostedWcf.ClassLog


''' <summary>
''' Each instance binds one handle to Z_FI_ASSET_LABEL_PRINT_RFC when it is built; check isOK before
''' use.
''' </summary>
Public Class clsFI_ASSET_LABEL_PRINT_RFC

    Private msapRFC
    Private msapRFCC
    Public LinkName As String
    Public server As New Sap

    Sub New()

        msapRFCC = CreateObject("SAP.Functions")

        ' 5 is only a starting value; the config lookup result replaces it before SetDebugLevel
        ' runs. A missing or empty value counts as 0.
        Dim DbgL As Integer = 5
        ' Read Debug Level from Config file
        DbgL = Val(LookUpQueryPH("SELECT xvalue FROM t4s_config WHERE xkey = 'DEBUGLEVEL'", New Object() {}, ""))
        SetDebugLevel(DbgL)

        ' Any failure while connecting or adding the function is logged and swallowed, leaving
        ' msapRFC Nothing so isOK reports False.
        Try
            If server.IsConnected Then
                msapRFCC.Connection = server.Connection2
                msapRFC = msapRFCC.Add("Z_FI_ASSET_LABEL_PRINT_RFC")
                msapRFCC.Add("Z_FI_ASSET_LABEL_PRINT_RFC")
            Else
                server.Connect(True, True)
                msapRFCC.Connection = server.Connection2
                msapRFC = msapRFCC.Add("Z_FI_ASSET_LABEL_PRINT_RFC")
                msapRFCC.Add("Z_FI_ASSET_LABEL_PRINT_RFC")
            End If

        Catch Except As Exception
            LogDisplay(Except)
        End Try

    End Sub

    Public ReadOnly Property isOK() As Boolean
        Get

            Return Not IsNothing(msapRFC)
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing if construction failed, an "XX" result if something throws, a "TX" result if
    ''' the call raises an RFC exception, otherwise the RETURN structure.
    ''' </summary>
    Public Function SetPrintParams(ByVal iCOMPANYCODE As String, ByVal iASSET As String, ByVal iSUBNUMBER As String, ByVal iPDEST As String) As clsBAPI_RETURN

        Dim RTable As ADODB.Recordset = New ADODB.Recordset()

        Try
            If IsNothing(msapRFC) Then Return Nothing

            Dim Inlzurdt As Object
            Dim worterg As Object
            Dim Plantable As Object
            Dim Bdatu As Object
            Dim ExportPageSize As Int32 = 1

            ' Exceptions noticed before the call are only logged as warnings; the call still goes
            ' ahead.
            If Not msapRFC.Exception.ToString = "" Then LogEntry("RFC Exception raised: " + msapRFC.Exception.ToString, LogTypes.LogTypWarning, "-")

            Inlzurdt = msapRFC.Exports("I_BUKRS")
            Inlzurdt.Value = iCOMPANYCODE

            worterg = msapRFC.Exports("I_ANLN1")
            worterg.Value = iASSET

            Plantable = msapRFC.Exports("I_ANLN2")
            Plantable.Value = iSUBNUMBER

            Bdatu = msapRFC.Exports("I_PDEST")
            Bdatu.Value = iPDEST

            Dim RET
            ' The RETURN handle is taken before the call and read only after it.
            RET = msapRFC.Imports("RETURN")

            If Not msapRFC.Exception.ToString = "" Then LogEntry("RFC Exception raised: " + msapRFC.Exception.ToString, LogTypes.LogTypWarning, "-")


            msapRFC.Call()

            Inlzurdt = Nothing
            If Not msapRFC.Exception.ToString = "" Then
                LogEntry("RFC Exception raised: " + msapRFC.Exception.ToString, LogTypes.LogTypeError, "-")
            Else
                Dim RC As New clsBAPI_RETURN(RET)
                RET = Nothing
                Return RC
            End If

            RET = Nothing
        Catch Except As Exception
            LogDisplay(Except)
            Return New clsBAPI_RETURN(Except)
        End Try


        Return New clsBAPI_RETURN("Error Z_FI_ASSET_LABEL_PRINT_RFC")

    End Function

End Class
