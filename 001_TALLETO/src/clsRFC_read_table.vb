''' <summary>
''' Reads rows of an SAP table by calling the remote function RFC_READ_TABLE through the
''' SAP.Functions COM object. The constructor attaches to the login held by server and creates the
''' function object only when already connected; otherwise it shows a login prompt and isOK stays
''' False. SetParams then sets the table name, fills the FIELDS and OPTIONS tables, makes the call
''' and returns the DATA table object. It returns Nothing if no function object exists or any step
''' throws.
''' </summary>
Public Class clsRFC_Read_TABLE
    Private msapRFC As Object
    Private msapRFCC As Object

    Public Event FetchInProgress(ByVal lngRecord As Long, ByVal blnCancel As Boolean)
    Public Event FetchComplete(ByVal lngRecords As Long)
    Public Event BAPIStatus(ByVal strType As String, ByVal strMessage As String)

    Sub New()
        msapRFCC = CreateObject("SAP.Functions")
        Try
            If server.IsConnected Then
                msapRFCC.Connection = server.Connection2
                msapRFC = msapRFCC.Add("RFC_READ_TABLE")
                msapRFCC.Add("RFC_READ_TABLE")
                Return
            End If
            MsgBox("Bitte einloggen", , "clsRFCNotConnected")

        Catch ex As Exception
            ReportException(ex, False)
        End Try
    End Sub

    ReadOnly Property isOK As Boolean
        Get
            Return Not msapRFC Is Nothing
        End Get
    End Property

    Function SetParams(ByVal iQUERY_TABLE As String, ByVal iFIELDNAME As List(Of String), ByVal iOPTIONS As List(Of String))
        Dim objData As Object
        Dim intRow As Integer = 1
        Dim objFIELDNAME As Object
        Dim objOPTIONS As Object
        Dim optionRow As Integer
        Dim fieldRow As Integer
        Dim rsData As Object
        Try
            If IsNothing(msapRFC) Then
                rsData = Nothing
                Exit Function
            End If
            ' An RFC exception only triggers a message box; execution continues.
            If msapRFC.Exception.ToString <> "" Then MsgBox("RFC Exception raised: " & msapRFC.Exception.ToString)
            rsData = New ADODB.Recordset()
            Dim objQUERY_TABLE As Object = msapRFC.Exports("QUERY_TABLE")
            objQUERY_TABLE.Value = iQUERY_TABLE

            objOPTIONS = msapRFC.Tables("OPTIONS")
            objFIELDNAME = msapRFC.Tables("FIELDS")
            objData = msapRFC.tables("DATA")
            ' SAP table rows are 1-based while the lists are 0-based, so row n takes element n-1;
            ' for example, two field names fill rows 1 and 2 from indexes 0 and 1, and an empty
            ' list adds no rows.
            For fieldRow = 1 To iFIELDNAME.Count
                objFIELDNAME.rows.add()
                objFIELDNAME.rows(fieldRow).Value("FIELDNAME") = iFIELDNAME(fieldRow - 1)
            Next

            For optionRow = 1 To iOPTIONS.Count
                objOPTIONS.rows.add()
                objOPTIONS.rows(optionRow).Value("TEXT") = iOPTIONS(optionRow - 1)
            Next
            If msapRFC.Exception.ToString <> "" Then MsgBox("RFC Exception raised: " & msapRFC.Exception.ToString)

            ' objData was fetched before the call, so after Call it holds the rows returned by
            ' SAP.
            msapRFC.Call()
            If msapRFC.Exception.ToString <> "" Then MsgBox("RFC Exception raised: " & msapRFC.Exception.ToString)
            rsData = objData
        Catch ex As Exception
            ' Any failure is shown to the user instead of being rethrown, and the caller receives
            ' Nothing.
            MsgBox(ex.Message)
            rsData = Nothing
        End Try

        Return rsData
    End Function

End Class
