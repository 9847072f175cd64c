Option Strict Off
Option Explicit On

Namespace Launcher
'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("Demand"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Public Class Demand
    Inherits Global.System.Data.DataSet
    
    Private tableDemand_XML As Demand_XMLDataTable
    
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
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
            If (Not (ds.Tables("Demand_XML")) Is Nothing) Then
                MyBase.Tables.Add(New Demand_XMLDataTable(ds.Tables("Demand_XML")))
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
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Demand_XML() As Demand_XMLDataTable
        Get
            Return Me.tableDemand_XML
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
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
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As Demand = CType(MyBase.Clone,Demand)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("Demand_XML")) Is Nothing) Then
                MyBase.Tables.Add(New Demand_XMLDataTable(ds.Tables("Demand_XML")))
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
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tableDemand_XML = CType(MyBase.Tables("Demand_XML"),Demand_XMLDataTable)
        If (initTable = true) Then
            If (Not (Me.tableDemand_XML) Is Nothing) Then
                Me.tableDemand_XML.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Sub InitClass()
        Me.DataSetName = "Demand"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/Demand.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tableDemand_XML = New Demand_XMLDataTable()
        MyBase.Tables.Add(Me.tableDemand_XML)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeDemand_XML() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As Demand = New Demand()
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
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Delegate Sub Demand_XMLRowChangeEventHandler(ByVal sender As Object, ByVal e As Demand_XMLRowChangeEvent)
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Public Class Demand_XMLDataTable
        Inherits Global.System.Data.TypedTableBase(Of Demand_XMLRow)
        
        Private columnClockED_Description As Global.System.Data.DataColumn
        
        Private columnClockED_Latest As Global.System.Data.DataColumn
        
        Private columnClockED_DownloadURL As Global.System.Data.DataColumn
        
        Private columnClockED_ProductURL As Global.System.Data.DataColumn
        
        Private columnLauncher_Description As Global.System.Data.DataColumn
        
        Private columnLauncher_Latest As Global.System.Data.DataColumn
        
        Private columnLauncher_DownloadURL As Global.System.Data.DataColumn
        
        Private columnLauncher_ProductURL As Global.System.Data.DataColumn
        
        Private columnMilestone_Archiver_Description As Global.System.Data.DataColumn
        
        Private columnMilestone_Archiver_Latest As Global.System.Data.DataColumn
        
        Private columnMilestone_Archiver_DownloadURL As Global.System.Data.DataColumn
        
        Private columnMilestone_Archiver_ProductURL As Global.System.Data.DataColumn
        
        Private columnSight_Description As Global.System.Data.DataColumn
        
        Private columnSight_Latest As Global.System.Data.DataColumn
        
        Private columnSight_DownloadURL As Global.System.Data.DataColumn
        
        Private columnSight_ProductURL As Global.System.Data.DataColumn
        
        Private columnUnit_Converter_Description As Global.System.Data.DataColumn
        
        Private columnUnit_Converter_Latest As Global.System.Data.DataColumn
        
        Private columnUnit_Converter_DownloadURL As Global.System.Data.DataColumn
        
        Private columnUnit_Converter_ProductURL As Global.System.Data.DataColumn
        
        Private columnvFlash_Card_Description As Global.System.Data.DataColumn
        
        Private columnvFlash_Card_Latest As Global.System.Data.DataColumn
        
        Private columnvFlash_Card_DownloadURL As Global.System.Data.DataColumn
        
        Private columnvFlash_Card_ProductURL As Global.System.Data.DataColumn
        
        Private columnWallpaper_Switcher_Description As Global.System.Data.DataColumn
        
        Private columnWallpaper_Switcher_Latest As Global.System.Data.DataColumn
        
        Private columnWallpaper_Switcher_DownloadURL As Global.System.Data.DataColumn
        
        Private columnWallpaper_Switcher_ProductURL As Global.System.Data.DataColumn
        
        Private columnPelronor_Homepage As Global.System.Data.DataColumn
        
        Private columnPelronor_HomepageURL As Global.System.Data.DataColumn
        
        Private columnBrirelor_Updates As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "Demand_XML"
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
        Public ReadOnly Property ClockED_DescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnClockED_Description
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ClockED_LatestColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnClockED_Latest
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ClockED_DownloadURLColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnClockED_DownloadURL
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ClockED_ProductURLColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnClockED_ProductURL
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Launcher_DescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLauncher_Description
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Launcher_LatestColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLauncher_Latest
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Launcher_DownloadURLColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLauncher_DownloadURL
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Launcher_ProductURLColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnLauncher_ProductURL
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Milestone_Archiver_DescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMilestone_Archiver_Description
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Milestone_Archiver_LatestColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMilestone_Archiver_Latest
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Milestone_Archiver_DownloadURLColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMilestone_Archiver_DownloadURL
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Milestone_Archiver_ProductURLColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMilestone_Archiver_ProductURL
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Sight_DescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSight_Description
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Sight_LatestColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSight_Latest
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Sight_DownloadURLColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSight_DownloadURL
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Sight_ProductURLColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSight_ProductURL
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Unit_Converter_DescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnUnit_Converter_Description
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Unit_Converter_LatestColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnUnit_Converter_Latest
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Unit_Converter_DownloadURLColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnUnit_Converter_DownloadURL
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Unit_Converter_ProductURLColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnUnit_Converter_ProductURL
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property vFlash_Card_DescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnvFlash_Card_Description
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property vFlash_Card_LatestColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnvFlash_Card_Latest
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property vFlash_Card_DownloadURLColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnvFlash_Card_DownloadURL
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property vFlash_Card_ProductURLColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnvFlash_Card_ProductURL
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Wallpaper_Switcher_DescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnWallpaper_Switcher_Description
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Wallpaper_Switcher_LatestColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnWallpaper_Switcher_Latest
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Wallpaper_Switcher_DownloadURLColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnWallpaper_Switcher_DownloadURL
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Wallpaper_Switcher_ProductURLColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnWallpaper_Switcher_ProductURL
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Pelronor_HomepageColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPelronor_Homepage
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Pelronor_HomepageURLColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPelronor_HomepageURL
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Brirelor_UpdatesColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBrirelor_Updates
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As Demand_XMLRow
            Get
                Return CType(Me.Rows(index),Demand_XMLRow)
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event Demand_XMLRowChanging As Demand_XMLRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event Demand_XMLRowChanged As Demand_XMLRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event Demand_XMLRowDeleting As Demand_XMLRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event Demand_XMLRowDeleted As Demand_XMLRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Sub AddDemand_XMLRow(ByVal row As Demand_XMLRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function AddDemand_XMLRow( _
                    ByVal ClockED_Description As String,  _
                    ByVal ClockED_Latest As String,  _
                    ByVal ClockED_DownloadURL As String,  _
                    ByVal ClockED_ProductURL As String,  _
                    ByVal Launcher_Description As String,  _
                    ByVal Launcher_Latest As String,  _
                    ByVal Launcher_DownloadURL As String,  _
                    ByVal Launcher_ProductURL As String,  _
                    ByVal Milestone_Archiver_Description As String,  _
                    ByVal Milestone_Archiver_Latest As String,  _
                    ByVal Milestone_Archiver_DownloadURL As String,  _
                    ByVal Milestone_Archiver_ProductURL As String,  _
                    ByVal Sight_Description As String,  _
                    ByVal Sight_Latest As String,  _
                    ByVal Sight_DownloadURL As String,  _
                    ByVal Sight_ProductURL As String,  _
                    ByVal Unit_Converter_Description As String,  _
                    ByVal Unit_Converter_Latest As String,  _
                    ByVal Unit_Converter_DownloadURL As String,  _
                    ByVal Unit_Converter_ProductURL As String,  _
                    ByVal vFlash_Card_Description As String,  _
                    ByVal vFlash_Card_Latest As String,  _
                    ByVal vFlash_Card_DownloadURL As String,  _
                    ByVal vFlash_Card_ProductURL As String,  _
                    ByVal Wallpaper_Switcher_Description As String,  _
                    ByVal Wallpaper_Switcher_Latest As String,  _
                    ByVal Wallpaper_Switcher_DownloadURL As String,  _
                    ByVal Wallpaper_Switcher_ProductURL As String,  _
                    ByVal Pelronor_Homepage As String,  _
                    ByVal Pelronor_HomepageURL As String,  _
                    ByVal Brirelor_Updates As String) As Demand_XMLRow
            Dim rowDemand_XMLRow As Demand_XMLRow = CType(Me.NewRow,Demand_XMLRow)
            Dim columnValuesArray() As Object = New Object() {ClockED_Description, ClockED_Latest, ClockED_DownloadURL, ClockED_ProductURL, Launcher_Description, Launcher_Latest, Launcher_DownloadURL, Launcher_ProductURL, Milestone_Archiver_Description, Milestone_Archiver_Latest, Milestone_Archiver_DownloadURL, Milestone_Archiver_ProductURL, Sight_Description, Sight_Latest, Sight_DownloadURL, Sight_ProductURL, Unit_Converter_Description, Unit_Converter_Latest, Unit_Converter_DownloadURL, Unit_Converter_ProductURL, vFlash_Card_Description, vFlash_Card_Latest, vFlash_Card_DownloadURL, vFlash_Card_ProductURL, Wallpaper_Switcher_Description, Wallpaper_Switcher_Latest, Wallpaper_Switcher_DownloadURL, Wallpaper_Switcher_ProductURL, Pelronor_Homepage, Pelronor_HomepageURL, Brirelor_Updates}
            rowDemand_XMLRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowDemand_XMLRow)
            Return rowDemand_XMLRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As Demand_XMLDataTable = CType(MyBase.Clone,Demand_XMLDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New Demand_XMLDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnClockED_Description = MyBase.Columns("ClockED_Description")
            Me.columnClockED_Latest = MyBase.Columns("ClockED_Latest")
            Me.columnClockED_DownloadURL = MyBase.Columns("ClockED_DownloadURL")
            Me.columnClockED_ProductURL = MyBase.Columns("ClockED_ProductURL")
            Me.columnLauncher_Description = MyBase.Columns("Launcher_Description")
            Me.columnLauncher_Latest = MyBase.Columns("Launcher_Latest")
            Me.columnLauncher_DownloadURL = MyBase.Columns("Launcher_DownloadURL")
            Me.columnLauncher_ProductURL = MyBase.Columns("Launcher_ProductURL")
            Me.columnMilestone_Archiver_Description = MyBase.Columns("Milestone Archiver_Description")
            Me.columnMilestone_Archiver_Latest = MyBase.Columns("Milestone Archiver_Latest")
            Me.columnMilestone_Archiver_DownloadURL = MyBase.Columns("Milestone Archiver_DownloadURL")
            Me.columnMilestone_Archiver_ProductURL = MyBase.Columns("Milestone_Archiver_ProductURL")
            Me.columnSight_Description = MyBase.Columns("Sight_Description")
            Me.columnSight_Latest = MyBase.Columns("Sight_Latest")
            Me.columnSight_DownloadURL = MyBase.Columns("Sight_DownloadURL")
            Me.columnSight_ProductURL = MyBase.Columns("Sight_ProductURL")
            Me.columnUnit_Converter_Description = MyBase.Columns("Unit Converter_Description")
            Me.columnUnit_Converter_Latest = MyBase.Columns("Unit Converter_Latest")
            Me.columnUnit_Converter_DownloadURL = MyBase.Columns("Unit Converter_DownloadURL")
            Me.columnUnit_Converter_ProductURL = MyBase.Columns("Unit Converter_ProductURL")
            Me.columnvFlash_Card_Description = MyBase.Columns("vFlash Card_Description")
            Me.columnvFlash_Card_Latest = MyBase.Columns("vFlash Card_Latest")
            Me.columnvFlash_Card_DownloadURL = MyBase.Columns("vFlash Card_DownloadURL")
            Me.columnvFlash_Card_ProductURL = MyBase.Columns("vFlash Card_ProductURL")
            Me.columnWallpaper_Switcher_Description = MyBase.Columns("Wallpaper Switcher_Description")
            Me.columnWallpaper_Switcher_Latest = MyBase.Columns("Wallpaper Switcher_Latest")
            Me.columnWallpaper_Switcher_DownloadURL = MyBase.Columns("Wallpaper Switcher_DownloadURL")
            Me.columnWallpaper_Switcher_ProductURL = MyBase.Columns("Wallpaper Switcher_ProductURL")
            Me.columnPelronor_Homepage = MyBase.Columns("Pelronor_Homepage")
            Me.columnPelronor_HomepageURL = MyBase.Columns("Pelronor_HomepageURL")
            Me.columnBrirelor_Updates = MyBase.Columns("Brirelor_Updates")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            Me.columnClockED_Description = New Global.System.Data.DataColumn("ClockED_Description", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnClockED_Description)
            Me.columnClockED_Latest = New Global.System.Data.DataColumn("ClockED_Latest", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnClockED_Latest)
            Me.columnClockED_DownloadURL = New Global.System.Data.DataColumn("ClockED_DownloadURL", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnClockED_DownloadURL)
            Me.columnClockED_ProductURL = New Global.System.Data.DataColumn("ClockED_ProductURL", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnClockED_ProductURL)
            Me.columnLauncher_Description = New Global.System.Data.DataColumn("Launcher_Description", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLauncher_Description)
            Me.columnLauncher_Latest = New Global.System.Data.DataColumn("Launcher_Latest", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLauncher_Latest)
            Me.columnLauncher_DownloadURL = New Global.System.Data.DataColumn("Launcher_DownloadURL", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLauncher_DownloadURL)
            Me.columnLauncher_ProductURL = New Global.System.Data.DataColumn("Launcher_ProductURL", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLauncher_ProductURL)
            Me.columnMilestone_Archiver_Description = New Global.System.Data.DataColumn("Milestone Archiver_Description", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMilestone_Archiver_Description)
            Me.columnMilestone_Archiver_Latest = New Global.System.Data.DataColumn("Milestone Archiver_Latest", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMilestone_Archiver_Latest)
            Me.columnMilestone_Archiver_DownloadURL = New Global.System.Data.DataColumn("Milestone Archiver_DownloadURL", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMilestone_Archiver_DownloadURL)
            Me.columnMilestone_Archiver_ProductURL = New Global.System.Data.DataColumn("Milestone_Archiver_ProductURL", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMilestone_Archiver_ProductURL)
            Me.columnSight_Description = New Global.System.Data.DataColumn("Sight_Description", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSight_Description)
            Me.columnSight_Latest = New Global.System.Data.DataColumn("Sight_Latest", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSight_Latest)
            Me.columnSight_DownloadURL = New Global.System.Data.DataColumn("Sight_DownloadURL", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSight_DownloadURL)
            Me.columnSight_ProductURL = New Global.System.Data.DataColumn("Sight_ProductURL", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSight_ProductURL)
            Me.columnUnit_Converter_Description = New Global.System.Data.DataColumn("Unit Converter_Description", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUnit_Converter_Description)
            Me.columnUnit_Converter_Latest = New Global.System.Data.DataColumn("Unit Converter_Latest", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUnit_Converter_Latest)
            Me.columnUnit_Converter_DownloadURL = New Global.System.Data.DataColumn("Unit Converter_DownloadURL", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUnit_Converter_DownloadURL)
            Me.columnUnit_Converter_ProductURL = New Global.System.Data.DataColumn("Unit Converter_ProductURL", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUnit_Converter_ProductURL)
            Me.columnvFlash_Card_Description = New Global.System.Data.DataColumn("vFlash Card_Description", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnvFlash_Card_Description)
            Me.columnvFlash_Card_Latest = New Global.System.Data.DataColumn("vFlash Card_Latest", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnvFlash_Card_Latest)
            Me.columnvFlash_Card_DownloadURL = New Global.System.Data.DataColumn("vFlash Card_DownloadURL", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnvFlash_Card_DownloadURL)
            Me.columnvFlash_Card_ProductURL = New Global.System.Data.DataColumn("vFlash Card_ProductURL", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnvFlash_Card_ProductURL)
            Me.columnWallpaper_Switcher_Description = New Global.System.Data.DataColumn("Wallpaper Switcher_Description", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWallpaper_Switcher_Description)
            Me.columnWallpaper_Switcher_Latest = New Global.System.Data.DataColumn("Wallpaper Switcher_Latest", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWallpaper_Switcher_Latest)
            Me.columnWallpaper_Switcher_DownloadURL = New Global.System.Data.DataColumn("Wallpaper Switcher_DownloadURL", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWallpaper_Switcher_DownloadURL)
            Me.columnWallpaper_Switcher_ProductURL = New Global.System.Data.DataColumn("Wallpaper Switcher_ProductURL", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWallpaper_Switcher_ProductURL)
            Me.columnPelronor_Homepage = New Global.System.Data.DataColumn("Pelronor_Homepage", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPelronor_Homepage)
            Me.columnPelronor_HomepageURL = New Global.System.Data.DataColumn("Pelronor_HomepageURL", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPelronor_HomepageURL)
            Me.columnBrirelor_Updates = New Global.System.Data.DataColumn("Brirelor_Updates", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBrirelor_Updates)
            Me.columnClockED_Description.Caption = "ClockED_Latest"
            Me.columnClockED_DownloadURL.Caption = "ClockED_Latest"
            Me.columnClockED_ProductURL.Caption = "ClockED_Latest"
            Me.columnLauncher_DownloadURL.Caption = "ClockED_Latest"
            Me.columnLauncher_ProductURL.Caption = "ClockED_Latest"
            Me.columnMilestone_Archiver_Description.Caption = "Milestone Archiver"
            Me.columnMilestone_Archiver_DownloadURL.Caption = "Milestone Archiver_Latest"
            Me.columnMilestone_Archiver_ProductURL.Caption = "ClockED_Latest"
            Me.columnUnit_Converter_Latest.Caption = "Unit Converter_Desctription"
            Me.columnUnit_Converter_DownloadURL.Caption = "ClockED_Latest"
            Me.columnUnit_Converter_ProductURL.Caption = "ClockED_Latest"
            Me.columnvFlash_Card_Description.Caption = "vFlash Card"
            Me.columnvFlash_Card_DownloadURL.Caption = "ClockED_Latest"
            Me.columnvFlash_Card_ProductURL.Caption = "ClockED_Latest"
            Me.columnWallpaper_Switcher_DownloadURL.Caption = "ClockED_Latest"
            Me.columnWallpaper_Switcher_ProductURL.Caption = "ClockED_Latest"
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function NewDemand_XMLRow() As Demand_XMLRow
            Return CType(Me.NewRow,Demand_XMLRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New Demand_XMLRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(Demand_XMLRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.Demand_XMLRowChangedEvent) Is Nothing) Then
                RaiseEvent Demand_XMLRowChanged(Me, New Demand_XMLRowChangeEvent(CType(e.Row,Demand_XMLRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.Demand_XMLRowChangingEvent) Is Nothing) Then
                RaiseEvent Demand_XMLRowChanging(Me, New Demand_XMLRowChangeEvent(CType(e.Row,Demand_XMLRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.Demand_XMLRowDeletedEvent) Is Nothing) Then
                RaiseEvent Demand_XMLRowDeleted(Me, New Demand_XMLRowChangeEvent(CType(e.Row,Demand_XMLRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.Demand_XMLRowDeletingEvent) Is Nothing) Then
                RaiseEvent Demand_XMLRowDeleting(Me, New Demand_XMLRowChangeEvent(CType(e.Row,Demand_XMLRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub RemoveDemand_XMLRow(ByVal row As Demand_XMLRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As Demand = New Demand()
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
            attribute2.FixedValue = "Demand_XMLDataTable"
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
    Public Class Demand_XMLRow
        Inherits Global.System.Data.DataRow
        
        Private tableDemand_XML As Demand_XMLDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableDemand_XML = CType(Me.Table,Demand_XMLDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ClockED_Description() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.ClockED_DescriptionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ClockED_Description' in table 'Demand_XML' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.ClockED_DescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ClockED_Latest() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.ClockED_LatestColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ClockED_Latest' in table 'Demand_XML' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.ClockED_LatestColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ClockED_DownloadURL() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.ClockED_DownloadURLColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ClockED_DownloadURL' in table 'Demand_XML' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.ClockED_DownloadURLColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ClockED_ProductURL() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.ClockED_ProductURLColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ClockED_ProductURL' in table 'Demand_XML' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.ClockED_ProductURLColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Launcher_Description() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.Launcher_DescriptionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Launcher_Description' in table 'Demand_XML' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.Launcher_DescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Launcher_Latest() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.Launcher_LatestColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Launcher_Latest' in table 'Demand_XML' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.Launcher_LatestColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Launcher_DownloadURL() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.Launcher_DownloadURLColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Launcher_DownloadURL' in table 'Demand_XML' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.Launcher_DownloadURLColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Launcher_ProductURL() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.Launcher_ProductURLColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Launcher_ProductURL' in table 'Demand_XML' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.Launcher_ProductURLColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Milestone_Archiver_Description() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.Milestone_Archiver_DescriptionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Milestone Archiver_Description' in table 'Demand_XML' is DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.Milestone_Archiver_DescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Milestone_Archiver_Latest() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.Milestone_Archiver_LatestColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Milestone Archiver_Latest' in table 'Demand_XML' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.Milestone_Archiver_LatestColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Milestone_Archiver_DownloadURL() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.Milestone_Archiver_DownloadURLColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Milestone Archiver_DownloadURL' in table 'Demand_XML' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.Milestone_Archiver_DownloadURLColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Milestone_Archiver_ProductURL() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.Milestone_Archiver_ProductURLColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Milestone_Archiver_ProductURL' in table 'Demand_XML' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.Milestone_Archiver_ProductURLColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Sight_Description() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.Sight_DescriptionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Sight_Description' in table 'Demand_XML' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.Sight_DescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Sight_Latest() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.Sight_LatestColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Sight_Latest' in table 'Demand_XML' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.Sight_LatestColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Sight_DownloadURL() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.Sight_DownloadURLColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Sight_DownloadURL' in table 'Demand_XML' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.Sight_DownloadURLColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Sight_ProductURL() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.Sight_ProductURLColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Sight_ProductURL' in table 'Demand_XML' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.Sight_ProductURLColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Unit_Converter_Description() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.Unit_Converter_DescriptionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Unit Converter_Description' in table 'Demand_XML' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.Unit_Converter_DescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Unit_Converter_Latest() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.Unit_Converter_LatestColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Unit Converter_Latest' in table 'Demand_XML' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.Unit_Converter_LatestColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Unit_Converter_DownloadURL() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.Unit_Converter_DownloadURLColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Unit Converter_DownloadURL' in table 'Demand_XML' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.Unit_Converter_DownloadURLColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Unit_Converter_ProductURL() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.Unit_Converter_ProductURLColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Unit Converter_ProductURL' in table 'Demand_XML' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.Unit_Converter_ProductURLColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property vFlash_Card_Description() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.vFlash_Card_DescriptionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'vFlash Card_Description' in table 'Demand_XML' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.vFlash_Card_DescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property vFlash_Card_Latest() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.vFlash_Card_LatestColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'vFlash Card_Latest' in table 'Demand_XML' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.vFlash_Card_LatestColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property vFlash_Card_DownloadURL() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.vFlash_Card_DownloadURLColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'vFlash Card_DownloadURL' in table 'Demand_XML' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.vFlash_Card_DownloadURLColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property vFlash_Card_ProductURL() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.vFlash_Card_ProductURLColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'vFlash Card_ProductURL' in table 'Demand_XML' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.vFlash_Card_ProductURLColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Wallpaper_Switcher_Description() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.Wallpaper_Switcher_DescriptionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Wallpaper Switcher_Description' in table 'Demand_XML' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.Wallpaper_Switcher_DescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Wallpaper_Switcher_Latest() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.Wallpaper_Switcher_LatestColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Wallpaper Switcher_Latest' in table 'Demand_XML' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.Wallpaper_Switcher_LatestColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Wallpaper_Switcher_DownloadURL() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.Wallpaper_Switcher_DownloadURLColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Wallpaper Switcher_DownloadURL' in table 'Demand_XML' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.Wallpaper_Switcher_DownloadURLColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Wallpaper_Switcher_ProductURL() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.Wallpaper_Switcher_ProductURLColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Wallpaper Switcher_ProductURL' in table 'Demand_XML' is DBNul"& _ 
                            "l.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.Wallpaper_Switcher_ProductURLColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Pelronor_Homepage() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.Pelronor_HomepageColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Pelronor_Homepage' in table 'Demand_XML' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.Pelronor_HomepageColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Pelronor_HomepageURL() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.Pelronor_HomepageURLColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Pelronor_HomepageURL' in table 'Demand_XML' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.Pelronor_HomepageURLColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Brirelor_Updates() As String
            Get
                Try 
                    Return CType(Me(Me.tableDemand_XML.Brirelor_UpdatesColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Brirelor_Updates' in table 'Demand_XML' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDemand_XML.Brirelor_UpdatesColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsClockED_DescriptionNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.ClockED_DescriptionColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetClockED_DescriptionNull()
            Me(Me.tableDemand_XML.ClockED_DescriptionColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsClockED_LatestNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.ClockED_LatestColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetClockED_LatestNull()
            Me(Me.tableDemand_XML.ClockED_LatestColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsClockED_DownloadURLNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.ClockED_DownloadURLColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetClockED_DownloadURLNull()
            Me(Me.tableDemand_XML.ClockED_DownloadURLColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsClockED_ProductURLNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.ClockED_ProductURLColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetClockED_ProductURLNull()
            Me(Me.tableDemand_XML.ClockED_ProductURLColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsLauncher_DescriptionNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.Launcher_DescriptionColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetLauncher_DescriptionNull()
            Me(Me.tableDemand_XML.Launcher_DescriptionColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsLauncher_LatestNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.Launcher_LatestColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetLauncher_LatestNull()
            Me(Me.tableDemand_XML.Launcher_LatestColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsLauncher_DownloadURLNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.Launcher_DownloadURLColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetLauncher_DownloadURLNull()
            Me(Me.tableDemand_XML.Launcher_DownloadURLColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsLauncher_ProductURLNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.Launcher_ProductURLColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetLauncher_ProductURLNull()
            Me(Me.tableDemand_XML.Launcher_ProductURLColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsMilestone_Archiver_DescriptionNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.Milestone_Archiver_DescriptionColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetMilestone_Archiver_DescriptionNull()
            Me(Me.tableDemand_XML.Milestone_Archiver_DescriptionColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsMilestone_Archiver_LatestNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.Milestone_Archiver_LatestColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetMilestone_Archiver_LatestNull()
            Me(Me.tableDemand_XML.Milestone_Archiver_LatestColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsMilestone_Archiver_DownloadURLNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.Milestone_Archiver_DownloadURLColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetMilestone_Archiver_DownloadURLNull()
            Me(Me.tableDemand_XML.Milestone_Archiver_DownloadURLColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsMilestone_Archiver_ProductURLNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.Milestone_Archiver_ProductURLColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetMilestone_Archiver_ProductURLNull()
            Me(Me.tableDemand_XML.Milestone_Archiver_ProductURLColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsSight_DescriptionNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.Sight_DescriptionColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetSight_DescriptionNull()
            Me(Me.tableDemand_XML.Sight_DescriptionColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsSight_LatestNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.Sight_LatestColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetSight_LatestNull()
            Me(Me.tableDemand_XML.Sight_LatestColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsSight_DownloadURLNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.Sight_DownloadURLColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetSight_DownloadURLNull()
            Me(Me.tableDemand_XML.Sight_DownloadURLColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsSight_ProductURLNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.Sight_ProductURLColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetSight_ProductURLNull()
            Me(Me.tableDemand_XML.Sight_ProductURLColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsUnit_Converter_DescriptionNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.Unit_Converter_DescriptionColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetUnit_Converter_DescriptionNull()
            Me(Me.tableDemand_XML.Unit_Converter_DescriptionColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsUnit_Converter_LatestNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.Unit_Converter_LatestColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetUnit_Converter_LatestNull()
            Me(Me.tableDemand_XML.Unit_Converter_LatestColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsUnit_Converter_DownloadURLNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.Unit_Converter_DownloadURLColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetUnit_Converter_DownloadURLNull()
            Me(Me.tableDemand_XML.Unit_Converter_DownloadURLColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsUnit_Converter_ProductURLNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.Unit_Converter_ProductURLColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetUnit_Converter_ProductURLNull()
            Me(Me.tableDemand_XML.Unit_Converter_ProductURLColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsvFlash_Card_DescriptionNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.vFlash_Card_DescriptionColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetvFlash_Card_DescriptionNull()
            Me(Me.tableDemand_XML.vFlash_Card_DescriptionColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsvFlash_Card_LatestNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.vFlash_Card_LatestColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetvFlash_Card_LatestNull()
            Me(Me.tableDemand_XML.vFlash_Card_LatestColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsvFlash_Card_DownloadURLNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.vFlash_Card_DownloadURLColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetvFlash_Card_DownloadURLNull()
            Me(Me.tableDemand_XML.vFlash_Card_DownloadURLColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsvFlash_Card_ProductURLNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.vFlash_Card_ProductURLColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetvFlash_Card_ProductURLNull()
            Me(Me.tableDemand_XML.vFlash_Card_ProductURLColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsWallpaper_Switcher_DescriptionNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.Wallpaper_Switcher_DescriptionColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetWallpaper_Switcher_DescriptionNull()
            Me(Me.tableDemand_XML.Wallpaper_Switcher_DescriptionColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsWallpaper_Switcher_LatestNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.Wallpaper_Switcher_LatestColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetWallpaper_Switcher_LatestNull()
            Me(Me.tableDemand_XML.Wallpaper_Switcher_LatestColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsWallpaper_Switcher_DownloadURLNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.Wallpaper_Switcher_DownloadURLColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetWallpaper_Switcher_DownloadURLNull()
            Me(Me.tableDemand_XML.Wallpaper_Switcher_DownloadURLColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsWallpaper_Switcher_ProductURLNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.Wallpaper_Switcher_ProductURLColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetWallpaper_Switcher_ProductURLNull()
            Me(Me.tableDemand_XML.Wallpaper_Switcher_ProductURLColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsPelronor_HomepageNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.Pelronor_HomepageColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetPelronor_HomepageNull()
            Me(Me.tableDemand_XML.Pelronor_HomepageColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsPelronor_HomepageURLNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.Pelronor_HomepageURLColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetPelronor_HomepageURLNull()
            Me(Me.tableDemand_XML.Pelronor_HomepageURLColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsBrirelor_UpdatesNull() As Boolean
            Return Me.IsNull(Me.tableDemand_XML.Brirelor_UpdatesColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetBrirelor_UpdatesNull()
            Me(Me.tableDemand_XML.Brirelor_UpdatesColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Class Demand_XMLRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As Demand_XMLRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New(ByVal row As Demand_XMLRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Row() As Demand_XMLRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class
End Namespace
