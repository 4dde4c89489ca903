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

    Public Structure RFC_ERROR_INFO_EX
        Dim group As Integer
        ''' <summary>
        ''' Inline fixed buffers: 33 and 513 include the terminator, so key holds at most 32
        ''' characters and message at most 512.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=33)> _
         Public key As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=513)> _
        Public message As String
    End Structure


    Public Declare Function RfcOpenEx Lib "librfc32.dll" (ByVal ConString As String, ByRef RfcError As RFC_ERROR_INFO_EX) As Long

    Public Declare Function RfcAllocParamSpace Lib "librfc32.dll" (ByVal ExportCount As Long, ByVal ImportCount As Long, ByVal TableCount As Long) As Long


    Public Declare Function RfcAddExportParam Lib "librfc32.dll" (ByVal hSpace As Long, ByVal ParamNo As Long, ByVal ParamName As String, ByVal nlen As Long, ByVal ParamType As Long, ByVal leng As Long, ByVal param As String) As Long


    Function Connect(ByVal UserName As String, ByVal Password As String, ByVal AppServer As String, ByVal SysNum As String, ByVal Mandant As String) As String
        Dim ConString As String
        Dim rfc As Long
        Dim ErrInfo As RFC_ERROR_INFO_EX

        ErrInfo = New RFC_ERROR_INFO_EX
        ' Builds space-separated KEY=value pairs with the logon language fixed to D, e.g.
        ' "ASHOST=app1 SYSNR=00 CLIENT=100 ... LANG=D".
        ConString = "ASHOST=" + AppServer + " SYSNR=" + SysNum + " CLIENT=" + Mandant _
            + " USER=" + UserName + " PASSWD=" + Password + " LANG=D"
        ErrInfo.message = ""
        ErrInfo.key = ""
        rfc = RfcOpenEx(ConString, ErrInfo)
        ' A handle of zero means the connection was not opened, and the error text is read from
        ' ErrInfo.
        If rfc = 0 Then
            MsgBox("Logon failed " + vbCrLf + ErrInfo.message)
        Else
            MsgBox("Login erfolgreich")
        End If
        MsgBox(rfc.ToString)
        ' The result is always RFC_OK converted to the String "0", whatever RfcOpenEx returned, so
        ' callers cannot tell success from failure by it.
        Connect = RFC_OK
    End Function

End Class
