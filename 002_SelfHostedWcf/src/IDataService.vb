' Declares the WCF service contract that clients call remotely, with WCF serializing every
' parameter and return value. The interface holds no state and sets no call order; the
' implementing class decides what each operation does.
Imports System.ServiceModel
Imports System.Collections.Generic

''' <summary>
''' ServiceContract lets a host expose this interface; only members that also carry
''' OperationContract become callable operations.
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
    Function SetRunEntry2(pAssetId As Integer, pXML As String()) As String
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
    <OperationContract()>
    Function Information(ByVal Parameter As String, Optional Sstation As String = "", Optional Context As String = "", Optional connectionstring As String = "") As String
    <OperationContract()>
    Function GetXvalue(ByVal station As String, ByVal xparameter As String) As String
    <OperationContract()>
    Function Print(assetId As Integer) As String
    <OperationContract()>
    Function PrintList(assetId As List(Of Integer)) As String
    <OperationContract()>
    Function PrintbyAsset(iCOMPANYCODE As String, iASSET As String, iSUBNUMBER As String, iSCANNER As String) As String
    <OperationContract()>
    Function Readparameter(ByVal station As String, ByVal xparameter As String) As String
    <OperationContract()>
    Function getEquipmentList(Asset As String, subnumber As String, CompanyCode As String) As String()
    <OperationContract()>
    Function checkRunFinished(runId As Integer) As String
End Interface
