' Updates an SAP fixed asset's inventory date, note and include-in-list flag by calling
' BAPI_FIXEDASSET_CHANGE through the late-bound SAP.Functions COM object. The constructor binds
' the function collection to server.Connection2 and keeps the function object. SetParams fills the
' exports, runs the call and wraps the RETURN table in clsBAPI_RETURN. isOK tells callers whether
' setup succeeded; errors are shown in message boxes.
Imports SelfHostedWcf

Public Class clsRFC_BAPI_FIXEDASSET_CHANGE                     'Anlage ändern

#Region "Constructor"

    Public Sub New()
        Try
            ' Without a connection msapRFC stays Nothing, so isOK returns False and SetParams
            ' returns Nothing.
            If server.IsConnected Then                          'Already connected ?
                msapRFCC.Connection = server.Connection2 'Connection arranging
                msapRFC = msapRFCC.Add("BAPI_FIXEDASSET_CHANGE")      'BAPI
                msapRFCC.Add("BAPI_FIXEDASSET_CHANGE")        'BAPI Aufruf
            Else
                MsgBox("Bitte einloggen", , "clsRFCNotConnected")
            End If
        Catch ex As Exception
            ' Errors are reported rather than rethrown, so the object is still created and callers
            ' must check isOK.
            ReportException(ex, False)
        End Try
    End Sub

#End Region

#Region "Properties"

    'For internal use only
    Private msapRFC As Object
    ''' <summary>
    ''' Created at field initialisation, before the constructor body runs, so it exists when
    ''' Connection is assigned.
    ''' </summary>
    Private msapRFCC As Object = CreateObject("SAP.Functions")

#End Region

#Region "Methods"

    Function SetParams(ByVal iCOMPANYCODE As String, _
                            ByVal iASSET As String, _
                            ByVal iSUBNUMBER As String, _
                            ByVal iDATE As String, _
                            ByVal iNOTE As String, _
                            ByVal iINCLUDE_IN_LIST As String) As clsBAPI_RETURN


        Dim uCOMPANYCODE, uASSET, uSUBNUMBER, uINVENTORY, uINVENTORYX As Object
        Dim hRETURN As Object
        Dim iX As Integer = 1
        Dim rsIDLN As New ADODB.Recordset

        Try
            If IsNothing(msapRFC) Then Return Nothing
            If Not msapRFC.Exception.ToString = "" Then _
                MsgBox("RFC Exception raised: " + msapRFC.Exception.ToString)

            uCOMPANYCODE = msapRFC.Exports("COMPANYCODE")
            uCOMPANYCODE.Value = iCOMPANYCODE
            uASSET = msapRFC.Exports("ASSET")
            uASSET.Value = iASSET
            uSUBNUMBER = msapRFC.Exports("SUBNUMBER")
            uSUBNUMBER.Value = iSUBNUMBER

            uINVENTORY = msapRFC.Exports("INVENTORY")

            uINVENTORY.Value("DATE") = iDATE
            uINVENTORY.Value("NOTE") = iNOTE
            uINVENTORY.Value("INCLUDE_IN_LIST") = iINCLUDE_IN_LIST

            ' "X" in INVENTORYX marks which INVENTORY fields the BAPI changes: DATE and NOTE are
            ' always marked.
            uINVENTORYX = msapRFC.Exports("INVENTORYX")

            uINVENTORYX.Value("DATE") = "X"
            uINVENTORYX.Value("NOTE") = "X"

            ' When this setting reads "NO", the flag stays blank and SAP keeps the asset's list
            ' flag, even though iINCLUDE_IN_LIST was written into INVENTORY.
            If ReadParameter("INCLUDE_IN_LIST") <> "NO" Then
                uINVENTORYX.Value("INCLUDE_IN_LIST") = "X"
            End If

            ' The handle is taken before the call and read afterwards by clsBAPI_RETURN.
            hRETURN = msapRFC.Imports("RETURN")

            If Not msapRFC.Exception.ToString = "" Then _
                MsgBox("RFC Exception raised: " + msapRFC.Exception.ToString)

'Run Function
            msapRFC.Call()

            uCOMPANYCODE = Nothing


'Prüfen auf Exceptions / Laufzeitfehler
            If Not msapRFC.Exception.ToString = "" Then
                MsgBox("RFC Exception raised: " + msapRFC.Exception.ToString)
            Else
                Dim oRETURN As clsBAPI_RETURN = New clsBAPI_RETURN(hRETURN)
                hRETURN = Nothing
                Return oRETURN                        'return class

            End If
            hRETURN = Nothing

        Catch e As Exception

            MsgBox(e.Message)

            ' Runtime errors become an error result holding the exception instead of propagating.
            Dim oRETURN As clsBAPI_RETURN = New clsBAPI_RETURN(e)
            Return oRETURN
        End Try

        ' Reached after an RFC exception, so callers get an error result instead of Nothing.
        Return New clsBAPI_RETURN("Error RFC_BAPI_FIXEDASSET_CHANGE")
    End Function

    ''' <summary>
    ''' Reports only that setup succeeded, not whether the last call did.
    ''' </summary>
    ReadOnly Property isOK() As Boolean
        Get
            If msapRFC Is Nothing Then Return False
            Return True
        End Get

    End Property

#End Region

End Class
