Imports SelfHostedWcf

Public Class clsBAPI_TRANSACTION_COMMIT                     'Buchung bestätigen

#Region "Constructor"

    Public Sub New()
        Try
            If server.IsConnected Then                          'Already connected ?
                msapRFCC.Connection = server.Connection2 'Connection arranging
                msapRFC = msapRFCC.Add("BAPI_TRANSACTION_COMMIT")      'BAPI
            Else
                MsgBox("Bitte einloggen", , "clsRFCNotConnected")
            End If
        Catch ex As Exception
            ReportException(ex, False)
        End Try
    End Sub

#End Region

#Region "Properties"

    'For internal use only
    Private msapRFC As Object
    Private msapRFCC As Object = CreateObject("SAP.Functions")

#End Region

#Region "Methods"

    Function SetParams() As clsBAPI_RETURN
        Dim uWAIT As Object
        Dim hRETURN As Object

        Try
            If IsNothing(msapRFC) Then Return Nothing

            uWAIT = msapRFC.Exports("WAIT")
            uWAIT.Value = "X"

            hRETURN = msapRFC.Imports("RETURN")

'Run Function
            msapRFC.Call()

'Prüfen auf Exceptions / Laufzeitfehler
            If Not msapRFC.Exception.ToString = "" Then
                MsgBox("RFC Exception raised: " + msapRFC.Exception.ToString)
            Else
                Return New clsBAPI_RETURN(hRETURN)
            End If

        Catch e As Exception
            MsgBox(e.Message)
        End Try

        Return New clsBAPI_RETURN("Error BAPI_TRANSACTION_COMMIT")
    End Function

#End Region

End Class
