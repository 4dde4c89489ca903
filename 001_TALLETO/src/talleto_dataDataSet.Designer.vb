Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
Partial Public Class talleto_dataDataSet
    Inherits Global.System.Data.DataSet
    
    Private tableconnsap As connsapDataTable
    
    Private tabletbl_asset As tbl_assetDataTable
    
    Private tablestation_parameter As station_parameterDataTable
    
    Private tabletbl_asset_config As tbl_asset_configDataTable
    
    Private tablet4s_config As t4s_configDataTable
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As talleto_dataDataSet = CType(MyBase.Clone,talleto_dataDataSet)
        cln.InitVars
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Friend Sub InitVars()
        Me.tableconnsap = CType(MyBase.Tables("connsap"),connsapDataTable)
        If (Not (Me.tableconnsap) Is Nothing) Then
            Me.tableconnsap.InitVars
        End If
        Me.tabletbl_asset = CType(MyBase.Tables("tbl_asset"),tbl_assetDataTable)
        If (Not (Me.tabletbl_asset) Is Nothing) Then
            Me.tabletbl_asset.InitVars
        End If
        Me.tablestation_parameter = CType(MyBase.Tables("station_parameter"),station_parameterDataTable)
        If (Not (Me.tablestation_parameter) Is Nothing) Then
            Me.tablestation_parameter.InitVars
        End If
        Me.tabletbl_asset_config = CType(MyBase.Tables("tbl_asset_config"),tbl_asset_configDataTable)
        Me.tablet4s_config = CType(MyBase.Tables("t4s_config"),t4s_configDataTable)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Sub InitClass()
        Me.DataSetName = "talleto_dataDataSet"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/talleto_dataDataSet.xsd"
        Me.EnforceConstraints = true
        Me.tableconnsap = New connsapDataTable()
        MyBase.Tables.Add(Me.tableconnsap)
        Me.tabletbl_asset = New tbl_assetDataTable()
        MyBase.Tables.Add(Me.tabletbl_asset)
        Me.tablestation_parameter = New station_parameterDataTable()
        MyBase.Tables.Add(Me.tablestation_parameter)
        Me.tabletbl_asset_config = New tbl_asset_configDataTable()
        MyBase.Tables.Add(Me.tabletbl_asset_config)
        Me.tablet4s_config = New t4s_configDataTable()
        MyBase.Tables.Add(Me.tablet4s_config)
    End Sub
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Delegate Sub connsapRowChangeEventHandler(ByVal sender As Object, ByVal e As connsapRowChangeEvent)
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Delegate Sub tbl_assetRowChangeEventHandler(ByVal sender As Object, ByVal e As tbl_assetRowChangeEvent)
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Delegate Sub station_parameterRowChangeEventHandler(ByVal sender As Object, ByVal e As station_parameterRowChangeEvent)
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Delegate Sub t4s_configRowChangeEventHandler(ByVal sender As Object, ByVal e As t4s_configRowChangeEvent)
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    Partial Public Class connsapDataTable
        Inherits Global.System.Data.TypedTableBase(Of connsapRow)
        
        Private columnid As Global.System.Data.DataColumn
        
        Private columnclient As Global.System.Data.DataColumn
        
        Private columnapplicationserver As Global.System.Data.DataColumn
        
        Private columndestination As Global.System.Data.DataColumn
        
        Private columngw As Global.System.Data.DataColumn
        
        Private columngws As Global.System.Data.DataColumn
        
        Private columngroupname As Global.System.Data.DataColumn
        
        Private columngroupsel As Global.System.Data.DataColumn
        
        Private columnhost As Global.System.Data.DataColumn
        
        Private columnlang As Global.System.Data.DataColumn
        
        Private columnmessage As Global.System.Data.DataColumn
        
        Private columnsappassword As Global.System.Data.DataColumn
        
        Private columnrout As Global.System.Data.DataColumn
        
        Private columnsys As Global.System.Data.DataColumn
        
        Private columnsysid As Global.System.Data.DataColumn
        
        Private columnsysnum As Global.System.Data.DataColumn
        
        Private columnsuser As Global.System.Data.DataColumn
        
        Private columnlog As Global.System.Data.DataColumn
        
        Private columndisplay As Global.System.Data.DataColumn
        
        Private columnlanguage As Global.System.Data.DataColumn
        
        Private columnpc As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "connsap"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property idColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnid
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property clientColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnclient
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property applicationserverColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnapplicationserver
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property destinationColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columndestination
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property gwColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columngw
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property gwsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columngws
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property groupnameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columngroupname
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property groupselColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columngroupsel
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property hostColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnhost
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property langColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnlang
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property messageColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnmessage
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property sappasswordColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsappassword
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property routColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnrout
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property sysColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsys
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property sysidColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsysid
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property sysnumColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsysnum
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property suserColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnsuser
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property logColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnlog
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property displayColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columndisplay
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property languageColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnlanguage
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property pcColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpc
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event connsapRowChanging As connsapRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event connsapRowChanged As connsapRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event connsapRowDeleting As connsapRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event connsapRowDeleted As connsapRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function AddconnsapRow(ByVal client As String, ByVal applicationserver As String, ByVal destination As String, ByVal gw As String, ByVal gws As String, ByVal groupname As String, ByVal groupsel As String, ByVal host As String, ByVal lang As String, ByVal message As String, ByVal sappassword As String, ByVal rout As String, ByVal sys As String, ByVal sysid As String, ByVal sysnum As String, ByVal suser As String, ByVal log As Boolean, ByVal display As String, ByVal language As String, ByVal pc As Boolean) As connsapRow
            Dim rowconnsapRow As connsapRow = CType(Me.NewRow,connsapRow)
            Dim columnValuesArray() As Object = New Object() {Nothing, client, applicationserver, destination, gw, gws, groupname, groupsel, host, lang, message, sappassword, rout, sys, sysid, sysnum, suser, log, display, language, pc}
            rowconnsapRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowconnsapRow)
            Return rowconnsapRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function FindByid(ByVal id As Integer) As connsapRow
            Return CType(Me.Rows.Find(New Object() {id}),connsapRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As connsapDataTable = CType(MyBase.Clone,connsapDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New connsapDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnid = MyBase.Columns("id")
            Me.columnclient = MyBase.Columns("client")
            Me.columnapplicationserver = MyBase.Columns("applicationserver")
            Me.columndestination = MyBase.Columns("destination")
            Me.columngw = MyBase.Columns("gw")
            Me.columngws = MyBase.Columns("gws")
            Me.columngroupname = MyBase.Columns("groupname")
            Me.columngroupsel = MyBase.Columns("groupsel")
            Me.columnhost = MyBase.Columns("host")
            Me.columnlang = MyBase.Columns("lang")
            Me.columnmessage = MyBase.Columns("message")
            Me.columnsappassword = MyBase.Columns("sappassword")
            Me.columnrout = MyBase.Columns("rout")
            Me.columnsys = MyBase.Columns("sys")
            Me.columnsysid = MyBase.Columns("sysid")
            Me.columnsysnum = MyBase.Columns("sysnum")
            Me.columnsuser = MyBase.Columns("suser")
            Me.columnlog = MyBase.Columns("log")
            Me.columndisplay = MyBase.Columns("display")
            Me.columnlanguage = MyBase.Columns("language")
            Me.columnpc = MyBase.Columns("pc")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            Me.columnid = New Global.System.Data.DataColumn("id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnid)
            Me.columnclient = New Global.System.Data.DataColumn("client", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnclient)
            Me.columnapplicationserver = New Global.System.Data.DataColumn("applicationserver", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnapplicationserver)
            Me.columndestination = New Global.System.Data.DataColumn("destination", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columndestination)
            Me.columngw = New Global.System.Data.DataColumn("gw", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columngw)
            Me.columngws = New Global.System.Data.DataColumn("gws", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columngws)
            Me.columngroupname = New Global.System.Data.DataColumn("groupname", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columngroupname)
            Me.columngroupsel = New Global.System.Data.DataColumn("groupsel", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columngroupsel)
            Me.columnhost = New Global.System.Data.DataColumn("host", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnhost)
            Me.columnlang = New Global.System.Data.DataColumn("lang", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnlang)
            Me.columnmessage = New Global.System.Data.DataColumn("message", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmessage)
            Me.columnsappassword = New Global.System.Data.DataColumn("sappassword", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsappassword)
            Me.columnrout = New Global.System.Data.DataColumn("rout", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnrout)
            Me.columnsys = New Global.System.Data.DataColumn("sys", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsys)
            Me.columnsysid = New Global.System.Data.DataColumn("sysid", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsysid)
            Me.columnsysnum = New Global.System.Data.DataColumn("sysnum", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsysnum)
            Me.columnsuser = New Global.System.Data.DataColumn("suser", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnsuser)
            Me.columnlog = New Global.System.Data.DataColumn("log", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnlog)
            Me.columndisplay = New Global.System.Data.DataColumn("display", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columndisplay)
            Me.columnlanguage = New Global.System.Data.DataColumn("language", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnlanguage)
            Me.columnpc = New Global.System.Data.DataColumn("pc", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpc)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnid}, true))
            Me.columnid.AutoIncrement = true
            Me.columnid.AutoIncrementSeed = -1
            Me.columnid.AutoIncrementStep = -1
            Me.columnid.AllowDBNull = false
            Me.columnid.Unique = true
            Me.columnclient.MaxLength = 3
            Me.columnapplicationserver.MaxLength = 50
            Me.columndestination.MaxLength = 50
            Me.columngw.MaxLength = 50
            Me.columngws.MaxLength = 50
            Me.columngroupname.MaxLength = 50
            Me.columngroupsel.MaxLength = 255
            Me.columnhost.MaxLength = 50
            Me.columnlang.MaxLength = 50
            Me.columnmessage.MaxLength = 255
            Me.columnsappassword.MaxLength = 100
            Me.columnrout.MaxLength = 255
            Me.columnsys.MaxLength = 50
            Me.columnsysid.MaxLength = 50
            Me.columnsysnum.MaxLength = 2
            Me.columnsuser.MaxLength = 50
            Me.columndisplay.MaxLength = 1
            Me.columnlanguage.MaxLength = 2
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function NewconnsapRow() As connsapRow
            Return CType(Me.NewRow,connsapRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New connsapRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(connsapRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent connsapRowChanged(Me, New connsapRowChangeEvent(CType(e.Row,connsapRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent connsapRowChanging(Me, New connsapRowChangeEvent(CType(e.Row,connsapRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent connsapRowDeleted(Me, New connsapRowChangeEvent(CType(e.Row,connsapRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent connsapRowDeleting(Me, New connsapRowChangeEvent(CType(e.Row,connsapRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub RemoveconnsapRow(ByVal row As connsapRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As talleto_dataDataSet = New talleto_dataDataSet()
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "connsapDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            If xs.Contains(dsSchema.TargetNamespace) Then
                Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Try 
                    Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                    dsSchema.Write(s1)
                    Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                    Do While schemas.MoveNext
                        schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                        s2.SetLength(0)
                        schema.Write(s2)
                        If (s1.Length = s2.Length) Then
                            s1.Position = 0
                            s2.Position = 0
                            
                            Do While ((s1.Position <> s1.Length)  _
                                        AndAlso (s1.ReadByte = s2.ReadByte))
                                
                                
                            Loop
                            If (s1.Position = s1.Length) Then
                                Return type
                            End If
                        End If
                        
                    Loop
                Finally
                    If (Not (s1) Is Nothing) Then
                        s1.Close
                    End If
                    If (Not (s2) Is Nothing) Then
                        s2.Close
                    End If
                End Try
            End If
            xs.Add(dsSchema)
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class tbl_assetDataTable
        Inherits Global.System.Data.TypedTableBase(Of tbl_assetRow)
        
        Private columnID As Global.System.Data.DataColumn
        
        Private columnASSET As Global.System.Data.DataColumn
        
        Private columnSUBNUMBER As Global.System.Data.DataColumn
        
        Private columnASSETCLASS As Global.System.Data.DataColumn
        
        Private columnDESCRIPT As Global.System.Data.DataColumn
        
        Private columnDESCRIPT2 As Global.System.Data.DataColumn
        
        Private columnSERIAL_NO As Global.System.Data.DataColumn
        
        Private columnINVENT_NO As Global.System.Data.DataColumn
        
        Private columnQUANTITY As Global.System.Data.DataColumn
        
        Private columnBASE_UOM_ISO As Global.System.Data.DataColumn
        
        Private columnHISTORY As Global.System.Data.DataColumn
        
        Private columnMAIN_DESCRIPT As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "tbl_asset"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ASSETColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnASSET
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property SUBNUMBERColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSUBNUMBER
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ASSETCLASSColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnASSETCLASS
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DESCRIPTColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDESCRIPT
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DESCRIPT2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnDESCRIPT2
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property SERIAL_NOColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSERIAL_NO
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property INVENT_NOColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnINVENT_NO
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property QUANTITYColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnQUANTITY
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property BASE_UOM_ISOColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBASE_UOM_ISO
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property HISTORYColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnHISTORY
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property MAIN_DESCRIPTColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMAIN_DESCRIPT
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As tbl_assetRow
            Get
                Return CType(Me.Rows(index),tbl_assetRow)
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tbl_assetRowChanging As tbl_assetRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tbl_assetRowChanged As tbl_assetRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tbl_assetRowDeleting As tbl_assetRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tbl_assetRowDeleted As tbl_assetRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Sub Addtbl_assetRow(ByVal row As tbl_assetRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function Addtbl_assetRow(ByVal ASSET As String, ByVal SUBNUMBER As String, ByVal ASSETCLASS As String, ByVal DESCRIPT As String, ByVal DESCRIPT2 As String, ByVal SERIAL_NO As String, ByVal INVENT_NO As String, ByVal QUANTITY As Integer, ByVal BASE_UOM_ISO As String, ByVal HISTORY As String, ByVal MAIN_DESCRIPT As String) As tbl_assetRow
            Dim rowtbl_assetRow As tbl_assetRow = CType(Me.NewRow,tbl_assetRow)
            Dim columnValuesArray() As Object = New Object() {Nothing, ASSET, SUBNUMBER, ASSETCLASS, DESCRIPT, DESCRIPT2, SERIAL_NO, INVENT_NO, QUANTITY, BASE_UOM_ISO, HISTORY, MAIN_DESCRIPT}
            rowtbl_assetRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowtbl_assetRow)
            Return rowtbl_assetRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function FindByID(ByVal ID As Integer) As tbl_assetRow
            Return CType(Me.Rows.Find(New Object() {ID}),tbl_assetRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As tbl_assetDataTable = CType(MyBase.Clone,tbl_assetDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New tbl_assetDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnID = MyBase.Columns("ID")
            Me.columnASSET = MyBase.Columns("ASSET")
            Me.columnSUBNUMBER = MyBase.Columns("SUBNUMBER")
            Me.columnASSETCLASS = MyBase.Columns("ASSETCLASS")
            Me.columnDESCRIPT = MyBase.Columns("DESCRIPT")
            Me.columnDESCRIPT2 = MyBase.Columns("DESCRIPT2")
            Me.columnSERIAL_NO = MyBase.Columns("SERIAL_NO")
            Me.columnINVENT_NO = MyBase.Columns("INVENT_NO")
            Me.columnQUANTITY = MyBase.Columns("QUANTITY")
            Me.columnBASE_UOM_ISO = MyBase.Columns("BASE_UOM_ISO")
            Me.columnHISTORY = MyBase.Columns("HISTORY")
            Me.columnMAIN_DESCRIPT = MyBase.Columns("MAIN_DESCRIPT")
        End Sub
        
    End Class
    
End Class

Namespace talleto_dataDataSetTableAdapters
    
    '''<summary>
    '''Opens the program's database for the table adapters when they first save, not when a form
    '''creates them: System.Data.Odbc when DataBaseIsMSSQL() (ADO provider MSDASQL), otherwise
    '''System.Data.OleDb (Access). Both bind the ? parameters of the commands by position.
    '''</summary>
    Friend NotInheritable Class TableAdapterConnection
        
        Private Sub New()
            MyBase.New
        End Sub
        
        Friend Shared Function CreateConnection() As Global.System.Data.Common.DbConnection
            If DataBaseIsMSSQL() Then
                Return New Global.System.Data.Odbc.OdbcConnection(StripProvider(MainModule.ConnectionString))
            End If
            Return New Global.System.Data.OleDb.OleDbConnection(MainModule.ConnectionString)
        End Function
        
        Friend Shared Function CreateDataAdapter() As Global.System.Data.Common.DbDataAdapter
            If DataBaseIsMSSQL() Then
                Return New Global.System.Data.Odbc.OdbcDataAdapter()
            End If
            Return New Global.System.Data.OleDb.OleDbDataAdapter()
        End Function
        
        Friend Shared Function CreateCommand(ByVal connection As Global.System.Data.Common.DbConnection, ByVal commandText As String) As Global.System.Data.Common.DbCommand
            Dim command As Global.System.Data.Common.DbCommand = connection.CreateCommand
            command.CommandText = commandText
            command.CommandType = Global.System.Data.CommandType.Text
            Return command
        End Function
        
        Friend Shared Sub AddParameter(ByVal command As Global.System.Data.Common.DbCommand, ByVal sourceColumn As String, ByVal type As Global.System.Data.DbType, ByVal version As Global.System.Data.DataRowVersion)
            Dim parameter As Global.System.Data.Common.DbParameter = command.CreateParameter
            If (version = Global.System.Data.DataRowVersion.Original) Then
                parameter.ParameterName = "Original_" & sourceColumn
            Else
                parameter.ParameterName = sourceColumn
            End If
            parameter.DbType = type
            parameter.IsNullable = true
            parameter.SourceColumn = sourceColumn
            parameter.SourceVersion = version
            command.Parameters.Add(parameter)
        End Sub
        
        '''<summary>
        '''ODBC knows no "Provider=" keyword, and the ADO connection string starts with "Provider=MSDASQL;".
        '''</summary>
        Private Shared Function StripProvider(ByVal connectionString As String) As String
            Dim trimmed As String = connectionString.TrimStart
            If trimmed.StartsWith("Provider=", Global.System.StringComparison.OrdinalIgnoreCase) Then
                Dim separator As Integer = trimmed.IndexOf(";"c)
                If (separator < 0) Then
                    Return ""
                End If
                Return trimmed.Substring(separator + 1)
            End If
            Return connectionString
        End Function
    End Class
    
    '''<summary>
    '''Saves tbl_asset_config for formConfigList.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
     Global.System.ComponentModel.ToolboxItem(true)>  _
    Partial Public Class tbl_asset_configTableAdapter
        Inherits Global.System.ComponentModel.Component
        
        Private _adapter As Global.System.Data.Common.DbDataAdapter
        
        Private _clearBeforeFill As Boolean
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.ClearBeforeFill = true
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private ReadOnly Property Adapter() As Global.System.Data.Common.DbDataAdapter
            Get
                If (Me._adapter Is Nothing) Then
                    Me.InitAdapter
                End If
                Return Me._adapter
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ClearBeforeFill() As Boolean
            Get
                Return Me._clearBeforeFill
            End Get
            Set
                Me._clearBeforeFill = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitAdapter()
            Dim connection As Global.System.Data.Common.DbConnection = TableAdapterConnection.CreateConnection
            Me._adapter = TableAdapterConnection.CreateDataAdapter
            Me._adapter.DeleteCommand = TableAdapterConnection.CreateCommand(connection, "DELETE FROM tbl_asset_config WHERE pos = ?")
            TableAdapterConnection.AddParameter(Me._adapter.DeleteCommand, "pos", Global.System.Data.DbType.Int32, Global.System.Data.DataRowVersion.Original)
            Me._adapter.InsertCommand = TableAdapterConnection.CreateCommand(connection, "INSERT INTO tbl_asset_config (pos, field, display, htext, fwidth, readonly, displayonscanner, equipmentfield) VALUES (?, ?, ?, ?, ?, ?, ?, ?)")
            TableAdapterConnection.AddParameter(Me._adapter.InsertCommand, "pos", Global.System.Data.DbType.Int32, Global.System.Data.DataRowVersion.Current)
            TableAdapterConnection.AddParameter(Me._adapter.InsertCommand, "field", Global.System.Data.DbType.String, Global.System.Data.DataRowVersion.Current)
            TableAdapterConnection.AddParameter(Me._adapter.InsertCommand, "display", Global.System.Data.DbType.Boolean, Global.System.Data.DataRowVersion.Current)
            TableAdapterConnection.AddParameter(Me._adapter.InsertCommand, "htext", Global.System.Data.DbType.String, Global.System.Data.DataRowVersion.Current)
            TableAdapterConnection.AddParameter(Me._adapter.InsertCommand, "fwidth", Global.System.Data.DbType.Int32, Global.System.Data.DataRowVersion.Current)
            TableAdapterConnection.AddParameter(Me._adapter.InsertCommand, "readonly", Global.System.Data.DbType.Boolean, Global.System.Data.DataRowVersion.Current)
            TableAdapterConnection.AddParameter(Me._adapter.InsertCommand, "displayonscanner", Global.System.Data.DbType.Boolean, Global.System.Data.DataRowVersion.Current)
            TableAdapterConnection.AddParameter(Me._adapter.InsertCommand, "equipmentfield", Global.System.Data.DbType.String, Global.System.Data.DataRowVersion.Current)
            Me._adapter.UpdateCommand = TableAdapterConnection.CreateCommand(connection, "UPDATE tbl_asset_config SET pos = ?, field = ?, display = ?, htext = ?, fwidth = ?, readonly = ?, displayonscanner = ?, equipmentfield = ? WHERE pos = ?")
            TableAdapterConnection.AddParameter(Me._adapter.UpdateCommand, "pos", Global.System.Data.DbType.Int32, Global.System.Data.DataRowVersion.Current)
            TableAdapterConnection.AddParameter(Me._adapter.UpdateCommand, "field", Global.System.Data.DbType.String, Global.System.Data.DataRowVersion.Current)
            TableAdapterConnection.AddParameter(Me._adapter.UpdateCommand, "display", Global.System.Data.DbType.Boolean, Global.System.Data.DataRowVersion.Current)
            TableAdapterConnection.AddParameter(Me._adapter.UpdateCommand, "htext", Global.System.Data.DbType.String, Global.System.Data.DataRowVersion.Current)
            TableAdapterConnection.AddParameter(Me._adapter.UpdateCommand, "fwidth", Global.System.Data.DbType.Int32, Global.System.Data.DataRowVersion.Current)
            TableAdapterConnection.AddParameter(Me._adapter.UpdateCommand, "readonly", Global.System.Data.DbType.Boolean, Global.System.Data.DataRowVersion.Current)
            TableAdapterConnection.AddParameter(Me._adapter.UpdateCommand, "displayonscanner", Global.System.Data.DbType.Boolean, Global.System.Data.DataRowVersion.Current)
            TableAdapterConnection.AddParameter(Me._adapter.UpdateCommand, "equipmentfield", Global.System.Data.DbType.String, Global.System.Data.DataRowVersion.Current)
            TableAdapterConnection.AddParameter(Me._adapter.UpdateCommand, "pos", Global.System.Data.DbType.Int32, Global.System.Data.DataRowVersion.Original)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overridable Overloads Function Update(ByVal dataSet As talleto_dataDataSet) As Integer
            Return Me.Adapter.Update(dataSet, "tbl_asset_config")
        End Function
    End Class
    
    '''<summary>
    '''Carries the designer setting of formParameter, which reads and saves through its own adapters.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
     Global.System.ComponentModel.ToolboxItem(true)>  _
    Partial Public Class station_parameterTableAdapter
        Inherits Global.System.ComponentModel.Component
        
        Private _clearBeforeFill As Boolean
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.ClearBeforeFill = true
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ClearBeforeFill() As Boolean
            Get
                Return Me._clearBeforeFill
            End Get
            Set
                Me._clearBeforeFill = value
            End Set
        End Property
    End Class
    
    '''<summary>
    '''Saves t4s_config for formt4sconfig.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
     Global.System.ComponentModel.ToolboxItem(true)>  _
    Partial Public Class t4s_configTableAdapter
        Inherits Global.System.ComponentModel.Component
        
        Private _adapter As Global.System.Data.Common.DbDataAdapter
        
        Private _clearBeforeFill As Boolean
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.ClearBeforeFill = true
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private ReadOnly Property Adapter() As Global.System.Data.Common.DbDataAdapter
            Get
                If (Me._adapter Is Nothing) Then
                    Me.InitAdapter
                End If
                Return Me._adapter
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ClearBeforeFill() As Boolean
            Get
                Return Me._clearBeforeFill
            End Get
            Set
                Me._clearBeforeFill = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitAdapter()
            Dim connection As Global.System.Data.Common.DbConnection = TableAdapterConnection.CreateConnection
            Me._adapter = TableAdapterConnection.CreateDataAdapter
            Me._adapter.DeleteCommand = TableAdapterConnection.CreateCommand(connection, "DELETE FROM t4s_config WHERE xkey = ?")
            TableAdapterConnection.AddParameter(Me._adapter.DeleteCommand, "xkey", Global.System.Data.DbType.String, Global.System.Data.DataRowVersion.Original)
            Me._adapter.InsertCommand = TableAdapterConnection.CreateCommand(connection, "INSERT INTO t4s_config (xkey, xvalue, rem) VALUES (?, ?, ?)")
            TableAdapterConnection.AddParameter(Me._adapter.InsertCommand, "xkey", Global.System.Data.DbType.String, Global.System.Data.DataRowVersion.Current)
            TableAdapterConnection.AddParameter(Me._adapter.InsertCommand, "xvalue", Global.System.Data.DbType.String, Global.System.Data.DataRowVersion.Current)
            TableAdapterConnection.AddParameter(Me._adapter.InsertCommand, "rem", Global.System.Data.DbType.String, Global.System.Data.DataRowVersion.Current)
            Me._adapter.UpdateCommand = TableAdapterConnection.CreateCommand(connection, "UPDATE t4s_config SET xkey = ?, xvalue = ?, rem = ? WHERE xkey = ?")
            TableAdapterConnection.AddParameter(Me._adapter.UpdateCommand, "xkey", Global.System.Data.DbType.String, Global.System.Data.DataRowVersion.Current)
            TableAdapterConnection.AddParameter(Me._adapter.UpdateCommand, "xvalue", Global.System.Data.DbType.String, Global.System.Data.DataRowVersion.Current)
            TableAdapterConnection.AddParameter(Me._adapter.UpdateCommand, "rem", Global.System.Data.DbType.String, Global.System.Data.DataRowVersion.Current)
            TableAdapterConnection.AddParameter(Me._adapter.UpdateCommand, "xkey", Global.System.Data.DbType.String, Global.System.Data.DataRowVersion.Original)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overridable Overloads Function Update(ByVal dataSet As talleto_dataDataSet) As Integer
            Return Me.Adapter.Update(dataSet, "t4s_config")
        End Function
    End Class
    
End Namespace
