' Tests a logon against a server through a native RFC library loaded with Declare imports. Connect
' builds a connection string from the server, system number, client and credentials and opens it
' with RfcOpenEx, which fills an RFC_ERROR_INFO_EX passed by reference. It then reports the
' outcome in message boxes and closes the handle again.
Imports System.Runtime.InteropServices
Public Class librfc32
    Public Const RFC_OK = 0
    Public Const RFC_FAILURE = 1
    Public Const RFC_EXCEPTION = 2
    Public Const RFC_SYS_EXCEPTION = 3
    Public Const RFC_CALL = 4
    Public Const RFC_INTERNAL_COM = 5
    Public Const RFC_CLOSED = 6
    Public Const RFC_RETRY = 7
    Public Const RFC_NO_TID = 8
    Public Const RFC_EXECUTED = 9

    ''' <summary>
    ''' The native side writes into these fixed-length character fields, so SizeConst sets their
    ''' room, terminator included.
    ''' </summary>
    Public Structure RFC_ERROR_INFO_EX
        Dim group As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=33)> _
         Public key As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=513)> _
        Public message As String
    End Structure


    Public Declare Function RfcOpenEx Lib "librfc32.dll" (ByVal ConString As String, ByRef RfcError As RFC_ERROR_INFO_EX) As Integer

    Public Declare Function RfcAllocParamSpace Lib "librfc32.dll" (ByVal ExportCount As Integer, ByVal ImportCount As Integer, ByVal TableCount As Integer) As Integer


    Public Declare Function RfcAddExportParam Lib "librfc32.dll" (ByVal hSpace As Integer, ByVal ParamNo As Integer, ByVal ParamName As String, ByVal nlen As Integer, ByVal ParamType As Integer, ByVal leng As Integer, ByVal param As String) As Integer

    Public Declare Sub RfcClose Lib "librfc32.dll" (ByVal hRfc As Integer)


    Function Connect(ByVal UserName As String, ByVal Password As String, ByVal AppServer As String, ByVal SysNum As String, ByVal Mandant As String) As String
        Dim ConString As String
        Dim rfc As Integer
        Dim ErrInfo As RFC_ERROR_INFO_EX

        ErrInfo = New RFC_ERROR_INFO_EX
        ' Settings are joined by single spaces, and the logon language is always D.
        ConString = "ASHOST=" + AppServer + " SYSNR=" + SysNum + " CLIENT=" + Mandant _
            + " USER=" + UserName + " PASSWD=" + Password + " LANG=D"
        ErrInfo.message = ""
        ErrInfo.key = ""
        rfc = RfcOpenEx(ConString, ErrInfo)
        ' A handle of 0 means the open failed, and ErrInfo.message then holds the reason.
        If rfc = 0 Then
            MsgBox("Logon failed " + vbCrLf + ErrInfo.message)
        Else
            MsgBox("Login erfolgreich")
        End If
        MsgBox(rfc.ToString)
        ' The connection only tests the logon, so it is closed again. The result is RFC_OK ("0")
        ' for a successful logon and RFC_FAILURE ("1") otherwise.
        If rfc = 0 Then Return RFC_FAILURE
        ' Only a nonzero handle gets this far, so RfcClose is never passed 0.
        RfcClose(rfc)
        Connect = RFC_OK
    End Function

End Class
