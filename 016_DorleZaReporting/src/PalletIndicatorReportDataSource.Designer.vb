Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("PalletIndicatorReportDataSource"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Public Class PalletIndicatorReportDataSource
	Inherits Global.System.Data.DataSet
	
	Private tablevw_PalletIndicators As vw_PalletIndicatorsDataTable
	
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
			If (Not (ds.Tables("vw_PalletIndicators")) Is Nothing) Then
				MyBase.Tables.Add(New vw_PalletIndicatorsDataTable(ds.Tables("vw_PalletIndicators")))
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
	Public ReadOnly Property vw_PalletIndicators() As vw_PalletIndicatorsDataTable
		Get
			Return Me.tablevw_PalletIndicators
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
		Dim cln As PalletIndicatorReportDataSource = CType(MyBase.Clone,PalletIndicatorReportDataSource)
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
			If (Not (ds.Tables("vw_PalletIndicators")) Is Nothing) Then
				MyBase.Tables.Add(New vw_PalletIndicatorsDataTable(ds.Tables("vw_PalletIndicators")))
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
		Me.tablevw_PalletIndicators = CType(MyBase.Tables("vw_PalletIndicators"),vw_PalletIndicatorsDataTable)
		If (initTable = true) Then
			If (Not (Me.tablevw_PalletIndicators) Is Nothing) Then
				Me.tablevw_PalletIndicators.InitVars
			End If
		End If
	End Sub
	
	<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
	 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
	Private Sub InitClass()
		Me.DataSetName = "PalletIndicatorReportDataSource"
		Me.Prefix = ""
		Me.Namespace = "http://tempuri.org/PalletIndicatorReportDataSource.xsd"
		Me.EnforceConstraints = true
		Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
		Me.tablevw_PalletIndicators = New vw_PalletIndicatorsDataTable()
		MyBase.Tables.Add(Me.tablevw_PalletIndicators)
	End Sub
	
	<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
	 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
	Private Function ShouldSerializevw_PalletIndicators() As Boolean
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
		Dim ds As PalletIndicatorReportDataSource = New PalletIndicatorReportDataSource()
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
	Public Delegate Sub vw_PalletIndicatorsRowChangeEventHandler(ByVal sender As Object, ByVal e As vw_PalletIndicatorsRowChangeEvent)
	
	'''<summary>
	'''Represents the strongly named DataTable class.
	'''</summary>
	<Global.System.Serializable(),  _
	 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
	Public Class vw_PalletIndicatorsDataTable
		Inherits Global.System.Data.TypedTableBase(Of vw_PalletIndicatorsRow)
		
		Private columnPalletId As Global.System.Data.DataColumn
		
		Private columnPalletNumber As Global.System.Data.DataColumn
		
		Private columnPalletIndicatorId As Global.System.Data.DataColumn
		
		Private columnPalletIndicatorCode As Global.System.Data.DataColumn
		
		Private columnPalletIndicatorDescription As Global.System.Data.DataColumn
		
		Private columnPalletIndicatorTypeId As Global.System.Data.DataColumn
		
		Private columnPalletIndicatorTypeCode As Global.System.Data.DataColumn
		
		Private columnPalletIndicatorTypeDescription As Global.System.Data.DataColumn
		
		Private columnFacilityId As Global.System.Data.DataColumn
		
		Private columnFacilityCode As Global.System.Data.DataColumn
		
		Private columnFacilityDescription As Global.System.Data.DataColumn
		
		Private columnPalletStatusID As Global.System.Data.DataColumn
		
		Private columnPalletStatusDescription As Global.System.Data.DataColumn
		
		Private columnPalletTypeID As Global.System.Data.DataColumn
		
		Private columnPalletTypeCode As Global.System.Data.DataColumn
		
		Private columnPalletTypeDescription As Global.System.Data.DataColumn
		
		Private columnProductId As Global.System.Data.DataColumn
		
		Private columnProductCode As Global.System.Data.DataColumn
		
		Private columnProductDescription As Global.System.Data.DataColumn
		
		Private columnVarietyId As Global.System.Data.DataColumn
		
		Private columnVarietyCode As Global.System.Data.DataColumn
		
		Private columnVarietyDescription As Global.System.Data.DataColumn
		
		Private columnProduceId As Global.System.Data.DataColumn
		
		Private columnProduceCode As Global.System.Data.DataColumn
		
		Private columnProduceDescription As Global.System.Data.DataColumn
		
		Private columnLocationRoomId As Global.System.Data.DataColumn
		
		Private columnLocationRoomCode As Global.System.Data.DataColumn
		
		Private columnLocationRoomDescription As Global.System.Data.DataColumn
		
		Private columnLocationRowId As Global.System.Data.DataColumn
		
		Private columnLocationRowCode As Global.System.Data.DataColumn
		
		Private columnLocationColumn As Global.System.Data.DataColumn
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Sub New()
			MyBase.New
			Me.TableName = "vw_PalletIndicators"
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
		Public ReadOnly Property PalletIdColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnPalletId
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property PalletNumberColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnPalletNumber
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property PalletIndicatorIdColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnPalletIndicatorId
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property PalletIndicatorCodeColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnPalletIndicatorCode
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property PalletIndicatorDescriptionColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnPalletIndicatorDescription
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property PalletIndicatorTypeIdColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnPalletIndicatorTypeId
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property PalletIndicatorTypeCodeColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnPalletIndicatorTypeCode
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property PalletIndicatorTypeDescriptionColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnPalletIndicatorTypeDescription
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property FacilityIdColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnFacilityId
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property FacilityCodeColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnFacilityCode
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property FacilityDescriptionColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnFacilityDescription
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property PalletStatusIDColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnPalletStatusID
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property PalletStatusDescriptionColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnPalletStatusDescription
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property PalletTypeIDColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnPalletTypeID
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property PalletTypeCodeColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnPalletTypeCode
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property PalletTypeDescriptionColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnPalletTypeDescription
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property ProductIdColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnProductId
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property ProductCodeColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnProductCode
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property ProductDescriptionColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnProductDescription
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property VarietyIdColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnVarietyId
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property VarietyCodeColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnVarietyCode
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property VarietyDescriptionColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnVarietyDescription
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property ProduceIdColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnProduceId
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property ProduceCodeColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnProduceCode
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property ProduceDescriptionColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnProduceDescription
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property LocationRoomIdColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnLocationRoomId
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property LocationRoomCodeColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnLocationRoomCode
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property LocationRoomDescriptionColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnLocationRoomDescription
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property LocationRowIdColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnLocationRowId
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property LocationRowCodeColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnLocationRowCode
			End Get
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property LocationColumnColumn() As Global.System.Data.DataColumn
			Get
				Return Me.columnLocationColumn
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
		Public Default ReadOnly Property Item(ByVal index As Integer) As vw_PalletIndicatorsRow
			Get
				Return CType(Me.Rows(index),vw_PalletIndicatorsRow)
			End Get
		End Property
		
		<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Event vw_PalletIndicatorsRowChanging As vw_PalletIndicatorsRowChangeEventHandler
		
		<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Event vw_PalletIndicatorsRowChanged As vw_PalletIndicatorsRowChangeEventHandler
		
		<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Event vw_PalletIndicatorsRowDeleting As vw_PalletIndicatorsRowChangeEventHandler
		
		<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Event vw_PalletIndicatorsRowDeleted As vw_PalletIndicatorsRowChangeEventHandler
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Overloads Sub Addvw_PalletIndicatorsRow(ByVal row As vw_PalletIndicatorsRow)
			Me.Rows.Add(row)
		End Sub
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Overloads Function Addvw_PalletIndicatorsRow( _
					ByVal PalletId As Integer,  _
					ByVal PalletNumber As String,  _
					ByVal PalletIndicatorId As Integer,  _
					ByVal PalletIndicatorCode As String,  _
					ByVal PalletIndicatorDescription As String,  _
					ByVal PalletIndicatorTypeId As Integer,  _
					ByVal PalletIndicatorTypeCode As String,  _
					ByVal PalletIndicatorTypeDescription As String,  _
					ByVal FacilityId As Integer,  _
					ByVal FacilityCode As String,  _
					ByVal FacilityDescription As String,  _
					ByVal PalletStatusID As Integer,  _
					ByVal PalletStatusDescription As String,  _
					ByVal PalletTypeID As Integer,  _
					ByVal PalletTypeCode As String,  _
					ByVal PalletTypeDescription As String,  _
					ByVal ProductId As Integer,  _
					ByVal ProductCode As String,  _
					ByVal ProductDescription As String,  _
					ByVal VarietyId As Integer,  _
					ByVal VarietyCode As String,  _
					ByVal VarietyDescription As String,  _
					ByVal ProduceId As Integer,  _
					ByVal ProduceCode As String,  _
					ByVal ProduceDescription As String,  _
					ByVal LocationRoomId As Integer,  _
					ByVal LocationRoomCode As String,  _
					ByVal LocationRoomDescription As String,  _
					ByVal LocationRowId As Integer,  _
					ByVal LocationRowCode As String,  _
					ByVal LocationColumn As Integer) As vw_PalletIndicatorsRow
			Dim rowvw_PalletIndicatorsRow As vw_PalletIndicatorsRow = CType(Me.NewRow,vw_PalletIndicatorsRow)
			Dim columnValuesArray() As Object = New Object() {PalletId, PalletNumber, PalletIndicatorId, PalletIndicatorCode, PalletIndicatorDescription, PalletIndicatorTypeId, PalletIndicatorTypeCode, PalletIndicatorTypeDescription, FacilityId, FacilityCode, FacilityDescription, PalletStatusID, PalletStatusDescription, PalletTypeID, PalletTypeCode, PalletTypeDescription, ProductId, ProductCode, ProductDescription, VarietyId, VarietyCode, VarietyDescription, ProduceId, ProduceCode, ProduceDescription, LocationRoomId, LocationRoomCode, LocationRoomDescription, LocationRowId, LocationRowCode, LocationColumn}
			rowvw_PalletIndicatorsRow.ItemArray = columnValuesArray
			Me.Rows.Add(rowvw_PalletIndicatorsRow)
			Return rowvw_PalletIndicatorsRow
		End Function
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Overrides Function Clone() As Global.System.Data.DataTable
			Dim cln As vw_PalletIndicatorsDataTable = CType(MyBase.Clone,vw_PalletIndicatorsDataTable)
			cln.InitVars
			Return cln
		End Function
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
			Return New vw_PalletIndicatorsDataTable()
		End Function
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Friend Sub InitVars()
			Me.columnPalletId = MyBase.Columns("PalletId")
			Me.columnPalletNumber = MyBase.Columns("PalletNumber")
			Me.columnPalletIndicatorId = MyBase.Columns("PalletIndicatorId")
			Me.columnPalletIndicatorCode = MyBase.Columns("PalletIndicatorCode")
			Me.columnPalletIndicatorDescription = MyBase.Columns("PalletIndicatorDescription")
			Me.columnPalletIndicatorTypeId = MyBase.Columns("PalletIndicatorTypeId")
			Me.columnPalletIndicatorTypeCode = MyBase.Columns("PalletIndicatorTypeCode")
			Me.columnPalletIndicatorTypeDescription = MyBase.Columns("PalletIndicatorTypeDescription")
			Me.columnFacilityId = MyBase.Columns("FacilityId")
			Me.columnFacilityCode = MyBase.Columns("FacilityCode")
			Me.columnFacilityDescription = MyBase.Columns("FacilityDescription")
			Me.columnPalletStatusID = MyBase.Columns("PalletStatusID")
			Me.columnPalletStatusDescription = MyBase.Columns("PalletStatusDescription")
			Me.columnPalletTypeID = MyBase.Columns("PalletTypeID")
			Me.columnPalletTypeCode = MyBase.Columns("PalletTypeCode")
			Me.columnPalletTypeDescription = MyBase.Columns("PalletTypeDescription")
			Me.columnProductId = MyBase.Columns("ProductId")
			Me.columnProductCode = MyBase.Columns("ProductCode")
			Me.columnProductDescription = MyBase.Columns("ProductDescription")
			Me.columnVarietyId = MyBase.Columns("VarietyId")
			Me.columnVarietyCode = MyBase.Columns("VarietyCode")
			Me.columnVarietyDescription = MyBase.Columns("VarietyDescription")
			Me.columnProduceId = MyBase.Columns("ProduceId")
			Me.columnProduceCode = MyBase.Columns("ProduceCode")
			Me.columnProduceDescription = MyBase.Columns("ProduceDescription")
			Me.columnLocationRoomId = MyBase.Columns("LocationRoomId")
			Me.columnLocationRoomCode = MyBase.Columns("LocationRoomCode")
			Me.columnLocationRoomDescription = MyBase.Columns("LocationRoomDescription")
			Me.columnLocationRowId = MyBase.Columns("LocationRowId")
			Me.columnLocationRowCode = MyBase.Columns("LocationRowCode")
			Me.columnLocationColumn = MyBase.Columns("LocationColumn")
		End Sub
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Private Sub InitClass()
			Me.columnPalletId = New Global.System.Data.DataColumn("PalletId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnPalletId)
			Me.columnPalletNumber = New Global.System.Data.DataColumn("PalletNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnPalletNumber)
			Me.columnPalletIndicatorId = New Global.System.Data.DataColumn("PalletIndicatorId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnPalletIndicatorId)
			Me.columnPalletIndicatorCode = New Global.System.Data.DataColumn("PalletIndicatorCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnPalletIndicatorCode)
			Me.columnPalletIndicatorDescription = New Global.System.Data.DataColumn("PalletIndicatorDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnPalletIndicatorDescription)
			Me.columnPalletIndicatorTypeId = New Global.System.Data.DataColumn("PalletIndicatorTypeId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnPalletIndicatorTypeId)
			Me.columnPalletIndicatorTypeCode = New Global.System.Data.DataColumn("PalletIndicatorTypeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnPalletIndicatorTypeCode)
			Me.columnPalletIndicatorTypeDescription = New Global.System.Data.DataColumn("PalletIndicatorTypeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnPalletIndicatorTypeDescription)
			Me.columnFacilityId = New Global.System.Data.DataColumn("FacilityId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnFacilityId)
			Me.columnFacilityCode = New Global.System.Data.DataColumn("FacilityCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnFacilityCode)
			Me.columnFacilityDescription = New Global.System.Data.DataColumn("FacilityDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnFacilityDescription)
			Me.columnPalletStatusID = New Global.System.Data.DataColumn("PalletStatusID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnPalletStatusID)
			Me.columnPalletStatusDescription = New Global.System.Data.DataColumn("PalletStatusDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnPalletStatusDescription)
			Me.columnPalletTypeID = New Global.System.Data.DataColumn("PalletTypeID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnPalletTypeID)
			Me.columnPalletTypeCode = New Global.System.Data.DataColumn("PalletTypeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnPalletTypeCode)
			Me.columnPalletTypeDescription = New Global.System.Data.DataColumn("PalletTypeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnPalletTypeDescription)
			Me.columnProductId = New Global.System.Data.DataColumn("ProductId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnProductId)
			Me.columnProductCode = New Global.System.Data.DataColumn("ProductCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnProductCode)
			Me.columnProductDescription = New Global.System.Data.DataColumn("ProductDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnProductDescription)
			Me.columnVarietyId = New Global.System.Data.DataColumn("VarietyId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnVarietyId)
			Me.columnVarietyCode = New Global.System.Data.DataColumn("VarietyCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnVarietyCode)
			Me.columnVarietyDescription = New Global.System.Data.DataColumn("VarietyDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnVarietyDescription)
			Me.columnProduceId = New Global.System.Data.DataColumn("ProduceId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnProduceId)
			Me.columnProduceCode = New Global.System.Data.DataColumn("ProduceCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnProduceCode)
			Me.columnProduceDescription = New Global.System.Data.DataColumn("ProduceDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnProduceDescription)
			Me.columnLocationRoomId = New Global.System.Data.DataColumn("LocationRoomId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnLocationRoomId)
			Me.columnLocationRoomCode = New Global.System.Data.DataColumn("LocationRoomCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnLocationRoomCode)
			Me.columnLocationRoomDescription = New Global.System.Data.DataColumn("LocationRoomDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnLocationRoomDescription)
			Me.columnLocationRowId = New Global.System.Data.DataColumn("LocationRowId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnLocationRowId)
			Me.columnLocationRowCode = New Global.System.Data.DataColumn("LocationRowCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnLocationRowCode)
			Me.columnLocationColumn = New Global.System.Data.DataColumn("LocationColumn", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
			MyBase.Columns.Add(Me.columnLocationColumn)
			Me.columnPalletId.AllowDBNull = false
			Me.columnPalletNumber.AllowDBNull = false
			Me.columnPalletNumber.MaxLength = 9
			Me.columnPalletIndicatorId.AllowDBNull = false
			Me.columnPalletIndicatorCode.AllowDBNull = false
			Me.columnPalletIndicatorCode.MaxLength = 20
			Me.columnPalletIndicatorDescription.AllowDBNull = false
			Me.columnPalletIndicatorDescription.MaxLength = 50
			Me.columnPalletIndicatorTypeId.AllowDBNull = false
			Me.columnPalletIndicatorTypeCode.AllowDBNull = false
			Me.columnPalletIndicatorTypeCode.MaxLength = 20
			Me.columnPalletIndicatorTypeDescription.AllowDBNull = false
			Me.columnPalletIndicatorTypeDescription.MaxLength = 50
			Me.columnFacilityId.AllowDBNull = false
			Me.columnFacilityCode.AllowDBNull = false
			Me.columnFacilityCode.MaxLength = 10
			Me.columnFacilityDescription.AllowDBNull = false
			Me.columnFacilityDescription.MaxLength = 50
			Me.columnPalletStatusID.AllowDBNull = false
			Me.columnPalletStatusDescription.AllowDBNull = false
			Me.columnPalletStatusDescription.MaxLength = 50
			Me.columnPalletTypeID.AllowDBNull = false
			Me.columnPalletTypeCode.AllowDBNull = false
			Me.columnPalletTypeCode.MaxLength = 10
			Me.columnPalletTypeDescription.AllowDBNull = false
			Me.columnPalletTypeDescription.MaxLength = 50
			Me.columnProductId.AllowDBNull = false
			Me.columnProductCode.AllowDBNull = false
			Me.columnProductCode.MaxLength = 50
			Me.columnProductDescription.AllowDBNull = false
			Me.columnProductDescription.MaxLength = 50
			Me.columnVarietyId.AllowDBNull = false
			Me.columnVarietyCode.AllowDBNull = false
			Me.columnVarietyCode.MaxLength = 10
			Me.columnVarietyDescription.AllowDBNull = false
			Me.columnVarietyDescription.MaxLength = 50
			Me.columnProduceId.AllowDBNull = false
			Me.columnProduceCode.AllowDBNull = false
			Me.columnProduceCode.MaxLength = 10
			Me.columnProduceDescription.AllowDBNull = false
			Me.columnProduceDescription.MaxLength = 50
			Me.columnLocationRoomId.AllowDBNull = false
			Me.columnLocationRoomCode.AllowDBNull = false
			Me.columnLocationRoomCode.MaxLength = 10
			Me.columnLocationRoomDescription.AllowDBNull = false
			Me.columnLocationRoomDescription.MaxLength = 50
			Me.columnLocationRowId.AllowDBNull = false
			Me.columnLocationRowCode.AllowDBNull = false
			Me.columnLocationRowCode.MaxLength = 10
			Me.columnLocationColumn.AllowDBNull = false
		End Sub
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Function Newvw_PalletIndicatorsRow() As vw_PalletIndicatorsRow
			Return CType(Me.NewRow,vw_PalletIndicatorsRow)
		End Function
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
			Return New vw_PalletIndicatorsRow(builder)
		End Function
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Protected Overrides Function GetRowType() As Global.System.Type
			Return GetType(vw_PalletIndicatorsRow)
		End Function
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
			MyBase.OnRowChanged(e)
			If (Not (Me.vw_PalletIndicatorsRowChangedEvent) Is Nothing) Then
				RaiseEvent vw_PalletIndicatorsRowChanged(Me, New vw_PalletIndicatorsRowChangeEvent(CType(e.Row,vw_PalletIndicatorsRow), e.Action))
			End If
		End Sub
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
			MyBase.OnRowChanging(e)
			If (Not (Me.vw_PalletIndicatorsRowChangingEvent) Is Nothing) Then
				RaiseEvent vw_PalletIndicatorsRowChanging(Me, New vw_PalletIndicatorsRowChangeEvent(CType(e.Row,vw_PalletIndicatorsRow), e.Action))
			End If
		End Sub
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
			MyBase.OnRowDeleted(e)
			If (Not (Me.vw_PalletIndicatorsRowDeletedEvent) Is Nothing) Then
				RaiseEvent vw_PalletIndicatorsRowDeleted(Me, New vw_PalletIndicatorsRowChangeEvent(CType(e.Row,vw_PalletIndicatorsRow), e.Action))
			End If
		End Sub
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
			MyBase.OnRowDeleting(e)
			If (Not (Me.vw_PalletIndicatorsRowDeletingEvent) Is Nothing) Then
				RaiseEvent vw_PalletIndicatorsRowDeleting(Me, New vw_PalletIndicatorsRowChangeEvent(CType(e.Row,vw_PalletIndicatorsRow), e.Action))
			End If
		End Sub
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Sub Removevw_PalletIndicatorsRow(ByVal row As vw_PalletIndicatorsRow)
			Me.Rows.Remove(row)
		End Sub
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
			Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
			Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
			Dim ds As PalletIndicatorReportDataSource = New PalletIndicatorReportDataSource()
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
			attribute2.FixedValue = "vw_PalletIndicatorsDataTable"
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
	Public Class vw_PalletIndicatorsRow
		Inherits Global.System.Data.DataRow
		
		Private tablevw_PalletIndicators As vw_PalletIndicatorsDataTable
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
			MyBase.New(rb)
			Me.tablevw_PalletIndicators = CType(Me.Table,vw_PalletIndicatorsDataTable)
		End Sub
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property PalletId() As Integer
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.PalletIdColumn),Integer)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.PalletIdColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property PalletNumber() As String
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.PalletNumberColumn),String)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.PalletNumberColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property PalletIndicatorId() As Integer
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.PalletIndicatorIdColumn),Integer)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.PalletIndicatorIdColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property PalletIndicatorCode() As String
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.PalletIndicatorCodeColumn),String)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.PalletIndicatorCodeColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property PalletIndicatorDescription() As String
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.PalletIndicatorDescriptionColumn),String)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.PalletIndicatorDescriptionColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property PalletIndicatorTypeId() As Integer
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.PalletIndicatorTypeIdColumn),Integer)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.PalletIndicatorTypeIdColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property PalletIndicatorTypeCode() As String
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.PalletIndicatorTypeCodeColumn),String)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.PalletIndicatorTypeCodeColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property PalletIndicatorTypeDescription() As String
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.PalletIndicatorTypeDescriptionColumn),String)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.PalletIndicatorTypeDescriptionColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property FacilityId() As Integer
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.FacilityIdColumn),Integer)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.FacilityIdColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property FacilityCode() As String
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.FacilityCodeColumn),String)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.FacilityCodeColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property FacilityDescription() As String
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.FacilityDescriptionColumn),String)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.FacilityDescriptionColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property PalletStatusID() As Integer
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.PalletStatusIDColumn),Integer)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.PalletStatusIDColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property PalletStatusDescription() As String
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.PalletStatusDescriptionColumn),String)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.PalletStatusDescriptionColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property PalletTypeID() As Integer
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.PalletTypeIDColumn),Integer)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.PalletTypeIDColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property PalletTypeCode() As String
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.PalletTypeCodeColumn),String)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.PalletTypeCodeColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property PalletTypeDescription() As String
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.PalletTypeDescriptionColumn),String)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.PalletTypeDescriptionColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property ProductId() As Integer
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.ProductIdColumn),Integer)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.ProductIdColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property ProductCode() As String
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.ProductCodeColumn),String)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.ProductCodeColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property ProductDescription() As String
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.ProductDescriptionColumn),String)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.ProductDescriptionColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property VarietyId() As Integer
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.VarietyIdColumn),Integer)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.VarietyIdColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property VarietyCode() As String
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.VarietyCodeColumn),String)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.VarietyCodeColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property VarietyDescription() As String
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.VarietyDescriptionColumn),String)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.VarietyDescriptionColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property ProduceId() As Integer
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.ProduceIdColumn),Integer)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.ProduceIdColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property ProduceCode() As String
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.ProduceCodeColumn),String)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.ProduceCodeColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property ProduceDescription() As String
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.ProduceDescriptionColumn),String)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.ProduceDescriptionColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property LocationRoomId() As Integer
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.LocationRoomIdColumn),Integer)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.LocationRoomIdColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property LocationRoomCode() As String
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.LocationRoomCodeColumn),String)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.LocationRoomCodeColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property LocationRoomDescription() As String
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.LocationRoomDescriptionColumn),String)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.LocationRoomDescriptionColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property LocationRowId() As Integer
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.LocationRowIdColumn),Integer)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.LocationRowIdColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property LocationRowCode() As String
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.LocationRowCodeColumn),String)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.LocationRowCodeColumn) = value
			End Set
		End Property
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Property LocationColumn() As Integer
			Get
				Return CType(Me(Me.tablevw_PalletIndicators.LocationColumnColumn),Integer)
			End Get
			Set
				Me(Me.tablevw_PalletIndicators.LocationColumnColumn) = value
			End Set
		End Property
	End Class
	
	'''<summary>
	'''Row event argument class
	'''</summary>
	<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
	Public Class vw_PalletIndicatorsRowChangeEvent
		Inherits Global.System.EventArgs
		
		Private eventRow As vw_PalletIndicatorsRow
		
		Private eventAction As Global.System.Data.DataRowAction
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public Sub New(ByVal row As vw_PalletIndicatorsRow, ByVal action As Global.System.Data.DataRowAction)
			MyBase.New
			Me.eventRow = row
			Me.eventAction = action
		End Sub
		
		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
		 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
		Public ReadOnly Property Row() As vw_PalletIndicatorsRow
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
