' Pairs an SAP RFC configuration parameter set with a public connected flag.
Imports SAP.Middleware.Connector

Public Class LogonParameter
    Inherits Object
    Public parameters As RfcConfigParameters
    Public connected As Boolean
End Class
