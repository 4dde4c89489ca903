''' <summary>
''' Holds filter criteria in public fields: string lists for several attributes and two dates, plus
''' a Boolean field named after each criterion.
''' </summary>
Public Class FilterOptions
    Public status As List(Of String)
    Public room As List(Of String)
    ''' <summary>
    ''' The trailing underscore keeps the name apart from the reserved Class keyword.
    ''' </summary>
    Public class_ As List(Of String)
    Public costcenter As List(Of String)
    Public inventoryId As List(Of String)
    Public dateBefore As DateTime
    Public dateAfter As DateTime
    Public filterClass As Boolean 'Klasse 
    Public filterRoom As Boolean 'Raum
    Public filterStatus As Boolean 'Zustand
    Public filterCostcenter As Boolean 'Kostenstelle
    Public filterDateBefore As Boolean
    Public filterDateAfter As Boolean
    Public filterInventoryId As Boolean
End Class
