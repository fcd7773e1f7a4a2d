' Holds rows of the vw_DeliveryDocketStockReturn view in memory as a typed ADO.NET DataSet. It is
' made of the outer set, one typed table of 30 columns keyed by CreditNoteID, a typed row class
' and an event-args class for row events. A new set runs InitClass, which creates the table; the
' table's own InitClass builds the columns and constraints. Paths that rebuild the schema from
' serialized or XML data call InitVars instead, which looks the table and its columns up by name
' and refreshes the cached fields that the row properties index through. A handler on Tables and
' Relations re-runs InitVars on removal, and two shared schema-provider functions publish the
' set's XML schema into an XmlSchemaSet without adding a byte-identical copy twice.
Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("DeliveryDocketStockReturnDataSource"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Public Class DeliveryDocketStockReturnDataSource
    Inherits Global.System.Data.DataSet
    
    ''' <summary>
    ''' Cached reference to the set's single typed table, returned by the
    ''' vw_DeliveryDocketStockReturn property. InitClass fills it on construction and InitVars
    ''' refreshes it by name, leaving Nothing when no table of that name exists.
    ''' </summary>
    Private tablevw_DeliveryDocketStockReturn As vw_DeliveryDocketStockReturnDataTable
    
    ''' <summary>
    ''' Backing field for the overridden SchemaSerializationMode. It starts at IncludeSchema, and
    ''' the XML and deserialization paths test the mode to decide whether the schema travels
    ''' embedded with the data.
    ''' </summary>
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    ''' <summary>
    ''' Builds an empty set with the fixed schema. InitClass runs inside BeginInit/EndInit, and the
    ''' SchemaChanged handler is attached afterwards, so the table addition made by InitClass is not
    ''' observed by it; the handler ignores additions anyway.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        ' One delegate instance serves both collections, so a removal from either Tables or
        ' Relations lands in SchemaChanged.
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    ''' <summary>
    ''' Deserialization constructor. Passing False as the third base argument keeps the base DataSet
    ''' from building the schema itself, because this body chooses between a binary path and an
    ''' XML-schema path.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        ' Binary payload: the base has already restored tables and rows, so InitVars(False)
        ' refreshes only the cached table field without re-running the table-level InitVars, then
        ' the handlers are attached before the early return.
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            ' The early Return skips the XML schema and GetSerializationData steps below, which
            ' serve the XML form.
            Return
        End If
        ' For the XML form the schema arrives as a string under the "XmlSchema" key and is read
        ' before any row data.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        ' With IncludeSchema the schema goes into a scratch plain DataSet first, so the typed
        ' table class can be put in place of the plain table of the same name before the data is
        ' merged in.
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("vw_DeliveryDocketStockReturn")) Is Nothing) Then
                ' The Friend table constructor copies name, locale, namespace, prefix and capacity
                ' but creates no columns; the columns arrive during the Merge below, whose
                ' MissingSchemaAction.Add adds them to this typed table.
                MyBase.Tables.Add(New vw_DeliveryDocketStockReturnDataTable(ds.Tables("vw_DeliveryDocketStockReturn")))
            End If
            ' Set-level settings are copied from the scratch set before Merge, so the serialized
            ' EnforceConstraints and CaseSensitive values are already in force while rows are
            ' merged.
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' False for preserveChanges lets incoming values replace current ones, and
            ' MissingSchemaAction.Add brings across columns, constraints or tables this instance
            ' lacks.
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            ' Runs after Merge because the column fields can only be bound once the merged columns
            ' exist; before the merge the name lookups would find nothing.
            Me.InitVars
        Else
            ' Without embedded-schema mode the schema string is read directly into this instance
            ' rather than through a scratch set.
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        ' Row data is loaded from the serialization info only after the schema steps, since rows
        ' need their columns in place.
        Me.GetSerializationData(info, context)
        ' Handlers go on last, so the table additions made while restoring the schema are not
        ' routed to SchemaChanged.
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    ''' <summary>
    ''' Typed entry point to the table. It returns the cached field rather than doing a name lookup,
    ''' so it reflects whatever InitClass or the latest InitVars bound, including Nothing if the
    ''' table is missing.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property vw_DeliveryDocketStockReturn() As vw_DeliveryDocketStockReturnDataTable
        Get
            Return Me.tablevw_DeliveryDocketStockReturn
        End Get
    End Property
    
    ''' <summary>
    ''' Stored in a private field rather than in the base, which is why Clone copies it across by
    ''' hand.
    ''' </summary>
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
    
    ''' <summary>
    ''' Shadows the base Tables to hide it from designer serialization. It returns the same
    ''' collection, so removals made through it still raise the collection events SchemaChanged
    ''' listens for.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    ''' <summary>
    ''' Same shadowing for Relations; InitClass defines no relations, so this collection starts
    ''' empty.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    ''' <summary>
    ''' Base DataSet hook for a fresh derived instance. It rebuilds the fixed schema through
    ''' InitClass inside an init bracket, as the public constructor does, but attaches no
    ''' SchemaChanged handler.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    ''' <summary>
    ''' DataSet.Clone copies structure but not rows. InitVars then binds the clone's cached table
    ''' and column fields to the clone's own table by name. The serialization mode is copied because
    ''' it sits in a private field the base does not know about.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As DeliveryDocketStockReturnDataSource = CType(MyBase.Clone,DeliveryDocketStockReturnDataSource)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    ''' <summary>
    ''' Returning False keeps Tables and Relations out of designer code, since InitClass rebuilds
    ''' the schema at run time rather than restoring it from property settings.
    ''' </summary>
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
    
    ''' <summary>
    ''' XML read path used through IXmlSerializable. With an embedded schema it clears the set with
    ''' Reset and then repeats the scratch-set, typed-table and Merge sequence of the
    ''' deserialization constructor.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Reset drops the table built by the constructor, so the typed table added below is
            ' the only one with that name and the Add does not collide with an existing table.
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ' ReadXml on the scratch set reads the inline schema and the rows together, so here
            ' the data comes with the schema rather than through a separate step.
            ds.ReadXml(reader)
            If (Not (ds.Tables("vw_DeliveryDocketStockReturn")) Is Nothing) Then
                MyBase.Tables.Add(New vw_DeliveryDocketStockReturnDataTable(ds.Tables("vw_DeliveryDocketStockReturn")))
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
            ' Without an embedded schema the XML is read straight into the existing typed table,
            ' and InitVars then rebinds the cached fields by name after the read.
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    ''' <summary>
    ''' Renders the set's current schema into an in-memory stream and parses it back as an XmlSchema
    ''' object. The rewind to position 0 is required because the writer leaves the stream at its
    ''' end, where the reader would find no content.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    ''' <summary>
    ''' Shorthand for a full rebind of both the table field and the table's own column fields.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' CType requires the table under this name to be the typed class, so a plain DataTable
        ' with the same name makes the cast throw. When no table has the name, the field becomes
        ' Nothing.
        Me.tablevw_DeliveryDocketStockReturn = CType(MyBase.Tables("vw_DeliveryDocketStockReturn"),vw_DeliveryDocketStockReturnDataTable)
        ' With initTable False the table's column fields are left untouched, as the binary
        ' deserialization path requests.
        If (initTable = true) Then
            If (Not (Me.tablevw_DeliveryDocketStockReturn) Is Nothing) Then
                ' The Nothing check skips the column rebind when the set holds no table of that
                ' name.
                Me.tablevw_DeliveryDocketStockReturn.InitVars
            End If
        End If
    End Sub
    
    ''' <summary>
    ''' Fixed identity: name, empty prefix, namespace and EnforceConstraints True. The XML paths
    ''' replace these with serialized values when the schema is embedded.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Sub InitClass()
        Me.DataSetName = "DeliveryDocketStockReturnDataSource"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/DeliveryDocketStockReturnDataSource.xsd"
        Me.EnforceConstraints = true
        ' Written through the overridden property, so the value lands in the private field.
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        ' The new table builds its own columns in its constructor, so the set only has to cache it
        ' and add it.
        Me.tablevw_DeliveryDocketStockReturn = New vw_DeliveryDocketStockReturnDataTable()
        MyBase.Tables.Add(Me.tablevw_DeliveryDocketStockReturn)
    End Sub
    
    ''' <summary>
    ''' Designer hook paired with the vw_DeliveryDocketStockReturn property; False keeps that
    ''' property out of designer code.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializevw_DeliveryDocketStockReturn() As Boolean
        Return false
    End Function
    
    ''' <summary>
    ''' Only removals trigger a rebind, so the cached table field does not keep pointing at a table
    ''' that has left the set. Additions are bound by the paths that make them, through InitVars or
    ''' the direct assignment in InitClass.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    ''' <summary>
    ''' Schema-provider function named in the class's XmlSchemaProvider attribute. It returns a
    ''' complex type whose sequence holds one wildcard for the set's namespace. It registers the
    ''' full set schema in xs unless a schema that serializes to identical bytes is already present
    ''' under the same target namespace.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        ' A throwaway instance supplies the namespace fixed by InitClass and its schema; nothing
        ' else of it is kept.
        Dim ds As DeliveryDocketStockReturnDataSource = New DeliveryDocketStockReturnDataSource()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        ' The byte comparison is skipped when the target namespace is new to xs, and the schema is
        ' then added at the end.
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Try 
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                ' Candidates are the schemas xs holds for the same target namespace. Each
                ' candidate is written to s2 and compared with the bytes of dsSchema in s1.
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                    ' SetLength(0) empties s2 so a shorter candidate does not keep trailing bytes
                    ' from the previous one.
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' Differing lengths rule a candidate out without a byte scan. Equal lengths
                    ' rewind both streams and compare the bytes in step.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        
                        ' Worked case: s1 and s2 are both 1200 bytes and identical, so the loop
                        ' reads until s1.Position is 1200, and the test below returns type without
                        ' adding to xs. A mismatch found early stops the loop with Position short
                        ' of Length, and the scan moves on to the next candidate.
                        Do While ((s1.Position <> s1.Length)  _
                                    AndAlso (s1.ReadByte = s2.ReadByte))
                            
                            
                        Loop
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If
                    
                Loop
            Finally
                ' The Finally closes both streams on the early Return as well as on normal exit.
                If (Not (s1) Is Nothing) Then
                    s1.Close
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close
                End If
            End Try
        End If
        ' Reached when no identical schema was found, so xs gains this set's schema.
        xs.Add(dsSchema)
        Return type
    End Function
    
    ''' <summary>
    ''' Signature shared by the table's four row events. The argument carries the typed row and the
    ''' DataRowAction from the underlying base event.
    ''' </summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Delegate Sub vw_DeliveryDocketStockReturnRowChangeEventHandler(ByVal sender As Object, ByVal e As vw_DeliveryDocketStockReturnRowChangeEvent)
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Public Class vw_DeliveryDocketStockReturnDataTable
        Inherits Global.System.Data.TypedTableBase(Of vw_DeliveryDocketStockReturnRow)
        
        ''' <summary>
        ''' Fields caching the table's 30 DataColumn objects, in a table class built on
        ''' TypedTableBase of the typed row. InitClass creates the columns and InitVars re-fetches
        ''' them by name, and the typed row reads and writes values through these fields.
        ''' </summary>
        Private columnCreditNoteID As Global.System.Data.DataColumn
        
        Private columnCreditRef As Global.System.Data.DataColumn
        
        Private columnCreditDate As Global.System.Data.DataColumn
        
        Private columnPalletSpaces As Global.System.Data.DataColumn
        
        Private columnOrderId As Global.System.Data.DataColumn
        
        Private columnDestinationFacilityCode As Global.System.Data.DataColumn
        
        Private columnDestinationFacilityDescription As Global.System.Data.DataColumn
        
        Private columnDestinationStreetNo As Global.System.Data.DataColumn
        
        Private columnDestinationRoad As Global.System.Data.DataColumn
        
        Private columnDestinationSuburb As Global.System.Data.DataColumn
        
        Private columnDestinationTown As Global.System.Data.DataColumn
        
        Private columnDestinationCountry As Global.System.Data.DataColumn
        
        Private columnDestinationPostCode As Global.System.Data.DataColumn
        
        Private columnSourceCode As Global.System.Data.DataColumn
        
        Private columnSourceDescription As Global.System.Data.DataColumn
        
        Private columnSourceStreetNo As Global.System.Data.DataColumn
        
        Private columnSourceRoad As Global.System.Data.DataColumn
        
        Private columnSourceSuburb As Global.System.Data.DataColumn
        
        Private columnSourceTown As Global.System.Data.DataColumn
        
        Private columnSourceCountry As Global.System.Data.DataColumn
        
        Private columnSourcePostCode As Global.System.Data.DataColumn
        
        Private columnProductCode As Global.System.Data.DataColumn
        
        Private columnProductDescription As Global.System.Data.DataColumn
        
        Private columnQuantity As Global.System.Data.DataColumn
        
        Private columnPalletCount As Global.System.Data.DataColumn
        
        Private columnTransportCompanyCode As Global.System.Data.DataColumn
        
        Private columnTransportCompanyDescription As Global.System.Data.DataColumn
        
        Private columnVendorNumber As Global.System.Data.DataColumn
        
        Private columnTruck As Global.System.Data.DataColumn
        
        Private columnDriver As Global.System.Data.DataColumn
        
        ''' <summary>
        ''' Creates the table with its fixed name and full column set, running InitClass inside
        ''' BeginInit/EndInit.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "vw_DeliveryDocketStockReturn"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        ''' <summary>
        ''' Wraps a table read from a scratch set. It copies name, prefix and capacity, and copies
        ''' case sensitivity, locale and namespace only where the source table differs from its set,
        ''' so values inherited from the set stay inherited. The source table must belong to a
        ''' DataSet, because table.DataSet is dereferenced without a check.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by their string names rather than by object reference, so two
            ' distinct culture objects with the same name count as equal.
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        ''' <summary>
        ''' Deserialization constructor: the base restores columns and rows, and InitVars then binds
        ''' the cached column fields the typed row properties rely on.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        ''' <summary>
        ''' Column accessors like this one return the cached field, so they hold Nothing until
        ''' InitClass or InitVars has run. The row properties use them as indexers.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property CreditNoteIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCreditNoteID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property CreditRefColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCreditRef
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property CreditDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCreditDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PalletSpacesColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPalletSpaces
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property OrderIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOrderId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DestinationFacilityCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDestinationFacilityCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DestinationFacilityDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDestinationFacilityDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DestinationStreetNoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDestinationStreetNo
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DestinationRoadColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDestinationRoad
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DestinationSuburbColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDestinationSuburb
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DestinationTownColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDestinationTown
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DestinationCountryColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDestinationCountry
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DestinationPostCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDestinationPostCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property SourceCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSourceCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property SourceDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSourceDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property SourceStreetNoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSourceStreetNo
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property SourceRoadColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSourceRoad
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property SourceSuburbColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSourceSuburb
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property SourceTownColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSourceTown
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property SourceCountryColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSourceCountry
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property SourcePostCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSourcePostCode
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
        Public ReadOnly Property QuantityColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnQuantity
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PalletCountColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPalletCount
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property TransportCompanyCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTransportCompanyCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property TransportCompanyDescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTransportCompanyDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property VendorNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnVendorNumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property TruckColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTruck
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DriverColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDriver
            End Get
        End Property
        
        ''' <summary>
        ''' Equals Rows.Count, which includes rows marked deleted but not yet accepted, because Rows
        ''' keeps them until AcceptChanges.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        ''' <summary>
        ''' Zero-based index into Rows with a cast to the typed row. An index outside 0 to Count-1
        ''' raises the Rows collection's range error.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As vw_DeliveryDocketStockReturnRow
            Get
                Return CType(Me.Rows(index),vw_DeliveryDocketStockReturnRow)
            End Get
        End Property
        
        ''' <summary>
        ''' Typed counterparts of the base row events, raised from the On* overrides below after the
        ''' base handlers have run.
        ''' </summary>
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event vw_DeliveryDocketStockReturnRowChanging As vw_DeliveryDocketStockReturnRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event vw_DeliveryDocketStockReturnRowChanged As vw_DeliveryDocketStockReturnRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event vw_DeliveryDocketStockReturnRowDeleting As vw_DeliveryDocketStockReturnRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event vw_DeliveryDocketStockReturnRowDeleted As vw_DeliveryDocketStockReturnRowChangeEventHandler
        
        ''' <summary>
        ''' Adds a row already built by Newvw_DeliveryDocketStockReturnRow. Rows.Add rejects a row
        ''' created by another table or one that is already attached.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Sub Addvw_DeliveryDocketStockReturnRow(ByVal row As vw_DeliveryDocketStockReturnRow)
            Me.Rows.Add(row)
        End Sub
        
        ''' <summary>
        ''' Builds, fills and attaches a row in one call. The array order must match the column
        ''' order in InitClass, because ItemArray assigns positionally.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function Addvw_DeliveryDocketStockReturnRow(ByVal CreditNoteID As Integer, ByVal CreditRef As String, ByVal CreditDate As Date, ByVal PalletSpaces As Integer, ByVal OrderId As Integer, ByVal DestinationFacilityCode As String, ByVal DestinationFacilityDescription As String, ByVal DestinationStreetNo As String, ByVal DestinationRoad As String, ByVal DestinationSuburb As String, ByVal DestinationTown As String, ByVal DestinationCountry As String, ByVal DestinationPostCode As String, ByVal SourceCode As String, ByVal SourceDescription As String, ByVal SourceStreetNo As String, ByVal SourceRoad As String, ByVal SourceSuburb As String, ByVal SourceTown As String, ByVal SourceCountry As String, ByVal SourcePostCode As String, ByVal ProductCode As String, ByVal ProductDescription As String, ByVal Quantity As Integer, ByVal PalletCount As Integer, ByVal TransportCompanyCode As String, ByVal TransportCompanyDescription As String, ByVal VendorNumber As String, ByVal Truck As String, ByVal Driver As String) As vw_DeliveryDocketStockReturnRow
            Dim rowvw_DeliveryDocketStockReturnRow As vw_DeliveryDocketStockReturnRow = CType(Me.NewRow,vw_DeliveryDocketStockReturnRow)
            ' Thirty values, one per column. Quantity and PalletCount are typed Integer here, so
            ' this overload cannot store DBNull in them; use SetQuantityNull or SetPalletCountNull
            ' afterwards.
            Dim columnValuesArray() As Object = New Object() {CreditNoteID, CreditRef, CreditDate, PalletSpaces, OrderId, DestinationFacilityCode, DestinationFacilityDescription, DestinationStreetNo, DestinationRoad, DestinationSuburb, DestinationTown, DestinationCountry, DestinationPostCode, SourceCode, SourceDescription, SourceStreetNo, SourceRoad, SourceSuburb, SourceTown, SourceCountry, SourcePostCode, ProductCode, ProductDescription, Quantity, PalletCount, TransportCompanyCode, TransportCompanyDescription, VendorNumber, Truck, Driver}
            rowvw_DeliveryDocketStockReturnRow.ItemArray = columnValuesArray
            ' Rows.Add attaches the row and enforces Constraint1, so a CreditNoteID already
            ' present raises a ConstraintException. Column limits also apply, so a 51-character
            ' CreditRef fails against its MaxLength of 50.
            Me.Rows.Add(rowvw_DeliveryDocketStockReturnRow)
            Return rowvw_DeliveryDocketStockReturnRow
        End Function
        
        ''' <summary>
        ''' Looks up by the primary key that Constraint1 sets in InitClass, using the key index. It
        ''' returns Nothing when no row has that CreditNoteID.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function FindByCreditNoteID(ByVal CreditNoteID As Integer) As vw_DeliveryDocketStockReturnRow
            Return CType(Me.Rows.Find(New Object() {CreditNoteID}),vw_DeliveryDocketStockReturnRow)
        End Function
        
        ''' <summary>
        ''' The base clone copies structure only. InitVars points the clone's cached column fields
        ''' at the clone's own columns, so they are not left unset.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As vw_DeliveryDocketStockReturnDataTable = CType(MyBase.Clone,vw_DeliveryDocketStockReturnDataTable)
            cln.InitVars
            Return cln
        End Function
        
        ''' <summary>
        ''' Lets base cloning and copying create this typed class instead of a plain DataTable,
        ''' which the cast in Clone depends on.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New vw_DeliveryDocketStockReturnDataTable()
        End Function
        
        ''' <summary>
        ''' Name lookups for the 30 columns. A name missing from the table leaves its field Nothing,
        ''' and a row property using that field then fails when accessed.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnCreditNoteID = MyBase.Columns("CreditNoteID")
            Me.columnCreditRef = MyBase.Columns("CreditRef")
            Me.columnCreditDate = MyBase.Columns("CreditDate")
            Me.columnPalletSpaces = MyBase.Columns("PalletSpaces")
            Me.columnOrderId = MyBase.Columns("OrderId")
            Me.columnDestinationFacilityCode = MyBase.Columns("DestinationFacilityCode")
            Me.columnDestinationFacilityDescription = MyBase.Columns("DestinationFacilityDescription")
            Me.columnDestinationStreetNo = MyBase.Columns("DestinationStreetNo")
            Me.columnDestinationRoad = MyBase.Columns("DestinationRoad")
            Me.columnDestinationSuburb = MyBase.Columns("DestinationSuburb")
            Me.columnDestinationTown = MyBase.Columns("DestinationTown")
            Me.columnDestinationCountry = MyBase.Columns("DestinationCountry")
            Me.columnDestinationPostCode = MyBase.Columns("DestinationPostCode")
            Me.columnSourceCode = MyBase.Columns("SourceCode")
            Me.columnSourceDescription = MyBase.Columns("SourceDescription")
            Me.columnSourceStreetNo = MyBase.Columns("SourceStreetNo")
            Me.columnSourceRoad = MyBase.Columns("SourceRoad")
            Me.columnSourceSuburb = MyBase.Columns("SourceSuburb")
            Me.columnSourceTown = MyBase.Columns("SourceTown")
            Me.columnSourceCountry = MyBase.Columns("SourceCountry")
            Me.columnSourcePostCode = MyBase.Columns("SourcePostCode")
            Me.columnProductCode = MyBase.Columns("ProductCode")
            Me.columnProductDescription = MyBase.Columns("ProductDescription")
            Me.columnQuantity = MyBase.Columns("Quantity")
            Me.columnPalletCount = MyBase.Columns("PalletCount")
            Me.columnTransportCompanyCode = MyBase.Columns("TransportCompanyCode")
            Me.columnTransportCompanyDescription = MyBase.Columns("TransportCompanyDescription")
            Me.columnVendorNumber = MyBase.Columns("VendorNumber")
            Me.columnTruck = MyBase.Columns("Truck")
            Me.columnDriver = MyBase.Columns("Driver")
        End Sub
        
        ''' <summary>
        ''' Defines the columns in the same order as Addvw_DeliveryDocketStockReturnRow's parameters
        ''' and value array. Reordering here without changing that array would put values into the
        ''' wrong columns.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            ' Each column is element-mapped with no expression. CreditNoteID, PalletSpaces,
            ' OrderId, Quantity and PalletCount hold Integer, CreditDate holds Date, and the rest
            ' hold String.
            Me.columnCreditNoteID = New Global.System.Data.DataColumn("CreditNoteID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCreditNoteID)
            Me.columnCreditRef = New Global.System.Data.DataColumn("CreditRef", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCreditRef)
            Me.columnCreditDate = New Global.System.Data.DataColumn("CreditDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCreditDate)
            Me.columnPalletSpaces = New Global.System.Data.DataColumn("PalletSpaces", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletSpaces)
            Me.columnOrderId = New Global.System.Data.DataColumn("OrderId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOrderId)
            Me.columnDestinationFacilityCode = New Global.System.Data.DataColumn("DestinationFacilityCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDestinationFacilityCode)
            Me.columnDestinationFacilityDescription = New Global.System.Data.DataColumn("DestinationFacilityDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDestinationFacilityDescription)
            Me.columnDestinationStreetNo = New Global.System.Data.DataColumn("DestinationStreetNo", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDestinationStreetNo)
            Me.columnDestinationRoad = New Global.System.Data.DataColumn("DestinationRoad", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDestinationRoad)
            Me.columnDestinationSuburb = New Global.System.Data.DataColumn("DestinationSuburb", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDestinationSuburb)
            Me.columnDestinationTown = New Global.System.Data.DataColumn("DestinationTown", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDestinationTown)
            Me.columnDestinationCountry = New Global.System.Data.DataColumn("DestinationCountry", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDestinationCountry)
            Me.columnDestinationPostCode = New Global.System.Data.DataColumn("DestinationPostCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDestinationPostCode)
            Me.columnSourceCode = New Global.System.Data.DataColumn("SourceCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSourceCode)
            Me.columnSourceDescription = New Global.System.Data.DataColumn("SourceDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSourceDescription)
            Me.columnSourceStreetNo = New Global.System.Data.DataColumn("SourceStreetNo", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSourceStreetNo)
            Me.columnSourceRoad = New Global.System.Data.DataColumn("SourceRoad", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSourceRoad)
            Me.columnSourceSuburb = New Global.System.Data.DataColumn("SourceSuburb", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSourceSuburb)
            Me.columnSourceTown = New Global.System.Data.DataColumn("SourceTown", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSourceTown)
            Me.columnSourceCountry = New Global.System.Data.DataColumn("SourceCountry", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSourceCountry)
            Me.columnSourcePostCode = New Global.System.Data.DataColumn("SourcePostCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSourcePostCode)
            Me.columnProductCode = New Global.System.Data.DataColumn("ProductCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductCode)
            Me.columnProductDescription = New Global.System.Data.DataColumn("ProductDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductDescription)
            ' Quantity and PalletCount get no AllowDBNull or MaxLength settings below, so they are
            ' the two nullable columns. This is why the row class has null helpers for just these
            ' two.
            Me.columnQuantity = New Global.System.Data.DataColumn("Quantity", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnQuantity)
            Me.columnPalletCount = New Global.System.Data.DataColumn("PalletCount", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletCount)
            Me.columnTransportCompanyCode = New Global.System.Data.DataColumn("TransportCompanyCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTransportCompanyCode)
            Me.columnTransportCompanyDescription = New Global.System.Data.DataColumn("TransportCompanyDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTransportCompanyDescription)
            Me.columnVendorNumber = New Global.System.Data.DataColumn("VendorNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVendorNumber)
            Me.columnTruck = New Global.System.Data.DataColumn("Truck", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTruck)
            Me.columnDriver = New Global.System.Data.DataColumn("Driver", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDriver)
            ' The final True marks Constraint1 as the primary key, making CreditNoteID the table's
            ' PrimaryKey, which FindByCreditNoteID needs.
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnCreditNoteID}, true))
            ' Every column other than Quantity and PalletCount is made non-null below. String
            ' columns also get length caps; for example, the post codes accept at most 6
            ' characters, so "1234567" is rejected.
            Me.columnCreditNoteID.AllowDBNull = false
            Me.columnCreditNoteID.Unique = true
            Me.columnCreditRef.AllowDBNull = false
            Me.columnCreditRef.MaxLength = 50
            Me.columnCreditDate.AllowDBNull = false
            Me.columnPalletSpaces.AllowDBNull = false
            Me.columnOrderId.AllowDBNull = false
            Me.columnDestinationFacilityCode.AllowDBNull = false
            Me.columnDestinationFacilityCode.MaxLength = 10
            Me.columnDestinationFacilityDescription.AllowDBNull = false
            Me.columnDestinationFacilityDescription.MaxLength = 50
            Me.columnDestinationStreetNo.AllowDBNull = false
            Me.columnDestinationStreetNo.MaxLength = 100
            Me.columnDestinationRoad.AllowDBNull = false
            Me.columnDestinationRoad.MaxLength = 100
            Me.columnDestinationSuburb.AllowDBNull = false
            Me.columnDestinationSuburb.MaxLength = 100
            Me.columnDestinationTown.AllowDBNull = false
            Me.columnDestinationTown.MaxLength = 100
            Me.columnDestinationCountry.AllowDBNull = false
            Me.columnDestinationCountry.MaxLength = 100
            Me.columnDestinationPostCode.AllowDBNull = false
            ' The two post-code columns have the tightest cap at 6 characters. Facility, source
            ' and transport-company codes are capped at 10, the vendor number at 20, and
            ' descriptions at 50.
            Me.columnDestinationPostCode.MaxLength = 6
            Me.columnSourceCode.AllowDBNull = false
            Me.columnSourceCode.MaxLength = 10
            Me.columnSourceDescription.AllowDBNull = false
            Me.columnSourceDescription.MaxLength = 50
            Me.columnSourceStreetNo.AllowDBNull = false
            Me.columnSourceStreetNo.MaxLength = 100
            Me.columnSourceRoad.AllowDBNull = false
            Me.columnSourceRoad.MaxLength = 100
            Me.columnSourceSuburb.AllowDBNull = false
            Me.columnSourceSuburb.MaxLength = 100
            Me.columnSourceTown.AllowDBNull = false
            Me.columnSourceTown.MaxLength = 100
            Me.columnSourceCountry.AllowDBNull = false
            Me.columnSourceCountry.MaxLength = 100
            Me.columnSourcePostCode.AllowDBNull = false
            Me.columnSourcePostCode.MaxLength = 6
            Me.columnProductCode.AllowDBNull = false
            Me.columnProductCode.MaxLength = 50
            Me.columnProductDescription.AllowDBNull = false
            Me.columnProductDescription.MaxLength = 50
            Me.columnTransportCompanyCode.AllowDBNull = false
            Me.columnTransportCompanyCode.MaxLength = 10
            Me.columnTransportCompanyDescription.AllowDBNull = false
            Me.columnTransportCompanyDescription.MaxLength = 50
            Me.columnVendorNumber.AllowDBNull = false
            Me.columnVendorNumber.MaxLength = 20
            Me.columnTruck.AllowDBNull = false
            Me.columnTruck.MaxLength = 50
            Me.columnDriver.AllowDBNull = false
            Me.columnDriver.MaxLength = 50
        End Sub
        
        ''' <summary>
        ''' Returns a detached typed row with the table's columns. It is not counted by Count until
        ''' it is passed to the one-argument Addvw_DeliveryDocketStockReturnRow.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function Newvw_DeliveryDocketStockReturnRow() As vw_DeliveryDocketStockReturnRow
            Return CType(Me.NewRow,vw_DeliveryDocketStockReturnRow)
        End Function
        
        ''' <summary>
        ''' Base hook that NewRow goes through, which is why NewRow results can be cast to the typed
        ''' row.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New vw_DeliveryDocketStockReturnRow(builder)
        End Function
        
        ''' <summary>
        ''' Tells the base which row class this table produces.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(vw_DeliveryDocketStockReturnRow)
        End Function
        
        ''' <summary>
        ''' The base notification runs first, then the typed event, which is raised only when a
        ''' handler is attached. The checked field is the hidden backing field that VB creates for
        ''' the event.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.vw_DeliveryDocketStockReturnRowChangedEvent) Is Nothing) Then
                RaiseEvent vw_DeliveryDocketStockReturnRowChanged(Me, New vw_DeliveryDocketStockReturnRowChangeEvent(CType(e.Row,vw_DeliveryDocketStockReturnRow), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Same pattern for the changing notification, which fires as a row is about to change,
        ''' with the pending action.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.vw_DeliveryDocketStockReturnRowChangingEvent) Is Nothing) Then
                RaiseEvent vw_DeliveryDocketStockReturnRowChanging(Me, New vw_DeliveryDocketStockReturnRowChangeEvent(CType(e.Row,vw_DeliveryDocketStockReturnRow), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Same pattern for the deleted notification, raised after the base has processed the
        ''' deletion.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.vw_DeliveryDocketStockReturnRowDeletedEvent) Is Nothing) Then
                RaiseEvent vw_DeliveryDocketStockReturnRowDeleted(Me, New vw_DeliveryDocketStockReturnRowChangeEvent(CType(e.Row,vw_DeliveryDocketStockReturnRow), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Same pattern for the deleting notification, raised before the deletion takes effect.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.vw_DeliveryDocketStockReturnRowDeletingEvent) Is Nothing) Then
                RaiseEvent vw_DeliveryDocketStockReturnRowDeleting(Me, New vw_DeliveryDocketStockReturnRowChangeEvent(CType(e.Row,vw_DeliveryDocketStockReturnRow), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Rows.Remove detaches the row outright, unlike DataRow.Delete, which only marks it. The
        ''' row therefore no longer appears in Rows at all.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub Removevw_DeliveryDocketStockReturnRow(ByVal row As vw_DeliveryDocketStockReturnRow)
            Me.Rows.Remove(row)
        End Sub
        
        ''' <summary>
        ''' Schema provider for the table type named in its XmlSchemaProvider attribute. The complex
        ''' type accepts XML Schema content followed by at least one diffgram element and carries
        ''' fixed namespace and tableTypeName attributes. The set's full schema is added to xs
        ''' unless an identical one is already there.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As DeliveryDocketStockReturnDataSource = New DeliveryDocketStockReturnDataSource()
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            ' An optional, unbounded wildcard over the XML Schema namespace, processed laxly, so
            ' an inline schema may or may not precede the data.
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            ' Decimal.MaxValue is how MaxOccurs expresses an unbounded count here.
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            ' The diffgram wildcard has MinOccurs 1, so at least one diffgram element is required
            ' after the optional schema content.
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            ' Fixed attributes tie the type to the set's namespace from InitClass and to this
            ' table's class name.
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "vw_DeliveryDocketStockReturnDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable()
            Dim result As Global.System.Xml.Schema.XmlSchemaComplexType = Nothing
            ' Same byte-for-byte duplicate check as in GetTypedDataSetSchema: when an identical
            ' schema is already under the target namespace, the type is returned without changing
            ' xs.
            If xs.Contains(dsSchema.TargetNamespace) Then
                Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Try
                    Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                    dsSchema.Write(s1)
                    Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator()
                    While schemas.MoveNext()
                        schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
                        s2.SetLength(0)
                        schema.Write(s2)
                        If (s1.Length = s2.Length) Then
                            s1.Position = 0
                            s2.Position = 0

                            ' Worked case: two fully matching 800-byte schemas end the loop with
                            ' s1.Position at 800, equal to Length, and the function returns early.
                            Do While ((s1.Position <> s1.Length) _
                                        AndAlso (s1.ReadByte = s2.ReadByte))


                            Loop
                            If (s1.Position = s1.Length) Then
                                Return type
                            End If
                        End If

                    End While
                Finally
                    If (Not (s1) Is Nothing) Then
                        s1.Close()
                    End If
                    If (Not (s2) Is Nothing) Then
                        s2.Close()
                    End If
                End Try
            End If
            ' No identical copy was found, so the set schema joins xs and the type is returned
            ' through result.
            xs.Add(dsSchema)
            result = type
            Return result
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class vw_DeliveryDocketStockReturnRow
        Inherits Global.System.Data.DataRow
        
        ''' <summary>
        ''' The owning typed table is cached here at construction, so each property reaches its
        ''' column field without recasting Table. A DataRow stays with the table that created it.
        ''' </summary>
        Private tablevw_DeliveryDocketStockReturn As vw_DeliveryDocketStockReturnDataTable
        
        ''' <summary>
        ''' Created by the table's NewRowFromBuilder, and the cast succeeds because that builder
        ''' comes from this typed table.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablevw_DeliveryDocketStockReturn = CType(Me.Table,vw_DeliveryDocketStockReturnDataTable)
        End Sub
        
        ''' <summary>
        ''' Non-nullable columns like this one are read with a plain cast and no DBNull handling. A
        ''' DBNull value, as in a fresh row from Newvw_DeliveryDocketStockReturnRow before it is
        ''' set, makes the getter throw InvalidCastException.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property CreditNoteID() As Integer
            Get
                Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.CreditNoteIDColumn),Integer)
            End Get
            Set
                ' Writing goes through the row indexer, so the column's type, null and length
                ' rules apply, and a row already in the table raises the change events.
                Me(Me.tablevw_DeliveryDocketStockReturn.CreditNoteIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property CreditRef() As String
            Get
                ' String getters follow the same plain-cast pattern. On set, the MaxLength caps
                ' from InitClass apply, so a CreditRef over 50 characters is refused.
                Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.CreditRefColumn),String)
            End Get
            Set
                Me(Me.tablevw_DeliveryDocketStockReturn.CreditRefColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property CreditDate() As Date
            Get
                Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.CreditDateColumn),Date)
            End Get
            Set
                Me(Me.tablevw_DeliveryDocketStockReturn.CreditDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PalletSpaces() As Integer
            Get
                Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.PalletSpacesColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_DeliveryDocketStockReturn.PalletSpacesColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property OrderId() As Integer
            Get
                Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.OrderIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_DeliveryDocketStockReturn.OrderIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DestinationFacilityCode() As String
            Get
                ' The destination properties from here map to columns capped at 10 characters for
                ' the facility code, 50 for its description, 100 for street number, road, suburb,
                ' town and country, and 6 for the post code.
                Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.DestinationFacilityCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_DeliveryDocketStockReturn.DestinationFacilityCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DestinationFacilityDescription() As String
            Get
                Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.DestinationFacilityDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_DeliveryDocketStockReturn.DestinationFacilityDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DestinationStreetNo() As String
            Get
                Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.DestinationStreetNoColumn),String)
            End Get
            Set
                Me(Me.tablevw_DeliveryDocketStockReturn.DestinationStreetNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DestinationRoad() As String
            Get
                Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.DestinationRoadColumn),String)
            End Get
            Set
                Me(Me.tablevw_DeliveryDocketStockReturn.DestinationRoadColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DestinationSuburb() As String
            Get
                Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.DestinationSuburbColumn),String)
            End Get
            Set
                Me(Me.tablevw_DeliveryDocketStockReturn.DestinationSuburbColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DestinationTown() As String
            Get
                Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.DestinationTownColumn),String)
            End Get
            Set
                Me(Me.tablevw_DeliveryDocketStockReturn.DestinationTownColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DestinationCountry() As String
            Get
                Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.DestinationCountryColumn),String)
            End Get
            Set
                Me(Me.tablevw_DeliveryDocketStockReturn.DestinationCountryColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property DestinationPostCode() As String
            Get
                Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.DestinationPostCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_DeliveryDocketStockReturn.DestinationPostCodeColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' The source properties mirror the destination caps: 10 for the code, 50 for the
        ''' description, 100 for the address parts and 6 for the post code.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property SourceCode() As String
            Get
                Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.SourceCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_DeliveryDocketStockReturn.SourceCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property SourceDescription() As String
            Get
                Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.SourceDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_DeliveryDocketStockReturn.SourceDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property SourceStreetNo() As String
            Get
                Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.SourceStreetNoColumn),String)
            End Get
            Set
                Me(Me.tablevw_DeliveryDocketStockReturn.SourceStreetNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property SourceRoad() As String
            Get
                Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.SourceRoadColumn),String)
            End Get
            Set
                Me(Me.tablevw_DeliveryDocketStockReturn.SourceRoadColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property SourceSuburb() As String
            Get
                Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.SourceSuburbColumn),String)
            End Get
            Set
                Me(Me.tablevw_DeliveryDocketStockReturn.SourceSuburbColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property SourceTown() As String
            Get
                Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.SourceTownColumn),String)
            End Get
            Set
                Me(Me.tablevw_DeliveryDocketStockReturn.SourceTownColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property SourceCountry() As String
            Get
                Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.SourceCountryColumn),String)
            End Get
            Set
                Me(Me.tablevw_DeliveryDocketStockReturn.SourceCountryColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property SourcePostCode() As String
            Get
                Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.SourcePostCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_DeliveryDocketStockReturn.SourcePostCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductCode() As String
            Get
                ' Both product columns are capped at 50 characters.
                Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.ProductCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_DeliveryDocketStockReturn.ProductCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductDescription() As String
            Get
                Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.ProductDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_DeliveryDocketStockReturn.ProductDescriptionColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Quantity is nullable, so its getter turns the InvalidCastException that a DBNull value
        ''' produces into a StrongTypingException naming the column. Callers test IsQuantityNull
        ''' first.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Quantity() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.QuantityColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Quantity' in table 'vw_DeliveryDocketStockReturn' is DBNul"& _ 
                            "l.", e)
                End Try
            End Get
            Set
                ' The Integer setter cannot store null; SetQuantityNull does that.
                Me(Me.tablevw_DeliveryDocketStockReturn.QuantityColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same nullable handling as Quantity: a DBNull PalletCount surfaces as a
        ''' StrongTypingException naming the column.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PalletCount() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.PalletCountColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PalletCount' in table 'vw_DeliveryDocketStockReturn' is DB"& _ 
                            "Null.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_DeliveryDocketStockReturn.PalletCountColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property TransportCompanyCode() As String
            Get
                ' The transport-company code is capped at 10 characters and its description at 50.
                Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.TransportCompanyCodeColumn),String)
            End Get
            Set
                Me(Me.tablevw_DeliveryDocketStockReturn.TransportCompanyCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property TransportCompanyDescription() As String
            Get
                Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.TransportCompanyDescriptionColumn),String)
            End Get
            Set
                Me(Me.tablevw_DeliveryDocketStockReturn.TransportCompanyDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property VendorNumber() As String
            Get
                ' VendorNumber is capped at 20 characters.
                Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.VendorNumberColumn),String)
            End Get
            Set
                Me(Me.tablevw_DeliveryDocketStockReturn.VendorNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Truck() As String
            Get
                ' Truck and Driver are each capped at 50 characters and cannot be null.
                Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.TruckColumn),String)
            End Get
            Set
                Me(Me.tablevw_DeliveryDocketStockReturn.TruckColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Driver() As String
            Get
                Return CType(Me(Me.tablevw_DeliveryDocketStockReturn.DriverColumn),String)
            End Get
            Set
                Me(Me.tablevw_DeliveryDocketStockReturn.DriverColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsQuantityNull() As Boolean
            ' True when Quantity holds DBNull; this is the check to make before reading the
            ' Quantity property.
            Return Me.IsNull(Me.tablevw_DeliveryDocketStockReturn.QuantityColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetQuantityNull()
            ' Convert.DBNull is the DBNull value, which the Quantity column accepts because
            ' InitClass left it nullable.
            Me(Me.tablevw_DeliveryDocketStockReturn.QuantityColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsPalletCountNull() As Boolean
            ' Same check for PalletCount, to avoid the StrongTypingException its getter raises on
            ' DBNull.
            Return Me.IsNull(Me.tablevw_DeliveryDocketStockReturn.PalletCountColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetPalletCountNull()
            ' Stores DBNull in PalletCount, which the column permits because InitClass left it
            ' nullable.
            Me(Me.tablevw_DeliveryDocketStockReturn.PalletCountColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Class vw_DeliveryDocketStockReturnRowChangeEvent
        Inherits Global.System.EventArgs
        
        ''' <summary>
        ''' Event arguments for the typed row events. The row and action are set once in the
        ''' constructor and exposed read-only.
        ''' </summary>
        Private eventRow As vw_DeliveryDocketStockReturnRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        ''' <summary>
        ''' Built in the table's On* overrides from the base event's row, cast to the typed row, and
        ''' its action.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New(ByVal row As vw_DeliveryDocketStockReturnRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Row() As vw_DeliveryDocketStockReturnRow
            Get
                ' The row the change concerns, as handed over by the base event.
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                ' The DataRowAction reported by the base, for example Add when the row is attached
                ' by Addvw_DeliveryDocketStockReturnRow, Change for a field update, or Delete for
                ' a deletion.
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class
