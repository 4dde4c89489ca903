Imports System.ServiceModel
Imports SelfHostedWcf

''' <summary>
''' Declares the operations that WCF clients can call; any public method of DataService that is not
''' listed here cannot be called remotely.
''' </summary>
<ServiceContract()>
Public Interface IDataService

    <OperationContract()>
    Function GetRunList(pScanner As String) As List(Of RunInfo)

    <OperationContract()>
    Function GetRunInfo(pRunId As Integer) As RunInfo

    <OperationContract()>
    Function GetRunEntryEquipment(pRunId As Integer, pEntryId As Integer) As List(Of Hashtable)

    <OperationContract()>
    Function SetRunEntry2(pAssetId As Integer, pXML() As String) As String

    <OperationContract()>
    Function RegisterScanner(pScannerName As String) As String

    <OperationContract()>
    Function IsScannerRegistered(pScannerName As String) As String

    <OperationContract()>
    Function GetReadOnlyFields() As String()

    <OperationContract()>
    Function GetFieldNames() As Hashtable

    <OperationContract()>
    Function GetDisplayedFields() As String()

    <OperationContract()>
    Function WriteData(ParnerName As String, RecordList As IList(Of Record)) As IDictionary(Of Record, String)

    <OperationContract()>
    Function ReadData(PartnerName As String) As IList(Of Record)

    ''' <summary>
    ''' All three Optional parameters default to empty strings, and the implementation below never
    ''' reads the connectionstring argument.
    ''' </summary>
    <OperationContract()>
    Function Information(Parameter As String, Optional Sstation As String = "", Optional Context As String = "", Optional connectionstring As String = "") As String


    <OperationContract()>
    Function GetXvalue(station As String, xparameter As String) As String

    'Below are functions used to communicate with the interphase program
    <OperationContract()>
    Function Print(assetId As Integer) As String

    <OperationContract()>
    Function PrintList(assetId As List(Of Integer)) As String

    <OperationContract()>
    Function PrintbyAsset(iCOMPANYCODE As String, iASSET As String, iSUBNUMBER As String, iSCANNER As String) As String

    <OperationContract()>
    Function Readparameter(station As String, xparameter As String) As String

    <OperationContract()>
    Function getEquipmentList(Asset As String, subnumber As String, CompanyCode As String) As String()

    <OperationContract>
    Function checkRunFinished(runId As Integer) As String

End Interface

''' <summary>
''' Every method forwards to a SelfHostedWcf.DataService instance. Most calls also pass the
''' connection string captured in the ConnectionString field; SetTalletoStatus, checkRunFinished,
''' Readparameter and SetRunEntryEquipment pass no connection string.
''' </summary>
Public Class DataService
    Implements IDataService

    ''' <summary>
    ''' Copied from MainModule.ConnectionString when the instance is created, so if MainModule's
    ''' value is reassigned later, an existing instance keeps the old string.
    ''' </summary>
    Private ConnectionString As String = MainModule.ConnectionString
    ''' <summary>
    ''' The inner service that does the real work, created per DataService instance.
    ''' </summary>
    Private ds As New SelfHostedWcf.DataService

    ''' <summary>
    ''' Runs a database lookup each time an instance is constructed, so the debug level follows
    ''' t4s_config as of the last construction.
    ''' </summary>
    Public Sub New()
        ' Reads the xvalue stored under the DEBUGLEVEL key of t4s_config, using a parameterised
        ' query.
        Dim debuglevel As String = SelfHostedWcf.DBLayer.LookUpQueryPH("SELECT xvalue FROM t4s_config WHERE xkey = ?", New Object() {"DEBUGLEVEL"}, "")
        ' Val parses the leading number and returns 0 for empty or non-numeric text, so "2" gives
        ' level 2 and "" gives level 0; CType then rounds any fraction to an Integer.
        SelfHostedWcf.MRegistry.SetDebugLevel(CType(Val(debuglevel), Integer))
    End Sub

    Public Function GetRunList(pScanner As String) As List(Of SelfHostedWcf.RunInfo) Implements IDataService.GetRunList

        Return ds.GetRunList(pScanner, Me.ConnectionString)

    End Function

    Public Function GetRunInfo(pRunId As Integer) As SelfHostedWcf.RunInfo Implements IDataService.GetRunInfo

        Return ds.GetRunInfo(pRunId, Me.ConnectionString)

    End Function

    ''' <summary>
    ''' Not part of IDataService, so it is reachable only from code in the same process.
    ''' </summary>
    Public Function GetRunEntry(pRunId As Integer, pEntryId As Integer) As Hashtable

        Return ds.GetRunEntry(pRunId, pEntryId, Me.ConnectionString)

    End Function

    Public Function GetRunEntryEquipment(pRunId As Integer, pEntryId As Integer) As List(Of Hashtable) Implements IDataService.GetRunEntryEquipment

        Return ds.GetRunEntryEquipment(pRunId, pEntryId, ConnectionString)

    End Function


    Public Function SetRunEntry2(pAssetId As Integer, pXML() As String) As String Implements IDataService.SetRunEntry2

        Return ds.SetRunEntry2(pAssetId, pXML, Me.ConnectionString)

    End Function

    ''' <summary>
    ''' Not in the contract; it takes a Hashtable of values where the exposed SetRunEntry2 takes an
    ''' array of XML strings.
    ''' </summary>
    Public Function SetRunEntry(pAssetId As Integer, pData As Hashtable) As String

        Return ds.SetRunEntry(pAssetId, pData, Me.ConnectionString)

    End Function

    Public Function RegisterScanner(pScannerName As String) As String Implements IDataService.RegisterScanner

        Return ds.RegisterScanner(pScannerName, Me.ConnectionString)

    End Function

    Public Function IsScannerRegistered(pScannerName As String) As String Implements IDataService.IsScannerRegistered

        Return ds.IsScannerRegistered(pScannerName, Me.ConnectionString)

    End Function

    Public Function GetReadOnlyFields() As String() Implements IDataService.GetReadOnlyFields

        Return ds.GetReadOnlyFields(Me.ConnectionString)

    End Function

    Public Function GetFieldNames() As Hashtable Implements IDataService.GetFieldNames

        Return ds.GetFieldNames(Me.ConnectionString)

    End Function

    Public Function GetDisplayedFields() As String() Implements IDataService.GetDisplayedFields

        Return ds.GetDisplayedFields(Me.ConnectionString)

    End Function

    Public Function GetXvalue(station As String, xparameter As String) As String Implements IDataService.GetXvalue
        ' Passes a fixed False as the third argument, which Readparameter's path does not do.
        Return ds.GetXvalue(station, xparameter, False, ConnectionString)
    End Function

    ''' <summary>
    ''' Not in the contract, and the only forwarder here that needs neither a connection string nor
    ''' any other context beyond the status text.
    ''' </summary>
    Public Function SetTalletoStatus(pScannerStatus As String) As String

        Return ds.SetTalletoStatus(pScannerStatus)

    End Function

    Public Function PrintList(assetId As List(Of Integer)) As String Implements IDataService.PrintList
        Return ds.PrintList(assetId, ConnectionString)
    End Function
    Public Function Print(assetId As Integer) As String Implements IDataService.Print
        Return ds.Print(assetId, ConnectionString)
    End Function
    Public Function PrintbyAsset(iCOMPANYCODE As String, iASSET As String, iSUBNUMBER As String, iSCANNER As String) As String Implements IDataService.PrintbyAsset
        Return ds.PrintbyAsset(iCOMPANYCODE, iASSET, iSUBNUMBER, iSCANNER, ConnectionString)
    End Function

    Public Function getEquipmentList(Asset As String, subnumber As String, CompanyCode As String) As String() Implements IDataService.getEquipmentList
        Return ds.getEquipmentList(Asset, subnumber, CompanyCode, ConnectionString)
    End Function

    Public Function checkRunFinished(ByVal runId As Integer) As String Implements IDataService.checkRunFinished
        ' The run id alone is forwarded, with no connection string.
        Return ds.checkRunFinished(runId)
    End Function

    Public Function Information(Parameter As String, Optional Sstation As String = "", Optional context As String = "", Optional connectionstring As String = "") As String Implements IDataService.Information
        ' The caller's connectionstring argument is discarded and the instance's own field is sent
        ' instead.
        Return ds.Information(Parameter, Sstation, context, Me.ConnectionString)
    End Function
    Public Function Readparameter(station As String, xparameter As String) As String Implements IDataService.Readparameter
        ' Forwards to readParameter with only station and parameter, unlike GetXvalue, which adds
        ' a flag and the connection string.
        Return ds.readParameter(station, xparameter)
    End Function

    Public Function ReadData(partnerName As String) As IList(Of Record) Implements IDataService.ReadData
        Return ds.ReadData(partnerName, ConnectionString)
    End Function

    ''' <summary>
    ''' Not in the contract and forwarded without a connection string.
    ''' </summary>
    Public Function SetRunEntryEquipment(EquipmentId As Integer, pXML() As String) As String
        Return ds.SetRunEntryEquipment(EquipmentId, pXML)
    End Function

    Public Function WriteData(PartnerName As String, recordlist As IList(Of Record)) As IDictionary(Of Record, String) Implements IDataService.WriteData
        Return ds.WriteData(PartnerName, recordlist, ConnectionString)
    End Function

End Class

''' <summary>
''' Groups a tid string with its TidStatus and an integer index.
''' </summary>
Friend Class StoreEntry

    Friend tid As String
    Friend status As TidStatus

    Friend index As Integer

End Class

''' <summary>
''' Stored as a Byte with values starting at 1, so the default status 0 of a new StoreEntry matches
''' no named member.
''' </summary>
Public Enum TidStatus As Byte
    Created = 1
    Executed = 2
    Committed = 3
    RolledBack = 4
    Confirmed = 5
End Enum
