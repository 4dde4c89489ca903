''' <summary>
''' Plain data holder; Columns stays Nothing until a caller assigns a list.
''' </summary>
Public Class RunInfo
    Public Name As String
    Public Id As String
    Public EntryCount As Integer
    Public Columns As List(Of String)
End Class
