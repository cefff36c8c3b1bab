Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("TiTotalIRDataSet"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet"),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
Partial Public Class TiTotalIRDataSet
    Inherits Global.System.Data.DataSet
    
    Private tableANA_BRAND As ANA_BRANDDataTable
    
    Private tableANA_COMMAND As ANA_COMMANDDataTable
    
    Private tableANA_REMOTE_COMMAND As ANA_REMOTE_COMMANDDataTable
    
    Private tableANA_TYPE_DEVICE As ANA_TYPE_DEVICEDataTable
    
    Private tableSELECTED_COMMAND As SELECTED_COMMANDDataTable
    
    Private tableANA_DB As ANA_DBDataTable
    
    Private relationANA_REMOTE_COMMANDANA_COMMAND As Global.System.Data.DataRelation
    
    Private relationANA_BRANDANA_REMOTE_COMMAND As Global.System.Data.DataRelation
    
    Private relationANA_TYPE_DEVICEANA_BRAND As Global.System.Data.DataRelation
    
    Private relationANA_COMMANDCOMMAND_SELECTED As Global.System.Data.DataRelation
    
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("ANA_BRAND")) Is Nothing) Then
                MyBase.Tables.Add(New ANA_BRANDDataTable(ds.Tables("ANA_BRAND")))
            End If
            If (Not (ds.Tables("ANA_COMMAND")) Is Nothing) Then
                MyBase.Tables.Add(New ANA_COMMANDDataTable(ds.Tables("ANA_COMMAND")))
            End If
            If (Not (ds.Tables("ANA_REMOTE_COMMAND")) Is Nothing) Then
                MyBase.Tables.Add(New ANA_REMOTE_COMMANDDataTable(ds.Tables("ANA_REMOTE_COMMAND")))
            End If
            If (Not (ds.Tables("ANA_TYPE_DEVICE")) Is Nothing) Then
                MyBase.Tables.Add(New ANA_TYPE_DEVICEDataTable(ds.Tables("ANA_TYPE_DEVICE")))
            End If
            If (Not (ds.Tables("SELECTED_COMMAND")) Is Nothing) Then
                MyBase.Tables.Add(New SELECTED_COMMANDDataTable(ds.Tables("SELECTED_COMMAND")))
            End If
            If (Not (ds.Tables("ANA_DB")) Is Nothing) Then
                MyBase.Tables.Add(New ANA_DBDataTable(ds.Tables("ANA_DB")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property ANA_BRAND() As ANA_BRANDDataTable
        Get
            Return Me.tableANA_BRAND
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property ANA_COMMAND() As ANA_COMMANDDataTable
        Get
            Return Me.tableANA_COMMAND
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property ANA_REMOTE_COMMAND() As ANA_REMOTE_COMMANDDataTable
        Get
            Return Me.tableANA_REMOTE_COMMAND
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property ANA_TYPE_DEVICE() As ANA_TYPE_DEVICEDataTable
        Get
            Return Me.tableANA_TYPE_DEVICE
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property SELECTED_COMMAND() As SELECTED_COMMANDDataTable
        Get
            Return Me.tableSELECTED_COMMAND
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property ANA_DB() As ANA_DBDataTable
        Get
            Return Me.tableANA_DB
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.BrowsableAttribute(true),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As TiTotalIRDataSet = CType(MyBase.Clone,TiTotalIRDataSet)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("ANA_BRAND")) Is Nothing) Then
                MyBase.Tables.Add(New ANA_BRANDDataTable(ds.Tables("ANA_BRAND")))
            End If
            If (Not (ds.Tables("ANA_COMMAND")) Is Nothing) Then
                MyBase.Tables.Add(New ANA_COMMANDDataTable(ds.Tables("ANA_COMMAND")))
            End If
            If (Not (ds.Tables("ANA_REMOTE_COMMAND")) Is Nothing) Then
                MyBase.Tables.Add(New ANA_REMOTE_COMMANDDataTable(ds.Tables("ANA_REMOTE_COMMAND")))
            End If
            If (Not (ds.Tables("ANA_TYPE_DEVICE")) Is Nothing) Then
                MyBase.Tables.Add(New ANA_TYPE_DEVICEDataTable(ds.Tables("ANA_TYPE_DEVICE")))
            End If
            If (Not (ds.Tables("SELECTED_COMMAND")) Is Nothing) Then
                MyBase.Tables.Add(New SELECTED_COMMANDDataTable(ds.Tables("SELECTED_COMMAND")))
            End If
            If (Not (ds.Tables("ANA_DB")) Is Nothing) Then
                MyBase.Tables.Add(New ANA_DBDataTable(ds.Tables("ANA_DB")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tableANA_BRAND = CType(MyBase.Tables("ANA_BRAND"),ANA_BRANDDataTable)
        If (initTable = true) Then
            If (Not (Me.tableANA_BRAND) Is Nothing) Then
                Me.tableANA_BRAND.InitVars
            End If
        End If
        Me.tableANA_COMMAND = CType(MyBase.Tables("ANA_COMMAND"),ANA_COMMANDDataTable)
        If (initTable = true) Then
            If (Not (Me.tableANA_COMMAND) Is Nothing) Then
                Me.tableANA_COMMAND.InitVars
            End If
        End If
        Me.tableANA_REMOTE_COMMAND = CType(MyBase.Tables("ANA_REMOTE_COMMAND"),ANA_REMOTE_COMMANDDataTable)
        If (initTable = true) Then
            If (Not (Me.tableANA_REMOTE_COMMAND) Is Nothing) Then
                Me.tableANA_REMOTE_COMMAND.InitVars
            End If
        End If
        Me.tableANA_TYPE_DEVICE = CType(MyBase.Tables("ANA_TYPE_DEVICE"),ANA_TYPE_DEVICEDataTable)
        If (initTable = true) Then
            If (Not (Me.tableANA_TYPE_DEVICE) Is Nothing) Then
                Me.tableANA_TYPE_DEVICE.InitVars
            End If
        End If
        Me.tableSELECTED_COMMAND = CType(MyBase.Tables("SELECTED_COMMAND"),SELECTED_COMMANDDataTable)
        If (initTable = true) Then
            If (Not (Me.tableSELECTED_COMMAND) Is Nothing) Then
                Me.tableSELECTED_COMMAND.InitVars
            End If
        End If
        Me.tableANA_DB = CType(MyBase.Tables("ANA_DB"),ANA_DBDataTable)
        If (initTable = true) Then
            If (Not (Me.tableANA_DB) Is Nothing) Then
                Me.tableANA_DB.InitVars
            End If
        End If
        Me.relationANA_REMOTE_COMMANDANA_COMMAND = Me.Relations("ANA_REMOTE_COMMANDANA_COMMAND")
        Me.relationANA_BRANDANA_REMOTE_COMMAND = Me.Relations("ANA_BRANDANA_REMOTE_COMMAND")
        Me.relationANA_TYPE_DEVICEANA_BRAND = Me.Relations("ANA_TYPE_DEVICEANA_BRAND")
        Me.relationANA_COMMANDCOMMAND_SELECTED = Me.Relations("ANA_COMMANDCOMMAND_SELECTED")
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitClass()
        Me.DataSetName = "TiTotalIRDataSet"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/TiTotalIRDataSet.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tableANA_BRAND = New ANA_BRANDDataTable()
        MyBase.Tables.Add(Me.tableANA_BRAND)
        Me.tableANA_COMMAND = New ANA_COMMANDDataTable()
        MyBase.Tables.Add(Me.tableANA_COMMAND)
        Me.tableANA_REMOTE_COMMAND = New ANA_REMOTE_COMMANDDataTable()
        MyBase.Tables.Add(Me.tableANA_REMOTE_COMMAND)
        Me.tableANA_TYPE_DEVICE = New ANA_TYPE_DEVICEDataTable()
        MyBase.Tables.Add(Me.tableANA_TYPE_DEVICE)
        Me.tableSELECTED_COMMAND = New SELECTED_COMMANDDataTable()
        MyBase.Tables.Add(Me.tableSELECTED_COMMAND)
        Me.tableANA_DB = New ANA_DBDataTable()
        MyBase.Tables.Add(Me.tableANA_DB)
        Me.relationANA_REMOTE_COMMANDANA_COMMAND = New Global.System.Data.DataRelation("ANA_REMOTE_COMMANDANA_COMMAND", New Global.System.Data.DataColumn() {Me.tableANA_REMOTE_COMMAND.ID_REMOTE_COMMANDColumn}, New Global.System.Data.DataColumn() {Me.tableANA_COMMAND.ID_REMOTE_COMMANDColumn}, false)
        Me.Relations.Add(Me.relationANA_REMOTE_COMMANDANA_COMMAND)
        Me.relationANA_BRANDANA_REMOTE_COMMAND = New Global.System.Data.DataRelation("ANA_BRANDANA_REMOTE_COMMAND", New Global.System.Data.DataColumn() {Me.tableANA_BRAND.ID_BRANDColumn}, New Global.System.Data.DataColumn() {Me.tableANA_REMOTE_COMMAND.ID_BRANDColumn}, false)
        Me.Relations.Add(Me.relationANA_BRANDANA_REMOTE_COMMAND)
        Me.relationANA_TYPE_DEVICEANA_BRAND = New Global.System.Data.DataRelation("ANA_TYPE_DEVICEANA_BRAND", New Global.System.Data.DataColumn() {Me.tableANA_TYPE_DEVICE.ID_TYPE_DEVICEColumn}, New Global.System.Data.DataColumn() {Me.tableANA_BRAND.ID_TYPE_DEVICEColumn}, false)
        Me.Relations.Add(Me.relationANA_TYPE_DEVICEANA_BRAND)
        Me.relationANA_COMMANDCOMMAND_SELECTED = New Global.System.Data.DataRelation("ANA_COMMANDCOMMAND_SELECTED", New Global.System.Data.DataColumn() {Me.tableANA_COMMAND.ID_COMMANDColumn}, New Global.System.Data.DataColumn() {Me.tableSELECTED_COMMAND.ID_COMMANDColumn}, false)
        Me.Relations.Add(Me.relationANA_COMMANDCOMMAND_SELECTED)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeANA_BRAND() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeANA_COMMAND() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeANA_REMOTE_COMMAND() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeANA_TYPE_DEVICE() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeSELECTED_COMMAND() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeANA_DB() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As TiTotalIRDataSet = New TiTotalIRDataSet()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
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
    
    Public Delegate Sub ANA_BRANDRowChangeEventHandler(ByVal sender As Object, ByVal e As ANA_BRANDRowChangeEvent)
    
    Public Delegate Sub ANA_COMMANDRowChangeEventHandler(ByVal sender As Object, ByVal e As ANA_COMMANDRowChangeEvent)
    
    Public Delegate Sub ANA_REMOTE_COMMANDRowChangeEventHandler(ByVal sender As Object, ByVal e As ANA_REMOTE_COMMANDRowChangeEvent)
    
    Public Delegate Sub ANA_TYPE_DEVICERowChangeEventHandler(ByVal sender As Object, ByVal e As ANA_TYPE_DEVICERowChangeEvent)
    
    Public Delegate Sub SELECTED_COMMANDRowChangeEventHandler(ByVal sender As Object, ByVal e As SELECTED_COMMANDRowChangeEvent)
    
    Public Delegate Sub ANA_DBRowChangeEventHandler(ByVal sender As Object, ByVal e As ANA_DBRowChangeEvent)
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema"),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class ANA_BRANDDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnID_BRAND As Global.System.Data.DataColumn
        
        Private columnDESCRI As Global.System.Data.DataColumn
        
        Private columnID_TYPE_DEVICE As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "ANA_BRAND"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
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
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ID_BRANDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnID_BRAND
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DESCRIColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDESCRI
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ID_TYPE_DEVICEColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnID_TYPE_DEVICE
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As ANA_BRANDRow
            Get
                Return CType(Me.Rows(index),ANA_BRANDRow)
            End Get
        End Property
        
        Public Event ANA_BRANDRowChanging As ANA_BRANDRowChangeEventHandler
        
        Public Event ANA_BRANDRowChanged As ANA_BRANDRowChangeEventHandler
        
        Public Event ANA_BRANDRowDeleting As ANA_BRANDRowChangeEventHandler
        
        Public Event ANA_BRANDRowDeleted As ANA_BRANDRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddANA_BRANDRow(ByVal row As ANA_BRANDRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddANA_BRANDRow(ByVal ID_BRAND As Global.System.Guid, ByVal DESCRI As String, ByVal parentANA_TYPE_DEVICERowByANA_TYPE_DEVICEANA_BRAND As ANA_TYPE_DEVICERow) As ANA_BRANDRow
            Dim rowANA_BRANDRow As ANA_BRANDRow = CType(Me.NewRow,ANA_BRANDRow)
            Dim columnValuesArray() As Object = New Object() {ID_BRAND, DESCRI, Nothing}
            If (Not (parentANA_TYPE_DEVICERowByANA_TYPE_DEVICEANA_BRAND) Is Nothing) Then
                columnValuesArray(2) = parentANA_TYPE_DEVICERowByANA_TYPE_DEVICEANA_BRAND(1)
            End If
            rowANA_BRANDRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowANA_BRANDRow)
            Return rowANA_BRANDRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByID_BRAND(ByVal ID_BRAND As Global.System.Guid) As ANA_BRANDRow
            Return CType(Me.Rows.Find(New Object() {ID_BRAND}),ANA_BRANDRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As ANA_BRANDDataTable = CType(MyBase.Clone,ANA_BRANDDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New ANA_BRANDDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnID_BRAND = MyBase.Columns("ID_BRAND")
            Me.columnDESCRI = MyBase.Columns("DESCRI")
            Me.columnID_TYPE_DEVICE = MyBase.Columns("ID_TYPE_DEVICE")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnID_BRAND = New Global.System.Data.DataColumn("ID_BRAND", GetType(Global.System.Guid), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnID_BRAND)
            Me.columnDESCRI = New Global.System.Data.DataColumn("DESCRI", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDESCRI)
            Me.columnID_TYPE_DEVICE = New Global.System.Data.DataColumn("ID_TYPE_DEVICE", GetType(Global.System.Guid), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnID_TYPE_DEVICE)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID_BRAND}, true))
            Me.columnID_BRAND.AllowDBNull = false
            Me.columnID_BRAND.Unique = true
            Me.columnDESCRI.MaxLength = 50
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewANA_BRANDRow() As ANA_BRANDRow
            Return CType(Me.NewRow,ANA_BRANDRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ANA_BRANDRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ANA_BRANDRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.ANA_BRANDRowChangedEvent) Is Nothing) Then
                RaiseEvent ANA_BRANDRowChanged(Me, New ANA_BRANDRowChangeEvent(CType(e.Row,ANA_BRANDRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.ANA_BRANDRowChangingEvent) Is Nothing) Then
                RaiseEvent ANA_BRANDRowChanging(Me, New ANA_BRANDRowChangeEvent(CType(e.Row,ANA_BRANDRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.ANA_BRANDRowDeletedEvent) Is Nothing) Then
                RaiseEvent ANA_BRANDRowDeleted(Me, New ANA_BRANDRowChangeEvent(CType(e.Row,ANA_BRANDRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.ANA_BRANDRowDeletingEvent) Is Nothing) Then
                RaiseEvent ANA_BRANDRowDeleting(Me, New ANA_BRANDRowChangeEvent(CType(e.Row,ANA_BRANDRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveANA_BRANDRow(ByVal row As ANA_BRANDRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As TiTotalIRDataSet = New TiTotalIRDataSet()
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
            attribute2.FixedValue = "ANA_BRANDDataTable"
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
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema"),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class ANA_COMMANDDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnID_COMMAND As Global.System.Data.DataColumn
        
        Private columnDESCRI As Global.System.Data.DataColumn
        
        Private columnID_REMOTE_COMMAND As Global.System.Data.DataColumn
        
        Private columnPARAM_DATA As Global.System.Data.DataColumn
        
        Private columnROW_DATA As Global.System.Data.DataColumn
        
        Private columnFREQUENCY As Global.System.Data.DataColumn
        
        Private columnDUTY As Global.System.Data.DataColumn
        
        Private columnSELECTED As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "ANA_COMMAND"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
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
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ID_COMMANDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnID_COMMAND
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DESCRIColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDESCRI
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ID_REMOTE_COMMANDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnID_REMOTE_COMMAND
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property PARAM_DATAColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPARAM_DATA
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ROW_DATAColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnROW_DATA
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property FREQUENCYColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFREQUENCY
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DUTYColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDUTY
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property SELECTEDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSELECTED
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As ANA_COMMANDRow
            Get
                Return CType(Me.Rows(index),ANA_COMMANDRow)
            End Get
        End Property
        
        Public Event ANA_COMMANDRowChanging As ANA_COMMANDRowChangeEventHandler
        
        Public Event ANA_COMMANDRowChanged As ANA_COMMANDRowChangeEventHandler
        
        Public Event ANA_COMMANDRowDeleting As ANA_COMMANDRowChangeEventHandler
        
        Public Event ANA_COMMANDRowDeleted As ANA_COMMANDRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddANA_COMMANDRow(ByVal row As ANA_COMMANDRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddANA_COMMANDRow(ByVal ID_COMMAND As Global.System.Guid, ByVal DESCRI As String, ByVal parentANA_REMOTE_COMMANDRowByANA_REMOTE_COMMANDANA_COMMAND As ANA_REMOTE_COMMANDRow, ByVal PARAM_DATA() As Byte, ByVal ROW_DATA() As Byte, ByVal FREQUENCY As Integer, ByVal DUTY As Integer, ByVal SELECTED As Boolean) As ANA_COMMANDRow
            Dim rowANA_COMMANDRow As ANA_COMMANDRow = CType(Me.NewRow,ANA_COMMANDRow)
            Dim columnValuesArray() As Object = New Object() {ID_COMMAND, DESCRI, Nothing, PARAM_DATA, ROW_DATA, FREQUENCY, DUTY, SELECTED}
            If (Not (parentANA_REMOTE_COMMANDRowByANA_REMOTE_COMMANDANA_COMMAND) Is Nothing) Then
                columnValuesArray(2) = parentANA_REMOTE_COMMANDRowByANA_REMOTE_COMMANDANA_COMMAND(0)
            End If
            rowANA_COMMANDRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowANA_COMMANDRow)
            Return rowANA_COMMANDRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByID_COMMAND(ByVal ID_COMMAND As Global.System.Guid) As ANA_COMMANDRow
            Return CType(Me.Rows.Find(New Object() {ID_COMMAND}),ANA_COMMANDRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As ANA_COMMANDDataTable = CType(MyBase.Clone,ANA_COMMANDDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New ANA_COMMANDDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnID_COMMAND = MyBase.Columns("ID_COMMAND")
            Me.columnDESCRI = MyBase.Columns("DESCRI")
            Me.columnID_REMOTE_COMMAND = MyBase.Columns("ID_REMOTE_COMMAND")
            Me.columnPARAM_DATA = MyBase.Columns("PARAM_DATA")
            Me.columnROW_DATA = MyBase.Columns("ROW_DATA")
            Me.columnFREQUENCY = MyBase.Columns("FREQUENCY")
            Me.columnDUTY = MyBase.Columns("DUTY")
            Me.columnSELECTED = MyBase.Columns("SELECTED")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnID_COMMAND = New Global.System.Data.DataColumn("ID_COMMAND", GetType(Global.System.Guid), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnID_COMMAND)
            Me.columnDESCRI = New Global.System.Data.DataColumn("DESCRI", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDESCRI)
            Me.columnID_REMOTE_COMMAND = New Global.System.Data.DataColumn("ID_REMOTE_COMMAND", GetType(Global.System.Guid), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnID_REMOTE_COMMAND)
            Me.columnPARAM_DATA = New Global.System.Data.DataColumn("PARAM_DATA", GetType(Byte()), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPARAM_DATA)
            Me.columnROW_DATA = New Global.System.Data.DataColumn("ROW_DATA", GetType(Byte()), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnROW_DATA)
            Me.columnFREQUENCY = New Global.System.Data.DataColumn("FREQUENCY", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFREQUENCY)
            Me.columnDUTY = New Global.System.Data.DataColumn("DUTY", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDUTY)
            Me.columnSELECTED = New Global.System.Data.DataColumn("SELECTED", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSELECTED)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID_COMMAND}, true))
            Me.columnID_COMMAND.AllowDBNull = false
            Me.columnID_COMMAND.Unique = true
            Me.columnDESCRI.MaxLength = 50
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewANA_COMMANDRow() As ANA_COMMANDRow
            Return CType(Me.NewRow,ANA_COMMANDRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ANA_COMMANDRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ANA_COMMANDRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.ANA_COMMANDRowChangedEvent) Is Nothing) Then
                RaiseEvent ANA_COMMANDRowChanged(Me, New ANA_COMMANDRowChangeEvent(CType(e.Row,ANA_COMMANDRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.ANA_COMMANDRowChangingEvent) Is Nothing) Then
                RaiseEvent ANA_COMMANDRowChanging(Me, New ANA_COMMANDRowChangeEvent(CType(e.Row,ANA_COMMANDRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.ANA_COMMANDRowDeletedEvent) Is Nothing) Then
                RaiseEvent ANA_COMMANDRowDeleted(Me, New ANA_COMMANDRowChangeEvent(CType(e.Row,ANA_COMMANDRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.ANA_COMMANDRowDeletingEvent) Is Nothing) Then
                RaiseEvent ANA_COMMANDRowDeleting(Me, New ANA_COMMANDRowChangeEvent(CType(e.Row,ANA_COMMANDRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveANA_COMMANDRow(ByVal row As ANA_COMMANDRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As TiTotalIRDataSet = New TiTotalIRDataSet()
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
            attribute2.FixedValue = "ANA_COMMANDDataTable"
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
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema"),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class ANA_REMOTE_COMMANDDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnID_REMOTE_COMMAND As Global.System.Data.DataColumn
        
        Private columnMODEL As Global.System.Data.DataColumn
        
        Private columnDESCRI As Global.System.Data.DataColumn
        
        Private columnID_BRAND As Global.System.Data.DataColumn
        
        Private columnNOTE As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "ANA_REMOTE_COMMAND"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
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
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ID_REMOTE_COMMANDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnID_REMOTE_COMMAND
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property MODELColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMODEL
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DESCRIColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDESCRI
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ID_BRANDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnID_BRAND
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property NOTEColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNOTE
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As ANA_REMOTE_COMMANDRow
            Get
                Return CType(Me.Rows(index),ANA_REMOTE_COMMANDRow)
            End Get
        End Property
        
        Public Event ANA_REMOTE_COMMANDRowChanging As ANA_REMOTE_COMMANDRowChangeEventHandler
        
        Public Event ANA_REMOTE_COMMANDRowChanged As ANA_REMOTE_COMMANDRowChangeEventHandler
        
        Public Event ANA_REMOTE_COMMANDRowDeleting As ANA_REMOTE_COMMANDRowChangeEventHandler
        
        Public Event ANA_REMOTE_COMMANDRowDeleted As ANA_REMOTE_COMMANDRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddANA_REMOTE_COMMANDRow(ByVal row As ANA_REMOTE_COMMANDRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddANA_REMOTE_COMMANDRow(ByVal ID_REMOTE_COMMAND As Global.System.Guid, ByVal MODEL As String, ByVal DESCRI As String, ByVal parentANA_BRANDRowByANA_BRANDANA_REMOTE_COMMAND As ANA_BRANDRow, ByVal NOTE As String) As ANA_REMOTE_COMMANDRow
            Dim rowANA_REMOTE_COMMANDRow As ANA_REMOTE_COMMANDRow = CType(Me.NewRow,ANA_REMOTE_COMMANDRow)
            Dim columnValuesArray() As Object = New Object() {ID_REMOTE_COMMAND, MODEL, DESCRI, Nothing, NOTE}
            If (Not (parentANA_BRANDRowByANA_BRANDANA_REMOTE_COMMAND) Is Nothing) Then
                columnValuesArray(3) = parentANA_BRANDRowByANA_BRANDANA_REMOTE_COMMAND(0)
            End If
            rowANA_REMOTE_COMMANDRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowANA_REMOTE_COMMANDRow)
            Return rowANA_REMOTE_COMMANDRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByID_REMOTE_COMMAND(ByVal ID_REMOTE_COMMAND As Global.System.Guid) As ANA_REMOTE_COMMANDRow
            Return CType(Me.Rows.Find(New Object() {ID_REMOTE_COMMAND}),ANA_REMOTE_COMMANDRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As ANA_REMOTE_COMMANDDataTable = CType(MyBase.Clone,ANA_REMOTE_COMMANDDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New ANA_REMOTE_COMMANDDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnID_REMOTE_COMMAND = MyBase.Columns("ID_REMOTE_COMMAND")
            Me.columnMODEL = MyBase.Columns("MODEL")
            Me.columnDESCRI = MyBase.Columns("DESCRI")
            Me.columnID_BRAND = MyBase.Columns("ID_BRAND")
            Me.columnNOTE = MyBase.Columns("NOTE")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnID_REMOTE_COMMAND = New Global.System.Data.DataColumn("ID_REMOTE_COMMAND", GetType(Global.System.Guid), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnID_REMOTE_COMMAND)
            Me.columnMODEL = New Global.System.Data.DataColumn("MODEL", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMODEL)
            Me.columnDESCRI = New Global.System.Data.DataColumn("DESCRI", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDESCRI)
            Me.columnID_BRAND = New Global.System.Data.DataColumn("ID_BRAND", GetType(Global.System.Guid), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnID_BRAND)
            Me.columnNOTE = New Global.System.Data.DataColumn("NOTE", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNOTE)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID_REMOTE_COMMAND}, true))
            Me.columnID_REMOTE_COMMAND.AllowDBNull = false
            Me.columnID_REMOTE_COMMAND.Unique = true
            Me.columnMODEL.MaxLength = 50
            Me.columnDESCRI.MaxLength = 50
            Me.columnNOTE.MaxLength = 536870910
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewANA_REMOTE_COMMANDRow() As ANA_REMOTE_COMMANDRow
            Return CType(Me.NewRow,ANA_REMOTE_COMMANDRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ANA_REMOTE_COMMANDRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ANA_REMOTE_COMMANDRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.ANA_REMOTE_COMMANDRowChangedEvent) Is Nothing) Then
                RaiseEvent ANA_REMOTE_COMMANDRowChanged(Me, New ANA_REMOTE_COMMANDRowChangeEvent(CType(e.Row,ANA_REMOTE_COMMANDRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.ANA_REMOTE_COMMANDRowChangingEvent) Is Nothing) Then
                RaiseEvent ANA_REMOTE_COMMANDRowChanging(Me, New ANA_REMOTE_COMMANDRowChangeEvent(CType(e.Row,ANA_REMOTE_COMMANDRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.ANA_REMOTE_COMMANDRowDeletedEvent) Is Nothing) Then
                RaiseEvent ANA_REMOTE_COMMANDRowDeleted(Me, New ANA_REMOTE_COMMANDRowChangeEvent(CType(e.Row,ANA_REMOTE_COMMANDRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.ANA_REMOTE_COMMANDRowDeletingEvent) Is Nothing) Then
                RaiseEvent ANA_REMOTE_COMMANDRowDeleting(Me, New ANA_REMOTE_COMMANDRowChangeEvent(CType(e.Row,ANA_REMOTE_COMMANDRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveANA_REMOTE_COMMANDRow(ByVal row As ANA_REMOTE_COMMANDRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As TiTotalIRDataSet = New TiTotalIRDataSet()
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
            attribute2.FixedValue = "ANA_REMOTE_COMMANDDataTable"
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
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema"),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class ANA_TYPE_DEVICEDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnDESCRI As Global.System.Data.DataColumn
        
        Private columnID_TYPE_DEVICE As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "ANA_TYPE_DEVICE"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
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
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DESCRIColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDESCRI
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ID_TYPE_DEVICEColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnID_TYPE_DEVICE
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As ANA_TYPE_DEVICERow
            Get
                Return CType(Me.Rows(index),ANA_TYPE_DEVICERow)
            End Get
        End Property
        
        Public Event ANA_TYPE_DEVICERowChanging As ANA_TYPE_DEVICERowChangeEventHandler
        
        Public Event ANA_TYPE_DEVICERowChanged As ANA_TYPE_DEVICERowChangeEventHandler
        
        Public Event ANA_TYPE_DEVICERowDeleting As ANA_TYPE_DEVICERowChangeEventHandler
        
        Public Event ANA_TYPE_DEVICERowDeleted As ANA_TYPE_DEVICERowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddANA_TYPE_DEVICERow(ByVal row As ANA_TYPE_DEVICERow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddANA_TYPE_DEVICERow(ByVal DESCRI As String, ByVal ID_TYPE_DEVICE As Global.System.Guid) As ANA_TYPE_DEVICERow
            Dim rowANA_TYPE_DEVICERow As ANA_TYPE_DEVICERow = CType(Me.NewRow,ANA_TYPE_DEVICERow)
            Dim columnValuesArray() As Object = New Object() {DESCRI, ID_TYPE_DEVICE}
            rowANA_TYPE_DEVICERow.ItemArray = columnValuesArray
            Me.Rows.Add(rowANA_TYPE_DEVICERow)
            Return rowANA_TYPE_DEVICERow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByID_TYPE_DEVICE(ByVal ID_TYPE_DEVICE As Global.System.Guid) As ANA_TYPE_DEVICERow
            Return CType(Me.Rows.Find(New Object() {ID_TYPE_DEVICE}),ANA_TYPE_DEVICERow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As ANA_TYPE_DEVICEDataTable = CType(MyBase.Clone,ANA_TYPE_DEVICEDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New ANA_TYPE_DEVICEDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnDESCRI = MyBase.Columns("DESCRI")
            Me.columnID_TYPE_DEVICE = MyBase.Columns("ID_TYPE_DEVICE")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnDESCRI = New Global.System.Data.DataColumn("DESCRI", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDESCRI)
            Me.columnID_TYPE_DEVICE = New Global.System.Data.DataColumn("ID_TYPE_DEVICE", GetType(Global.System.Guid), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnID_TYPE_DEVICE)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID_TYPE_DEVICE}, true))
            Me.columnDESCRI.MaxLength = 50
            Me.columnID_TYPE_DEVICE.AllowDBNull = false
            Me.columnID_TYPE_DEVICE.Unique = true
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewANA_TYPE_DEVICERow() As ANA_TYPE_DEVICERow
            Return CType(Me.NewRow,ANA_TYPE_DEVICERow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ANA_TYPE_DEVICERow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ANA_TYPE_DEVICERow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.ANA_TYPE_DEVICERowChangedEvent) Is Nothing) Then
                RaiseEvent ANA_TYPE_DEVICERowChanged(Me, New ANA_TYPE_DEVICERowChangeEvent(CType(e.Row,ANA_TYPE_DEVICERow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.ANA_TYPE_DEVICERowChangingEvent) Is Nothing) Then
                RaiseEvent ANA_TYPE_DEVICERowChanging(Me, New ANA_TYPE_DEVICERowChangeEvent(CType(e.Row,ANA_TYPE_DEVICERow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.ANA_TYPE_DEVICERowDeletedEvent) Is Nothing) Then
                RaiseEvent ANA_TYPE_DEVICERowDeleted(Me, New ANA_TYPE_DEVICERowChangeEvent(CType(e.Row,ANA_TYPE_DEVICERow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.ANA_TYPE_DEVICERowDeletingEvent) Is Nothing) Then
                RaiseEvent ANA_TYPE_DEVICERowDeleting(Me, New ANA_TYPE_DEVICERowChangeEvent(CType(e.Row,ANA_TYPE_DEVICERow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveANA_TYPE_DEVICERow(ByVal row As ANA_TYPE_DEVICERow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As TiTotalIRDataSet = New TiTotalIRDataSet()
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
            attribute2.FixedValue = "ANA_TYPE_DEVICEDataTable"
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
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema"),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class SELECTED_COMMANDDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnMODEL As Global.System.Data.DataColumn
        
        Private columnID_COMMAND As Global.System.Data.DataColumn
        
        Private columnANA_TYPE_DEVICE_DESCRI As Global.System.Data.DataColumn
        
        Private columnANA_BRAND_DESCRI As Global.System.Data.DataColumn
        
        Private columnANA_COMMAND_DESCRI As Global.System.Data.DataColumn
        
        Private columnIMPORTED As Global.System.Data.DataColumn
        
        Private columnPARAM_DATA As Global.System.Data.DataColumn
        
        Private columnROW_DATA As Global.System.Data.DataColumn
        
        Private columnFREQUENCY As Global.System.Data.DataColumn
        
        Private columnDUTY As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "SELECTED_COMMAND"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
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
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property MODELColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMODEL
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ID_COMMANDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnID_COMMAND
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ANA_TYPE_DEVICE_DESCRIColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnANA_TYPE_DEVICE_DESCRI
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ANA_BRAND_DESCRIColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnANA_BRAND_DESCRI
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ANA_COMMAND_DESCRIColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnANA_COMMAND_DESCRI
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property IMPORTEDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIMPORTED
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property PARAM_DATAColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPARAM_DATA
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ROW_DATAColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnROW_DATA
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property FREQUENCYColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFREQUENCY
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DUTYColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDUTY
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As SELECTED_COMMANDRow
            Get
                Return CType(Me.Rows(index),SELECTED_COMMANDRow)
            End Get
        End Property
        
        Public Event SELECTED_COMMANDRowChanging As SELECTED_COMMANDRowChangeEventHandler
        
        Public Event SELECTED_COMMANDRowChanged As SELECTED_COMMANDRowChangeEventHandler
        
        Public Event SELECTED_COMMANDRowDeleting As SELECTED_COMMANDRowChangeEventHandler
        
        Public Event SELECTED_COMMANDRowDeleted As SELECTED_COMMANDRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddSELECTED_COMMANDRow(ByVal row As SELECTED_COMMANDRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddSELECTED_COMMANDRow(ByVal MODEL As String, ByVal parentANA_COMMANDRowByANA_COMMANDCOMMAND_SELECTED As ANA_COMMANDRow, ByVal ANA_TYPE_DEVICE_DESCRI As String, ByVal ANA_BRAND_DESCRI As String, ByVal ANA_COMMAND_DESCRI As String, ByVal IMPORTED As Boolean, ByVal PARAM_DATA() As Byte, ByVal ROW_DATA() As Byte, ByVal FREQUENCY As Integer, ByVal DUTY As Integer) As SELECTED_COMMANDRow
            Dim rowSELECTED_COMMANDRow As SELECTED_COMMANDRow = CType(Me.NewRow,SELECTED_COMMANDRow)
            Dim columnValuesArray() As Object = New Object() {MODEL, Nothing, ANA_TYPE_DEVICE_DESCRI, ANA_BRAND_DESCRI, ANA_COMMAND_DESCRI, IMPORTED, PARAM_DATA, ROW_DATA, FREQUENCY, DUTY}
            If (Not (parentANA_COMMANDRowByANA_COMMANDCOMMAND_SELECTED) Is Nothing) Then
                columnValuesArray(1) = parentANA_COMMANDRowByANA_COMMANDCOMMAND_SELECTED(0)
            End If
            rowSELECTED_COMMANDRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowSELECTED_COMMANDRow)
            Return rowSELECTED_COMMANDRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByID_COMMAND(ByVal ID_COMMAND As Global.System.Guid) As SELECTED_COMMANDRow
            Return CType(Me.Rows.Find(New Object() {ID_COMMAND}),SELECTED_COMMANDRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As SELECTED_COMMANDDataTable = CType(MyBase.Clone,SELECTED_COMMANDDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New SELECTED_COMMANDDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnMODEL = MyBase.Columns("MODEL")
            Me.columnID_COMMAND = MyBase.Columns("ID_COMMAND")
            Me.columnANA_TYPE_DEVICE_DESCRI = MyBase.Columns("ANA_TYPE_DEVICE_DESCRI")
            Me.columnANA_BRAND_DESCRI = MyBase.Columns("ANA_BRAND_DESCRI")
            Me.columnANA_COMMAND_DESCRI = MyBase.Columns("ANA_COMMAND_DESCRI")
            Me.columnIMPORTED = MyBase.Columns("IMPORTED")
            Me.columnPARAM_DATA = MyBase.Columns("PARAM_DATA")
            Me.columnROW_DATA = MyBase.Columns("ROW_DATA")
            Me.columnFREQUENCY = MyBase.Columns("FREQUENCY")
            Me.columnDUTY = MyBase.Columns("DUTY")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnMODEL = New Global.System.Data.DataColumn("MODEL", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMODEL)
            Me.columnID_COMMAND = New Global.System.Data.DataColumn("ID_COMMAND", GetType(Global.System.Guid), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnID_COMMAND)
            Me.columnANA_TYPE_DEVICE_DESCRI = New Global.System.Data.DataColumn("ANA_TYPE_DEVICE_DESCRI", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnANA_TYPE_DEVICE_DESCRI)
            Me.columnANA_BRAND_DESCRI = New Global.System.Data.DataColumn("ANA_BRAND_DESCRI", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnANA_BRAND_DESCRI)
            Me.columnANA_COMMAND_DESCRI = New Global.System.Data.DataColumn("ANA_COMMAND_DESCRI", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnANA_COMMAND_DESCRI)
            Me.columnIMPORTED = New Global.System.Data.DataColumn("IMPORTED", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIMPORTED)
            Me.columnPARAM_DATA = New Global.System.Data.DataColumn("PARAM_DATA", GetType(Byte()), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPARAM_DATA)
            Me.columnROW_DATA = New Global.System.Data.DataColumn("ROW_DATA", GetType(Byte()), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnROW_DATA)
            Me.columnFREQUENCY = New Global.System.Data.DataColumn("FREQUENCY", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFREQUENCY)
            Me.columnDUTY = New Global.System.Data.DataColumn("DUTY", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDUTY)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnID_COMMAND}, true))
            Me.columnMODEL.MaxLength = 50
            Me.columnID_COMMAND.AllowDBNull = false
            Me.columnID_COMMAND.Unique = true
            Me.columnANA_TYPE_DEVICE_DESCRI.MaxLength = 50
            Me.columnANA_BRAND_DESCRI.MaxLength = 50
            Me.columnANA_COMMAND_DESCRI.MaxLength = 50
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewSELECTED_COMMANDRow() As SELECTED_COMMANDRow
            Return CType(Me.NewRow,SELECTED_COMMANDRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New SELECTED_COMMANDRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(SELECTED_COMMANDRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.SELECTED_COMMANDRowChangedEvent) Is Nothing) Then
                RaiseEvent SELECTED_COMMANDRowChanged(Me, New SELECTED_COMMANDRowChangeEvent(CType(e.Row,SELECTED_COMMANDRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.SELECTED_COMMANDRowChangingEvent) Is Nothing) Then
                RaiseEvent SELECTED_COMMANDRowChanging(Me, New SELECTED_COMMANDRowChangeEvent(CType(e.Row,SELECTED_COMMANDRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.SELECTED_COMMANDRowDeletedEvent) Is Nothing) Then
                RaiseEvent SELECTED_COMMANDRowDeleted(Me, New SELECTED_COMMANDRowChangeEvent(CType(e.Row,SELECTED_COMMANDRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.SELECTED_COMMANDRowDeletingEvent) Is Nothing) Then
                RaiseEvent SELECTED_COMMANDRowDeleting(Me, New SELECTED_COMMANDRowChangeEvent(CType(e.Row,SELECTED_COMMANDRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveSELECTED_COMMANDRow(ByVal row As SELECTED_COMMANDRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As TiTotalIRDataSet = New TiTotalIRDataSet()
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
            attribute2.FixedValue = "SELECTED_COMMANDDataTable"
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

        Private Sub SELECTED_COMMANDDataTable_ColumnChanging(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs) Handles Me.ColumnChanging
            If (e.Column.ColumnName = Me.ANA_TYPE_DEVICE_DESCRIColumn.ColumnName) Then
            End If

        End Sub

    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema"),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class ANA_DBDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnKEY As Global.System.Data.DataColumn
        
        Private columnMAJOR As Global.System.Data.DataColumn
        
        Private columnMINOR As Global.System.Data.DataColumn
        
        Private columnREVISION As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "ANA_DB"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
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
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property KEYColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnKEY
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property MAJORColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMAJOR
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property MINORColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMINOR
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property REVISIONColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnREVISION
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As ANA_DBRow
            Get
                Return CType(Me.Rows(index),ANA_DBRow)
            End Get
        End Property
        
        Public Event ANA_DBRowChanging As ANA_DBRowChangeEventHandler
        
        Public Event ANA_DBRowChanged As ANA_DBRowChangeEventHandler
        
        Public Event ANA_DBRowDeleting As ANA_DBRowChangeEventHandler
        
        Public Event ANA_DBRowDeleted As ANA_DBRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddANA_DBRow(ByVal row As ANA_DBRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddANA_DBRow(ByVal KEY As String, ByVal MAJOR As Integer, ByVal MINOR As Integer, ByVal REVISION As Integer) As ANA_DBRow
            Dim rowANA_DBRow As ANA_DBRow = CType(Me.NewRow,ANA_DBRow)
            Dim columnValuesArray() As Object = New Object() {KEY, MAJOR, MINOR, REVISION}
            rowANA_DBRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowANA_DBRow)
            Return rowANA_DBRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByKEY(ByVal KEY As String) As ANA_DBRow
            Return CType(Me.Rows.Find(New Object() {KEY}),ANA_DBRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As ANA_DBDataTable = CType(MyBase.Clone,ANA_DBDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New ANA_DBDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnKEY = MyBase.Columns("KEY")
            Me.columnMAJOR = MyBase.Columns("MAJOR")
            Me.columnMINOR = MyBase.Columns("MINOR")
            Me.columnREVISION = MyBase.Columns("REVISION")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnKEY = New Global.System.Data.DataColumn("KEY", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnKEY)
            Me.columnMAJOR = New Global.System.Data.DataColumn("MAJOR", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMAJOR)
            Me.columnMINOR = New Global.System.Data.DataColumn("MINOR", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMINOR)
            Me.columnREVISION = New Global.System.Data.DataColumn("REVISION", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnREVISION)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnKEY}, true))
            Me.columnKEY.AllowDBNull = false
            Me.columnKEY.Unique = true
            Me.columnKEY.MaxLength = 50
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewANA_DBRow() As ANA_DBRow
            Return CType(Me.NewRow,ANA_DBRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ANA_DBRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ANA_DBRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.ANA_DBRowChangedEvent) Is Nothing) Then
                RaiseEvent ANA_DBRowChanged(Me, New ANA_DBRowChangeEvent(CType(e.Row,ANA_DBRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.ANA_DBRowChangingEvent) Is Nothing) Then
                RaiseEvent ANA_DBRowChanging(Me, New ANA_DBRowChangeEvent(CType(e.Row,ANA_DBRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.ANA_DBRowDeletedEvent) Is Nothing) Then
                RaiseEvent ANA_DBRowDeleted(Me, New ANA_DBRowChangeEvent(CType(e.Row,ANA_DBRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.ANA_DBRowDeletingEvent) Is Nothing) Then
                RaiseEvent ANA_DBRowDeleting(Me, New ANA_DBRowChangeEvent(CType(e.Row,ANA_DBRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveANA_DBRow(ByVal row As ANA_DBRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As TiTotalIRDataSet = New TiTotalIRDataSet()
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
            attribute2.FixedValue = "ANA_DBDataTable"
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
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class ANA_BRANDRow
        Inherits Global.System.Data.DataRow
        
        Private tableANA_BRAND As ANA_BRANDDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableANA_BRAND = CType(Me.Table,ANA_BRANDDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ID_BRAND() As Global.System.Guid
            Get
                Dim value As Object = Me(Me.tableANA_BRAND.ID_BRANDColumn)
                If (value Is Nothing) Then
                    Return CType(Nothing,System.Guid)
                Else
                    Return CType(value,System.Guid)
                End If
            End Get
            Set
                Me(Me.tableANA_BRAND.ID_BRANDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DESCRI() As String
            Get
                Try 
                    Return CType(Me(Me.tableANA_BRAND.DESCRIColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Il valore della colonna 'DESCRI' nella tabella 'ANA_BRAND' è DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableANA_BRAND.DESCRIColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ID_TYPE_DEVICE() As Global.System.Guid
            Get
                Try 
                    Dim value As Object = Me(Me.tableANA_BRAND.ID_TYPE_DEVICEColumn)
                    If (value Is Nothing) Then
                        Return CType(Nothing,System.Guid)
                    Else
                        Return CType(value,System.Guid)
                    End If
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Il valore della colonna 'ID_TYPE_DEVICE' nella tabella 'ANA_BRAND' è DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tableANA_BRAND.ID_TYPE_DEVICEColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ANA_TYPE_DEVICERow() As ANA_TYPE_DEVICERow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("ANA_TYPE_DEVICEANA_BRAND")),ANA_TYPE_DEVICERow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("ANA_TYPE_DEVICEANA_BRAND"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDESCRINull() As Boolean
            Return Me.IsNull(Me.tableANA_BRAND.DESCRIColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDESCRINull()
            Me(Me.tableANA_BRAND.DESCRIColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsID_TYPE_DEVICENull() As Boolean
            Return Me.IsNull(Me.tableANA_BRAND.ID_TYPE_DEVICEColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetID_TYPE_DEVICENull()
            Me(Me.tableANA_BRAND.ID_TYPE_DEVICEColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetANA_REMOTE_COMMANDRows() As ANA_REMOTE_COMMANDRow()
            If (Me.Table.ChildRelations("ANA_BRANDANA_REMOTE_COMMAND") Is Nothing) Then
                Return New ANA_REMOTE_COMMANDRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("ANA_BRANDANA_REMOTE_COMMAND")),ANA_REMOTE_COMMANDRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class ANA_COMMANDRow
        Inherits Global.System.Data.DataRow
        
        Private tableANA_COMMAND As ANA_COMMANDDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableANA_COMMAND = CType(Me.Table,ANA_COMMANDDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ID_COMMAND() As Global.System.Guid
            Get
                Dim value As Object = Me(Me.tableANA_COMMAND.ID_COMMANDColumn)
                If (value Is Nothing) Then
                    Return CType(Nothing,System.Guid)
                Else
                    Return CType(value,System.Guid)
                End If
            End Get
            Set
                Me(Me.tableANA_COMMAND.ID_COMMANDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DESCRI() As String
            Get
                Try 
                    Return CType(Me(Me.tableANA_COMMAND.DESCRIColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Il valore della colonna 'DESCRI' nella tabella 'ANA_COMMAND' è DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableANA_COMMAND.DESCRIColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ID_REMOTE_COMMAND() As Global.System.Guid
            Get
                Try 
                    Dim value As Object = Me(Me.tableANA_COMMAND.ID_REMOTE_COMMANDColumn)
                    If (value Is Nothing) Then
                        Return CType(Nothing,System.Guid)
                    Else
                        Return CType(value,System.Guid)
                    End If
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Il valore della colonna 'ID_REMOTE_COMMAND' nella tabella 'ANA_COMMAND' è"& _ 
                            " DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableANA_COMMAND.ID_REMOTE_COMMANDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property PARAM_DATA() As Byte()
            Get
                Try 
                    Return CType(Me(Me.tableANA_COMMAND.PARAM_DATAColumn),Byte())
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Il valore della colonna 'PARAM_DATA' nella tabella 'ANA_COMMAND' è DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tableANA_COMMAND.PARAM_DATAColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ROW_DATA() As Byte()
            Get
                Try 
                    Return CType(Me(Me.tableANA_COMMAND.ROW_DATAColumn),Byte())
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Il valore della colonna 'ROW_DATA' nella tabella 'ANA_COMMAND' è DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableANA_COMMAND.ROW_DATAColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property FREQUENCY() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableANA_COMMAND.FREQUENCYColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Il valore della colonna 'FREQUENCY' nella tabella 'ANA_COMMAND' è DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableANA_COMMAND.FREQUENCYColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DUTY() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableANA_COMMAND.DUTYColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Il valore della colonna 'DUTY' nella tabella 'ANA_COMMAND' è DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableANA_COMMAND.DUTYColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SELECTED() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableANA_COMMAND.SELECTEDColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Il valore della colonna 'SELECTED' nella tabella 'ANA_COMMAND' è DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableANA_COMMAND.SELECTEDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ANA_REMOTE_COMMANDRow() As ANA_REMOTE_COMMANDRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("ANA_REMOTE_COMMANDANA_COMMAND")),ANA_REMOTE_COMMANDRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("ANA_REMOTE_COMMANDANA_COMMAND"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDESCRINull() As Boolean
            Return Me.IsNull(Me.tableANA_COMMAND.DESCRIColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDESCRINull()
            Me(Me.tableANA_COMMAND.DESCRIColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsID_REMOTE_COMMANDNull() As Boolean
            Return Me.IsNull(Me.tableANA_COMMAND.ID_REMOTE_COMMANDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetID_REMOTE_COMMANDNull()
            Me(Me.tableANA_COMMAND.ID_REMOTE_COMMANDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsPARAM_DATANull() As Boolean
            Return Me.IsNull(Me.tableANA_COMMAND.PARAM_DATAColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetPARAM_DATANull()
            Me(Me.tableANA_COMMAND.PARAM_DATAColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsROW_DATANull() As Boolean
            Return Me.IsNull(Me.tableANA_COMMAND.ROW_DATAColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetROW_DATANull()
            Me(Me.tableANA_COMMAND.ROW_DATAColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsFREQUENCYNull() As Boolean
            Return Me.IsNull(Me.tableANA_COMMAND.FREQUENCYColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetFREQUENCYNull()
            Me(Me.tableANA_COMMAND.FREQUENCYColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDUTYNull() As Boolean
            Return Me.IsNull(Me.tableANA_COMMAND.DUTYColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDUTYNull()
            Me(Me.tableANA_COMMAND.DUTYColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSELECTEDNull() As Boolean
            Return Me.IsNull(Me.tableANA_COMMAND.SELECTEDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSELECTEDNull()
            Me(Me.tableANA_COMMAND.SELECTEDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetSELECTED_COMMANDRows() As SELECTED_COMMANDRow()
            If (Me.Table.ChildRelations("ANA_COMMANDCOMMAND_SELECTED") Is Nothing) Then
                Return New SELECTED_COMMANDRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("ANA_COMMANDCOMMAND_SELECTED")),SELECTED_COMMANDRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class ANA_REMOTE_COMMANDRow
        Inherits Global.System.Data.DataRow
        
        Private tableANA_REMOTE_COMMAND As ANA_REMOTE_COMMANDDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableANA_REMOTE_COMMAND = CType(Me.Table,ANA_REMOTE_COMMANDDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ID_REMOTE_COMMAND() As Global.System.Guid
            Get
                Dim value As Object = Me(Me.tableANA_REMOTE_COMMAND.ID_REMOTE_COMMANDColumn)
                If (value Is Nothing) Then
                    Return CType(Nothing,System.Guid)
                Else
                    Return CType(value,System.Guid)
                End If
            End Get
            Set
                Me(Me.tableANA_REMOTE_COMMAND.ID_REMOTE_COMMANDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property MODEL() As String
            Get
                Try 
                    Return CType(Me(Me.tableANA_REMOTE_COMMAND.MODELColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Il valore della colonna 'MODEL' nella tabella 'ANA_REMOTE_COMMAND' è DBNul"& _ 
                            "l.", e)
                End Try
            End Get
            Set
                Me(Me.tableANA_REMOTE_COMMAND.MODELColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DESCRI() As String
            Get
                Try 
                    Return CType(Me(Me.tableANA_REMOTE_COMMAND.DESCRIColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Il valore della colonna 'DESCRI' nella tabella 'ANA_REMOTE_COMMAND' è DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tableANA_REMOTE_COMMAND.DESCRIColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ID_BRAND() As Global.System.Guid
            Get
                Try 
                    Dim value As Object = Me(Me.tableANA_REMOTE_COMMAND.ID_BRANDColumn)
                    If (value Is Nothing) Then
                        Return CType(Nothing,System.Guid)
                    Else
                        Return CType(value,System.Guid)
                    End If
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Il valore della colonna 'ID_BRAND' nella tabella 'ANA_REMOTE_COMMAND' è "& _ 
                            "DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableANA_REMOTE_COMMAND.ID_BRANDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property NOTE() As String
            Get
                Try 
                    Return CType(Me(Me.tableANA_REMOTE_COMMAND.NOTEColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Il valore della colonna 'NOTE' nella tabella 'ANA_REMOTE_COMMAND' è DBNul"& _ 
                            "l.", e)
                End Try
            End Get
            Set
                Me(Me.tableANA_REMOTE_COMMAND.NOTEColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ANA_BRANDRow() As ANA_BRANDRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("ANA_BRANDANA_REMOTE_COMMAND")),ANA_BRANDRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("ANA_BRANDANA_REMOTE_COMMAND"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsMODELNull() As Boolean
            Return Me.IsNull(Me.tableANA_REMOTE_COMMAND.MODELColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetMODELNull()
            Me(Me.tableANA_REMOTE_COMMAND.MODELColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDESCRINull() As Boolean
            Return Me.IsNull(Me.tableANA_REMOTE_COMMAND.DESCRIColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDESCRINull()
            Me(Me.tableANA_REMOTE_COMMAND.DESCRIColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsID_BRANDNull() As Boolean
            Return Me.IsNull(Me.tableANA_REMOTE_COMMAND.ID_BRANDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetID_BRANDNull()
            Me(Me.tableANA_REMOTE_COMMAND.ID_BRANDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsNOTENull() As Boolean
            Return Me.IsNull(Me.tableANA_REMOTE_COMMAND.NOTEColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetNOTENull()
            Me(Me.tableANA_REMOTE_COMMAND.NOTEColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
        Public Function GetANA_COMMANDRows() As ANA_COMMANDRow()
            If (Me.Table.ChildRelations("ANA_REMOTE_COMMANDANA_COMMAND") Is Nothing) Then
                Return New ANA_COMMANDRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("ANA_REMOTE_COMMANDANA_COMMAND")), ANA_COMMANDRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class ANA_TYPE_DEVICERow
        Inherits Global.System.Data.DataRow
        
        Private tableANA_TYPE_DEVICE As ANA_TYPE_DEVICEDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableANA_TYPE_DEVICE = CType(Me.Table,ANA_TYPE_DEVICEDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DESCRI() As String
            Get
                Try 
                    Return CType(Me(Me.tableANA_TYPE_DEVICE.DESCRIColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Il valore della colonna 'DESCRI' nella tabella 'ANA_TYPE_DEVICE' è DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableANA_TYPE_DEVICE.DESCRIColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ID_TYPE_DEVICE() As Global.System.Guid
            Get
                Dim value As Object = Me(Me.tableANA_TYPE_DEVICE.ID_TYPE_DEVICEColumn)
                If (value Is Nothing) Then
                    Return CType(Nothing,System.Guid)
                Else
                    Return CType(value,System.Guid)
                End If
            End Get
            Set
                Me(Me.tableANA_TYPE_DEVICE.ID_TYPE_DEVICEColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDESCRINull() As Boolean
            Return Me.IsNull(Me.tableANA_TYPE_DEVICE.DESCRIColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDESCRINull()
            Me(Me.tableANA_TYPE_DEVICE.DESCRIColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetANA_BRANDRows() As ANA_BRANDRow()
            If (Me.Table.ChildRelations("ANA_TYPE_DEVICEANA_BRAND") Is Nothing) Then
                Return New ANA_BRANDRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("ANA_TYPE_DEVICEANA_BRAND")),ANA_BRANDRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class SELECTED_COMMANDRow
        Inherits Global.System.Data.DataRow
        
        Private tableSELECTED_COMMAND As SELECTED_COMMANDDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableSELECTED_COMMAND = CType(Me.Table,SELECTED_COMMANDDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property MODEL() As String
            Get
                Try 
                    Return CType(Me(Me.tableSELECTED_COMMAND.MODELColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Il valore della colonna 'MODEL' nella tabella 'SELECTED_COMMAND' è DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tableSELECTED_COMMAND.MODELColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ID_COMMAND() As Global.System.Guid
            Get
                Dim value As Object = Me(Me.tableSELECTED_COMMAND.ID_COMMANDColumn)
                If (value Is Nothing) Then
                    Return CType(Nothing,System.Guid)
                Else
                    Return CType(value,System.Guid)
                End If
            End Get
            Set
                Me(Me.tableSELECTED_COMMAND.ID_COMMANDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ANA_TYPE_DEVICE_DESCRI() As String
            Get
                Try 
                    Return CType(Me(Me.tableSELECTED_COMMAND.ANA_TYPE_DEVICE_DESCRIColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Il valore della colonna 'ANA_TYPE_DEVICE_DESCRI' nella tabella 'SELECTED_C"& _ 
                            "OMMAND' è DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSELECTED_COMMAND.ANA_TYPE_DEVICE_DESCRIColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ANA_BRAND_DESCRI() As String
            Get
                Try 
                    Return CType(Me(Me.tableSELECTED_COMMAND.ANA_BRAND_DESCRIColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Il valore della colonna 'ANA_BRAND_DESCRI' nella tabella 'SELECTED_COMMAND"& _ 
                            "' è DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSELECTED_COMMAND.ANA_BRAND_DESCRIColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ANA_COMMAND_DESCRI() As String
            Get
                Try 
                    Return CType(Me(Me.tableSELECTED_COMMAND.ANA_COMMAND_DESCRIColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Il valore della colonna 'ANA_COMMAND_DESCRI' nella tabella 'SELECTED_COMMA"& _ 
                            "ND' è DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSELECTED_COMMAND.ANA_COMMAND_DESCRIColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property IMPORTED() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableSELECTED_COMMAND.IMPORTEDColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Il valore della colonna 'IMPORTED' nella tabella 'SELECTED_COMMAND' è DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tableSELECTED_COMMAND.IMPORTEDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property PARAM_DATA() As Byte()
            Get
                Try 
                    Return CType(Me(Me.tableSELECTED_COMMAND.PARAM_DATAColumn),Byte())
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Il valore della colonna 'PARAM_DATA' nella tabella 'SELECTED_COMMAND' è DB"& _ 
                            "Null.", e)
                End Try
            End Get
            Set
                Me(Me.tableSELECTED_COMMAND.PARAM_DATAColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ROW_DATA() As Byte()
            Get
                Try 
                    Return CType(Me(Me.tableSELECTED_COMMAND.ROW_DATAColumn),Byte())
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Il valore della colonna 'ROW_DATA' nella tabella 'SELECTED_COMMAND' è DBNul"& _ 
                            "l.", e)
                End Try
            End Get
            Set
                Me(Me.tableSELECTED_COMMAND.ROW_DATAColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property FREQUENCY() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableSELECTED_COMMAND.FREQUENCYColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Il valore della colonna 'FREQUENCY' nella tabella 'SELECTED_COMMAND' è DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSELECTED_COMMAND.FREQUENCYColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DUTY() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableSELECTED_COMMAND.DUTYColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Il valore della colonna 'DUTY' nella tabella 'SELECTED_COMMAND' è DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSELECTED_COMMAND.DUTYColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ANA_COMMANDRow() As ANA_COMMANDRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("ANA_COMMANDCOMMAND_SELECTED")),ANA_COMMANDRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("ANA_COMMANDCOMMAND_SELECTED"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsMODELNull() As Boolean
            Return Me.IsNull(Me.tableSELECTED_COMMAND.MODELColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetMODELNull()
            Me(Me.tableSELECTED_COMMAND.MODELColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsANA_TYPE_DEVICE_DESCRINull() As Boolean
            Return Me.IsNull(Me.tableSELECTED_COMMAND.ANA_TYPE_DEVICE_DESCRIColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetANA_TYPE_DEVICE_DESCRINull()
            Me(Me.tableSELECTED_COMMAND.ANA_TYPE_DEVICE_DESCRIColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsANA_BRAND_DESCRINull() As Boolean
            Return Me.IsNull(Me.tableSELECTED_COMMAND.ANA_BRAND_DESCRIColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetANA_BRAND_DESCRINull()
            Me(Me.tableSELECTED_COMMAND.ANA_BRAND_DESCRIColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsANA_COMMAND_DESCRINull() As Boolean
            Return Me.IsNull(Me.tableSELECTED_COMMAND.ANA_COMMAND_DESCRIColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetANA_COMMAND_DESCRINull()
            Me(Me.tableSELECTED_COMMAND.ANA_COMMAND_DESCRIColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsIMPORTEDNull() As Boolean
            Return Me.IsNull(Me.tableSELECTED_COMMAND.IMPORTEDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetIMPORTEDNull()
            Me(Me.tableSELECTED_COMMAND.IMPORTEDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsPARAM_DATANull() As Boolean
            Return Me.IsNull(Me.tableSELECTED_COMMAND.PARAM_DATAColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetPARAM_DATANull()
            Me(Me.tableSELECTED_COMMAND.PARAM_DATAColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsROW_DATANull() As Boolean
            Return Me.IsNull(Me.tableSELECTED_COMMAND.ROW_DATAColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetROW_DATANull()
            Me(Me.tableSELECTED_COMMAND.ROW_DATAColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsFREQUENCYNull() As Boolean
            Return Me.IsNull(Me.tableSELECTED_COMMAND.FREQUENCYColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetFREQUENCYNull()
            Me(Me.tableSELECTED_COMMAND.FREQUENCYColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDUTYNull() As Boolean
            Return Me.IsNull(Me.tableSELECTED_COMMAND.DUTYColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDUTYNull()
            Me(Me.tableSELECTED_COMMAND.DUTYColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class ANA_DBRow
        Inherits Global.System.Data.DataRow
        
        Private tableANA_DB As ANA_DBDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableANA_DB = CType(Me.Table,ANA_DBDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property KEY() As String
            Get
                Return CType(Me(Me.tableANA_DB.KEYColumn),String)
            End Get
            Set
                Me(Me.tableANA_DB.KEYColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property MAJOR() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableANA_DB.MAJORColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Il valore della colonna 'MAJOR' nella tabella 'ANA_DB' è DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableANA_DB.MAJORColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property MINOR() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableANA_DB.MINORColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Il valore della colonna 'MINOR' nella tabella 'ANA_DB' è DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableANA_DB.MINORColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property REVISION() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableANA_DB.REVISIONColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Il valore della colonna 'REVISION' nella tabella 'ANA_DB' è DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableANA_DB.REVISIONColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsMAJORNull() As Boolean
            Return Me.IsNull(Me.tableANA_DB.MAJORColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetMAJORNull()
            Me(Me.tableANA_DB.MAJORColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsMINORNull() As Boolean
            Return Me.IsNull(Me.tableANA_DB.MINORColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetMINORNull()
            Me(Me.tableANA_DB.MINORColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsREVISIONNull() As Boolean
            Return Me.IsNull(Me.tableANA_DB.REVISIONColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetREVISIONNull()
            Me(Me.tableANA_DB.REVISIONColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class ANA_BRANDRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As ANA_BRANDRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As ANA_BRANDRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As ANA_BRANDRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class ANA_COMMANDRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As ANA_COMMANDRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As ANA_COMMANDRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As ANA_COMMANDRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class ANA_REMOTE_COMMANDRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As ANA_REMOTE_COMMANDRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As ANA_REMOTE_COMMANDRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As ANA_REMOTE_COMMANDRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class ANA_TYPE_DEVICERowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As ANA_TYPE_DEVICERow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As ANA_TYPE_DEVICERow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As ANA_TYPE_DEVICERow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class SELECTED_COMMANDRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As SELECTED_COMMANDRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As SELECTED_COMMANDRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As SELECTED_COMMANDRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class ANA_DBRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As ANA_DBRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As ANA_DBRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As ANA_DBRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class
