''' <summary>
''' Holds six values, five strings and one 32-bit integer, each behind a read/write property that
''' returns or stores its private backing field unchanged, with no validation or conversion. Until
''' set, the string properties are Nothing and snummer is 0.
''' </summary>
Public Class Record
    Private _stype As String
    Private _snummer As Int32
    ''' <summary>
    ''' The date and time is kept as a plain String, so any text is accepted and nothing is parsed
    ''' or checked.
    ''' </summary>
    Private _sdatetime As String
    Private _sstring As String
    Private _sstatus As String
    Private _sstation As String
    Public Property stype() As String
        Get
            Return _stype
        End Get
        Set(ByVal value As String)
            _stype = value
        End Set
    End Property
    Public Property snummer() As Int32
        Get
            Return _snummer
        End Get
        Set(ByVal value As Int32)
            _snummer = value
        End Set
    End Property
    Public Property sdatetime() As String
        Get
            Return _sdatetime
        End Get
        Set(ByVal value As String)
            _sdatetime = value
        End Set
    End Property
    Public Property sstring() As String
        Get
            Return _sstring
        End Get
        Set(ByVal value As String)
            _sstring = value
        End Set
    End Property
    Public Property sstatus() As String
        Get
            Return _sstatus
        End Get
        Set(ByVal value As String)
            _sstatus = value
        End Set
    End Property
    Public Property sstation() As String
        Get
            Return _sstation
        End Get
        Set(ByVal value As String)
            _sstation = value
        End Set
    End Property
End Class
