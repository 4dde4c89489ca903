''' <summary>
''' Holds one string key and one string value as public fields.
''' </summary>
Public Class ScanResultsHashtable
    Public Key As String
    Public Value As String

End Class
