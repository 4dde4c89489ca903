Imports System.ServiceModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class form_main
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnReadfromSAP As System.Windows.Forms.Button
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents DateiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SAPToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoginToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LesenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SchreibenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HilfeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TALLETOToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnMarkAll As System.Windows.Forms.Button
    Friend WithEvents btnUnmarkAll As System.Windows.Forms.Button
    Friend WithEvents btnInvKz As System.Windows.Forms.Button
    Friend WithEvents btnWriteSAP As System.Windows.Forms.Button
    Friend WithEvents btnNewInventur As System.Windows.Forms.Button
    Friend WithEvents EinstellungenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ButtonFilter As System.Windows.Forms.Button
    Friend WithEvents btnLoad As System.Windows.Forms.Button
    Friend WithEvents btnScanner As System.Windows.Forms.Button
    Friend WithEvents btnInventoryRuns As System.Windows.Forms.Button
    Friend WithEvents EinstellungenToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SOAPToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScannerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SAPToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DatabaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DatenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelektierteSätzeLöschenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NichtselektierteLöschenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnExcel As System.Windows.Forms.Button
    Friend WithEvents ExpertToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ParameterToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListAnzeigeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnLabel As System.Windows.Forms.Button
    Friend WithEvents AlleSätzeDirektLöschenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SQLStatementToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConnectorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LabelAssetsShown As System.Windows.Forms.Label
    Friend WithEvents LabelEquipmentsShown As System.Windows.Forms.Label

    Public Commandlinedisplay As Boolean
    Private isExpert As Boolean
    Private ShowWebService As Boolean
    ' Variables for carrying data about displayed and total datalines
    Public NbrListTotal As Integer
    Public NbrListVisible As Integer

    'Variable um den Status der Datensätze in der Gridview zu speichern

    ' Variables and Constants for implementing functionality for images and checkboxes
    Public Const InformationColumnName As String = "SINFORMATION"
    Public Const ImageColumnName As String = "IMAGE"
    Public Const CheckBoxColumnName As String = "CHECKBOX"
    ' Counters of shown assets and equipments

    Public DateArray() As DateTime

    Private soapServer As ServiceHost

    ' Current filter options

    ' Statusitem to be deleted
    Private DeleteStatusItem As String

    ' Counter during SAP Writing

End Class
