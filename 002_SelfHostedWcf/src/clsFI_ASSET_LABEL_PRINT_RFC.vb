' Calls the SAP function Z_FI_ASSET_LABEL_PRINT_RFC through the COM "SAP.Functions" object to send
' an asset label print request. The constructor reads the debug level from t4s_config, makes sure
' the Sap server is connected, and binds the function object. SetPrintParams then sets four export
' parameters, runs the call and wraps the RETURN structure in a clsBAPI_RETURN. Callers should
' check isOK before calling SetPrintParams, because a failed setup leaves the function object
' Nothing. Errors are logged rather than rethrown.
Imports SAP.Middleware.Connector
Imports SelfHostedWcf.DBLayer
Imports ADODB
Imports SelfHostedWcf.ClassLog


Public Class clsFI_ASSET_LABEL_PRINT_RFC

    ''' <summary>
    ''' Late-bound function object, and Nothing if the constructor failed; isOK reports exactly
    ''' this.
    ''' </summary>
    Private msapRFC
    Private msapRFCC
    Public LinkName As String
    Public server As New Sap

    Sub New()

        msapRFCC = CreateObject("SAP.Functions")

        ' Read Debug Level from t4s_config. A missing or empty value counts as 0.
        Dim debugLevel As Integer = Val(LookUpQueryPH("SELECT xvalue FROM t4s_config WHERE xkey = 'DEBUGLEVEL'", New Object() {}, ""))
        SetDebugLevel(debugLevel)

        Try
            ' Both branches bind the same function; the Else branch first opens the connection.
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
            ' A failure here is only logged, so the object is still created with msapRFC possibly
            ' Nothing.
            LogDisplay(Except)
        End Try

    End Sub

    Public ReadOnly Property isOK() As Boolean
        Get

            Return Not IsNothing(msapRFC)
        End Get
    End Property

    Public Function SetPrintParams(ByVal iCOMPANYCODE As String, ByVal iASSET As String, ByVal iSUBNUMBER As String, ByVal iPDEST As String) As clsBAPI_RETURN

        Try
            ' This returns Nothing rather than a clsBAPI_RETURN, so callers must handle a null
            ' result.
            If IsNothing(msapRFC) Then Return Nothing

            Dim companyCodeParam As Object
            Dim assetParam As Object
            Dim subnumberParam As Object
            Dim printerParam As Object

            If Not msapRFC.Exception.ToString = "" Then LogEntry("RFC Exception raised: " + msapRFC.Exception.ToString, LogTypes.LogTypWarning, "-")

            companyCodeParam = msapRFC.Exports("I_BUKRS")
            companyCodeParam.Value = iCOMPANYCODE

            assetParam = msapRFC.Exports("I_ANLN1")
            assetParam.Value = iASSET

            subnumberParam = msapRFC.Exports("I_ANLN2")
            subnumberParam.Value = iSUBNUMBER

            printerParam = msapRFC.Exports("I_PDEST")
            printerParam.Value = iPDEST

            Dim RET
            ' RET is fetched before Call but is read into clsBAPI_RETURN only after the call has
            ' run.
            RET = msapRFC.Imports("RETURN")

            If Not msapRFC.Exception.ToString = "" Then LogEntry("RFC Exception raised: " + msapRFC.Exception.ToString, LogTypes.LogTypWarning, "-")


            msapRFC.Call()

            companyCodeParam = Nothing
            ' A non-empty exception text after Call is logged, and the method then returns the
            ' generic error at the end.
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
            ' Exceptions become RTYPE "XX", which isError reports as an error.
            Return New clsBAPI_RETURN(Except)
        End Try


        ' This has RTYPE "TX", so ErrorText returns only this text.
        Return New clsBAPI_RETURN("Error Z_FI_ASSET_LABEL_PRINT_RFC")

    End Function

End Class
