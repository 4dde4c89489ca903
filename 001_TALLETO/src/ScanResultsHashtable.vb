''' <summary>
''' Holds one Key/Value pair of strings as public fields.
''' </summary>
Public Class ScanResultsHashtable
    Public Key As String
    Public Value As String

End Class
