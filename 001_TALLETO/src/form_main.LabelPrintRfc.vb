' Sends a company code, asset number, subnumber, print destination and equipment number into the
' function object msapRFC, calls it, and wraps its RETURN structure in a clsBAPI_RETURN. Exception
' text is shown before and after the call, but only the check after the call decides the result.
' The enum gives fixed values 0 to 3 for the kinds of asset and equipment rows.
Imports SelfHostedWcf

Partial Public Class form_main
    Inherits System.Windows.Forms.Form

    Public Partial Class clsFI_ASSET_LABEL_PRINT_RFC

        Public Function SetPrintParams(ByVal iCOMPANYCODE As String, ByVal iASSET As String, ByVal iSUBNUMBER As String, ByVal iEQUNR As String, ByVal iPDEST As String) As clsBAPI_RETURN
            Dim Exports1 As Object
            Dim Exports2 As Object
            Dim Exports3 As Object
            Dim Exports4 As Object
            Dim Exports5 As Object
            Dim Imports1 As Object

            Dim rs As New ADODB.Recordset
            Try


                ' Callers get Nothing, not an error object, when no function object is set, so
                ' they must check for it.
                If IsNothing(msapRFC) Then
                    Return Nothing
                End If

                ' This check and the one before the call only show a message; the parameters are
                ' still set and the call still runs.
                If msapRFC.Exception.ToString <> "" Then
                    MsgBox("RFC Exception raised: " & msapRFC.Exception.ToString)
                End If


                Exports1 = msapRFC.Exports("I_BUKRS")
                Exports1.Value = iCOMPANYCODE

                Exports2 = msapRFC.Exports("I_ANLN1")
                Exports2.Value = iASSET

                Exports3 = msapRFC.Exports("I_ANLN2")
                Exports3.Value = iSUBNUMBER

                Exports4 = msapRFC.Exports("I_PDEST")
                Exports4.Value = iPDEST

                Exports5 = msapRFC.Exports("I_EQUNR")
                Exports5.Value = iEQUNR

                ' The RETURN handle is taken before Call and is read only after the call succeeds.
                Imports1 = msapRFC.Imports("RETURN")

                If msapRFC.Exception.ToString <> "" Then
                    MsgBox("RFC Exception raised: " & msapRFC.Exception.ToString)
                End If

                msapRFC.Call()
                Exports1 = Nothing


                ' Exception text after the call skips the wrap, so control falls through to the
                ' generic error result at the end.
                If msapRFC.Exception.ToString <> "" Then
                    MsgBox("RFC Exception raised: " & msapRFC.Exception.ToString)
                Else

                    Dim bapiReturn As New clsBAPI_RETURN(Imports1)
                    Imports1 = Nothing
                    Return bapiReturn
                End If
                Imports1 = Nothing

            Catch ex As Exception
                MsgBox(ex.Message)
                Return New clsBAPI_RETURN(ex)
            End Try

            Return New clsBAPI_RETURN("Error Z_FI_ASSET_LABEL_PRINT_RFC")

        End Function
    End Class

    Public Enum GridViewEquipmentStatus
        AssetWithNoEquipment = 0
        AssetWithEquipmentExpanded = 1
        AssetWithEquipmentNotExpanded = 2
        Equipment = 3
    End Enum

End Class
