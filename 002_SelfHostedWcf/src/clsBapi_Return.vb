''' <summary>
''' Turns a call result into one shape from three sources: plain text (RTYPE "TX"), an exception
''' ("XX"), or an object whose named fields are read with late-bound Value lookups. A null object
''' gives RTYPE "N". isError and ErrorText then branch only on RTYPE.
''' </summary>
Public Class clsBAPI_RETURN
    Public RTYPE As String
    Public ID As String
    Public NUMBER As Integer
    Public RMESSAGE As String
    Public MESSAGE_V1 As String
    Public MESSAGE_V2 As String
    Public MESSAGE_V3 As String
    Public MESSAGE_V4 As String
    Public Sub New(ByVal RetString As String)
        RTYPE = "TX"

        RMESSAGE = RetString
    End Sub
    Public Sub New(ByVal RetExcept As Exception)
        RTYPE = "XX"
        RMESSAGE = RetExcept.Message
    End Sub
    Public Sub New(ByVal RetObject As Object)
        ' Every field below is read through late binding, so a missing member on the object fails
        ' at run time.
        If Not IsNothing(RetObject) Then
            RTYPE = RetObject.Value("TYPE")
            RMESSAGE = RetObject.Value("MESSAGE")
            ID = RetObject.Value("ID")
            NUMBER = RetObject.Value("NUMBER")
            MESSAGE_V1 = RetObject.Value("MESSAGE_V1")
            MESSAGE_V2 = RetObject.Value("MESSAGE_V2")
            MESSAGE_V3 = RetObject.Value("MESSAGE_V3")
            MESSAGE_V4 = RetObject.Value("MESSAGE_V4")
        Else
            RTYPE = "N"
        End If
    End Sub
    ''' <summary>
    ''' E, A, XX and TX count as errors; N and any other code return False.
    ''' </summary>
    Public Function isError() As Boolean

        If RTYPE = "E" Then Return True
        If RTYPE = "A" Then Return True
        If RTYPE = "XX" Then Return True
        If RTYPE = "TX" Then Return True

        Return False
    End Function
    Public Function ErrorText() As String

        If RTYPE = "XX" Then Return RTYPE + ":" + RMESSAGE
        If RTYPE = "TX" Then Return RMESSAGE

        If RTYPE = "N" Then Return Nothing

        ' Example: RTYPE "E", RMESSAGE "x", ID "AB", NUMBER 12 gives "E:x   [AB12]".
        Return RTYPE + ":" + RMESSAGE + "   [" + ID & NUMBER & "]"
    End Function
End Class
