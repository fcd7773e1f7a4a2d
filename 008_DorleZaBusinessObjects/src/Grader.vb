' Keeps one Grader row in an in-memory DataRow (mDataRow) and moves it between that row, SQL
' Server and callers. Typed properties read and write columns, the OpenRecord calls fill the row,
' and SaveRecord validates, runs an INSERT or UPDATE and reads back the new id and
' ConcurTimeStamp. Deletion is refused while GraderDrop or PrintingStation children are counted;
' otherwise PackJobs are detached and PackrunToGrader rows deleted before the Grader row, and
' reactivation walks four child types back. Parent records load lazily into per-instance caches,
' and the nested FilterArguments and FieldNames classes supply the filter conditions and column
' names the queries share. CreateReoccuringPackrunByGrader closes older packruns and builds each
' recurring grader's packrun for the day from its template.
#Region " Imports "

Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Text
Imports Torvovia.Core.Data
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces

Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core

#End Region

''' <summary>
''' Business object for one row of [dbo].[Grader], held in mDataRow. Web and Mobile clients go
''' through DalvaVanProvider, and other clients run the SQL here directly.
''' </summary>
<DataContract()>
Public Class Grader : Inherits BaseBusinessClass

#Region " Events "

    ''' <summary>
    ''' Names the WorkstationName column. DisplayMember, the WorkstationName property, its insert
    ''' parameter, mDataTableInit and the WorkstationName filter all use this constant, so it must
    ''' keep matching the database column and the INSERT text, which spells the name out.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "WorkstationName"
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, which is the text DeleteRecordOK and
    ''' DeleteRecord put into their messages.
    ''' </summary>
    Public Const ClassNameToText As String = "Grader"

#End Region

#Region " Database Fields "
    ''' <summary>
    ''' Bracketed, schema-qualified table name used by the RadPropertyKey attributes and as the
    ''' table key of every condition the nested FilterArguments sets.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[Grader]"

#End Region

#Region " Public Fields "

    ''' <summary>
    ''' Cached parent objects behind the Facility, CommsMethod, Planting, Batch and PackrunType
    ''' properties. Each stays Nothing until first read and is reopened only when its ID no longer
    ''' matches the foreign key column.
    ''' </summary>
    Private _facility As Facility
    Private _commsMethod As CommsMethod
    Private _planting As Planting
    Private _batch As Batch
    Private _packrunType As PackrunType

#End Region

#Region " Class/Database Table Specific "

    Public SkipDbUniquesness As Boolean
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Used by ListAsDataTable and ListAsDataTableTablet. The aliases with spaces become the
    ''' DataTable column names, and the ORDER BY is kept apart so a WHERE clause can be placed
    ''' between the two.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT GraderId, GraderCode As [Grader Code], GraderDescription As [Grader Description] FROM [dbo].[Grader]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY GraderDescription"
    ''' <summary>
    ''' Gives base-class code a Grader FilterArguments, so filters it builds start with this class's
    ''' constructor defaults and carry the Grader field properties.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function


    ''' <summary>
    ''' Gets the Database Fieldname of the class property
    ''' </summary>
    ''' <param name="m">MemberInfo class from Reflection.MethodInfo</param>
    ''' <returns>Name of property as string</returns>
    ''' <remarks></remarks>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Maps a property name to its column for filter expressions. Every supported name maps to
        ' the column of the same name except ID, which maps to GraderId. Any other member, such as
        ' the child lists or UniqueDescription, raises NotSupportedException, so a new column
        ' needs its own Case before it can be filtered on.
        Select Case m.Name
            Case "ID"
                Return "GraderId"
            Case "GraderCode"
                Return "GraderCode"
            Case "GraderDescription"
                Return "GraderDescription"

            Case "DeletedDate"
                Return "DeletedDate"

            Case "CreatedDateTime"
                Return "CreatedDateTime"

            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"

            Case "PackActivationRequired"
                Return "PackActivationRequired"

            Case "FacilityId"
                Return "FacilityId"

            Case "ShowOnEvdaniaBintip"
                Return "ShowOnEvdaniaBintip"

            Case "CommsMethodId"
                Return "CommsMethodId"

            Case "IpAddress"
                Return "IpAddress"

            Case "Port"
                Return "Port"

            Case "StayConnectedToPrinters"
                Return "StayConnectedToPrinters"

            Case "WorkstationName"
                Return "WorkstationName"

            Case "RecurringPackrun"
                Return "RecurringPackrun"

            Case "PackrunCreationFrequencyId"
                Return "PackrunCreationFrequencyId"

            Case "PlantingId"
                Return "PlantingId"

            Case "BatchId"
                Return "BatchId"

            Case "GraderTemplateId"
                Return "GraderTemplateId"

            Case "PackrunTypeId"
                Return "PackrunTypeId"

            Case "EnableDistanceFilling"
                Return "EnableDistanceFilling"

            Case "EnableWeightAtPackjob"
                Return "EnableWeightAtPackjob"

            Case "AutoPopulateReferenceOnBinFilling"
                Return "AutoPopulateReferenceOnBinFilling"

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")

        End Select

    End Function

    ''' <summary>
    ''' Each read builds a new GraderDrop and queries again; nothing is cached, so loop over a
    ''' stored copy rather than over repeated reads. The grader's CreatedDateTime is passed as the
    ''' date argument of the child lookup.
    ''' </summary>
    Public ReadOnly Property GraderDrops() As List(Of GraderDrop)
        Get
            Dim childObject As New GraderDrop(mSysArgs, mDbTransaction)
            Return childObject.ListAsGraderDropsByGraderId(CType(ID, Integer), CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as GraderDrops: a fresh PackJob query on every read, keyed on this grader's id
    ''' with CreatedDateTime as the date argument.
    ''' </summary>
    Public ReadOnly Property PackJobs() As List(Of PackJob)
        Get
            Dim childObject As New PackJob(mSysArgs, mDbTransaction)
            Return childObject.ListAsPackJobsByGraderId(CType(ID, Integer), CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Fresh PackrunToGrader query on every read, with the same id and date arguments as the other
    ''' child lists.
    ''' </summary>
    Public ReadOnly Property PackrunToGraders() As List(Of PackrunToGrader)
        Get
            Dim childObject As New PackrunToGrader(mSysArgs, mDbTransaction)
            Return childObject.ListAsPackrunToGradersByGraderId(CType(ID, Integer), CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Fresh PrintingStation query on every read; DeleteRecordOK counts the same child type
    ''' separately with Date.Now as the date.
    ''' </summary>
    Public ReadOnly Property PrintingStations() As List(Of PrintingStation)
        Get
            Dim childObject As New PrintingStation(mSysArgs, mDbTransaction)
            Return childObject.ListAsPrintingStationsByGraderId(CType(ID, Integer), CreatedDateTime)
        End Get
    End Property

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The text is GraderCode alone, so a new record built by AddNew shows the column's
    ''' empty-string default. ToString returns the same value.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get

            Dim sb As New StringBuilder()

            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Me.GraderCode)

            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Lookups by text go through GraderCode, while value binding and the primary key both use
    ''' GraderId.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "GraderCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "GraderId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "GraderId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

    ''' <summary>
    ''' A DBNull id reads as 0, the same value an unsaved row holds, so ID = 0 marks an unsaved
    ''' record throughout this class. Setting Nothing or DBNull stores DBNull; any other value is
    ''' stored as given and must convert to the Integer column, otherwise the DataRow throws.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("GraderId")) Then Return 0
            Return mDataRow("GraderId")
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("GraderId") = System.DBNull.Value
            Else
                mDataRow("GraderId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter casts the raw column, so it depends on the empty-string default rather than
    ''' DBNull. The setter passes the value through Trim, which turns Nothing into an empty string.
    ''' StringLength and Required are attributes read elsewhere; ValidateRecord checks for an empty
    ''' code on its own.
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, "GraderCode")>
    <StringLength(15)>
    <Required(ErrorMessage:="Code is required")>
    Public Property GraderCode() As String
        Get
            Return CType(mDataRow("GraderCode"), String)
        End Get
        Set(ByVal Value As String)
            mDataRow("GraderCode") = Trim(Value)
        End Set
    End Property

    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, "GraderDescription")>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property GraderDescription() As String
        Get
            Return CType(mDataRow("GraderDescription"), String)
        End Get
        Set(ByVal Value As String)
            mDataRow("GraderDescription") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Storing a date also sets RecordIsDeleted. A default DateTime is first turned into
    ''' EmptyDateValue, so assigning New DateTime or EmptyDateValue both mean not deleted, and any
    ''' other date marks the record deleted in memory until it is saved.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CType(mDataRow("DeletedDate"), DateTime)
        End Get
        Set(ByVal Value As Date)
            If Value = New DateTime Then Value = EmptyDateValue
            RecordIsDeleted = Value <> EmptyDateValue
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only. AddNew stamps the local clock into the row, the INSERT leaves this column out,
    ''' and a save reads back only the id and the stamp, so after a first save the row still holds
    ''' the local time until it is reopened. DBNull reads as the default DateTime.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return New DateTime
            Return CType(mDataRow("CreatedDateTime"), DateTime)
        End Get
    End Property

    ''' <summary>
    ''' Row version for optimistic concurrency. The UPDATE matches only when this value equals the
    ''' stored one, and both INSERT and UPDATE copy the new value back into the row. DBNull reads as
    ''' Nothing.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return CType(mDataRow("ConcurTimeStamp"), Byte())
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    <DisplayName("Pack Activation Required")>
    <RadPropertyKey(TABLE_NAME, "PackActivationRequired")>
    <UIHint("CheckBox")>
    Public Property PackActivationRequired() As Boolean
        Get
            Return CType(mDataRow("PackActivationRequired"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("PackActivationRequired") = Value
        End Set
    End Property

    ''' <summary>
    ''' The column default is -1, which the Facility property treats as no facility.
    ''' </summary>
    <DisplayName("Facility")>
    <RadPropertyKey(TABLE_NAME, "FacilityId")>
    <Required(ErrorMessage:="Facility is required")>
    <UIHint("DDLFacilitys")>
    <RadListFilter(True, 0)>
    Public Property FacilityId() As Integer
        Get
            Return CType(mDataRow("FacilityId"), Int32)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("FacilityId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazy cached parent. The first read creates a Facility and calls AddNew; later reads reuse
    ''' it. When its ID differs from FacilityId, -1 resets it with AddNew and any other value
    ''' reopens it. A failed open clears the cache and throws ApplicationException, so the next read
    ''' tries again. Example: FacilityId changes from 4 to 7 while the cache holds 4, so record 7 is
    ''' opened.
    ''' </summary>
    Public ReadOnly Property Facility() As Facility
        Get
            If _facility Is Nothing Then
                _facility = New Facility(mSysArgs, mDbTransaction)
                _facility.AddNew()
            End If

            With _facility

                If CType(.ID, Integer) <> FacilityId Then
                    If FacilityId = -1 Then
                        .AddNew()
                    Else

                        Dim res As IMethodResult = .OpenRecord(FacilityId)
                        If Not res.Result = IMethodResult.MethodResultStatus.Successful Then
                            _facility = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If
                    End If
                End If

            End With
            Return _facility
        End Get
    End Property

    <DisplayName("Show On Evdania Bintip")>
    <RadPropertyKey(TABLE_NAME, "ShowOnEvdaniaBintip")>
    <UIHint("CheckBox")>
    Public Property ShowOnEvdaniaBintip() As Boolean
        Get
            Return CType(mDataRow("ShowOnEvdaniaBintip"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("ShowOnEvdaniaBintip") = Value
        End Set
    End Property

    <DisplayName("Comms Method")>
    <RadPropertyKey(TABLE_NAME, "CommsMethodId")>
    <Required(ErrorMessage:="Comms Method is required")>
    <UIHint("DDLCommsMethods")>
    <RadListFilter(True, 0)>
    Public Property CommsMethodId() As Integer
        Get
            Return CType(mDataRow("CommsMethodId"), Int32)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("CommsMethodId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Same cached lookup as Facility, keyed on CommsMethodId. That column defaults to 0, not -1,
    ''' so a fresh row does not take the AddNew branch; it calls OpenRecord(0) unless the blank
    ''' CommsMethod's ID already reads 0.
    ''' </summary>
    Public ReadOnly Property CommsMethod() As CommsMethod
        Get
            If _commsMethod Is Nothing Then
                _commsMethod = New CommsMethod(mSysArgs, mDbTransaction)
                _commsMethod.AddNew()
            End If

            With _commsMethod

                If CType(.ID, Integer) <> CommsMethodId Then
                    If CommsMethodId = -1 Then
                        .AddNew()
                    Else

                        Dim res As IMethodResult = .OpenRecord(CommsMethodId)
                        If Not res.Result = IMethodResult.MethodResultStatus.Successful Then
                            _commsMethod = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If
                    End If
                End If

            End With
            Return _commsMethod
        End Get
    End Property

    ''' <summary>
    ''' Trimmed on set like GraderCode, so Nothing is stored as an empty string.
    ''' </summary>
    <DisplayName("Ip Address")>
    <RadPropertyKey(TABLE_NAME, "IpAddress")>
    <StringLength(20)>
    Public Property IpAddress() As String
        Get
            Return CType(mDataRow("IpAddress"), String)
        End Get
        Set(ByVal Value As String)
            mDataRow("IpAddress") = Trim(Value)
        End Set
    End Property

    <DisplayName("Port")>
    <RadPropertyKey(TABLE_NAME, "Port")>
    Public Property Port() As Integer
        Get
            Return CType(mDataRow("Port"), Int32)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("Port") = Value
        End Set
    End Property

    <DisplayName("Stay Connected To Printers")>
    <RadPropertyKey(TABLE_NAME, "StayConnectedToPrinters")>
    <UIHint("CheckBox")>
    Public Property StayConnectedToPrinters() As Boolean
        Get
            Return CType(mDataRow("StayConnectedToPrinters"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("StayConnectedToPrinters") = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes through DISPLAY_FIELDNAME, so this property and DisplayMember always
    ''' address the same column.
    ''' </summary>
    <DisplayName("Workstation Name")>
    <RadPropertyKey(TABLE_NAME, "WorkstationName")>
    <StringLength(100)>
    Public Property WorkstationName() As String
        Get
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal Value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' When True, ValidateRecord requires positive PackrunCreationFrequencyId, PlantingId, BatchId,
    ''' GraderTemplateId and PackrunTypeId, and CreateReoccuringPackrunByGrader considers this
    ''' grader.
    ''' </summary>
    <DisplayName("Recurring Packrun")>
    <RadPropertyKey(TABLE_NAME, "RecurringPackrun")>
    <UIHint("CheckBox")>
    Public Property RecurringPackrun() As Boolean
        Get
            Return CType(mDataRow("RecurringPackrun"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("RecurringPackrun") = Value
        End Set
    End Property

    ''' <summary>
    ''' CreateReoccuringPackrunByGrader acts only on the value 1. Any other positive value passes
    ''' ValidateRecord but produces no packrun.
    ''' </summary>
    <DisplayName("Packrun Creation Frequency")>
    <RadPropertyKey(TABLE_NAME, "PackrunCreationFrequencyId")>
    Public Property PackrunCreationFrequencyId() As Integer
        Get
            Return CType(mDataRow("PackrunCreationFrequencyId"), Int32)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PackrunCreationFrequencyId") = Value
        End Set
    End Property

    <DisplayName("Planting")>
    <RadPropertyKey(TABLE_NAME, "PlantingId")>
    <UIHint("DDLPlantings")>
    <RadListFilter(True, 0)>
    Public Property PlantingId() As Integer
        Get
            Return CType(mDataRow("PlantingId"), Int32)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PlantingId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Same cached lookup as Facility, keyed on PlantingId, whose column default -1 gives a blank
    ''' Planting.
    ''' </summary>
    Public ReadOnly Property Planting() As Planting
        Get
            If _planting Is Nothing Then
                _planting = New Planting(mSysArgs, mDbTransaction)
                _planting.AddNew()
            End If

            With _planting

                If CType(.ID, Integer) <> PlantingId Then
                    If PlantingId = -1 Then
                        .AddNew()
                    Else

                        Dim res As IMethodResult = .OpenRecord(PlantingId)
                        If Not res.Result = IMethodResult.MethodResultStatus.Successful Then
                            _planting = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If
                    End If
                End If

            End With
            Return _planting
        End Get
    End Property

    <DisplayName("Batch")>
    <RadPropertyKey(TABLE_NAME, "BatchId")>
    <UIHint("DDLBatchs")>
    <RadListFilter(True, 0)>
    Public Property BatchId() As Integer
        Get
            Return CType(mDataRow("BatchId"), Int32)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("BatchId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Same cached lookup as Facility, keyed on BatchId, whose column default -1 gives a blank
    ''' Batch.
    ''' </summary>
    Public ReadOnly Property Batch() As Batch
        Get
            If _batch Is Nothing Then
                _batch = New Batch(mSysArgs, mDbTransaction)
                _batch.AddNew()
            End If

            With _batch

                If CType(.ID, Integer) <> BatchId Then
                    If BatchId = -1 Then
                        .AddNew()
                    Else

                        Dim res As IMethodResult = .OpenRecord(BatchId)
                        If Not res.Result = IMethodResult.MethodResultStatus.Successful Then
                            _batch = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If
                    End If
                End If

            End With
            Return _batch
        End Get
    End Property

    ''' <summary>
    ''' Id of the TemplateGraderSetup whose TemplatePackJobs CreateReoccuringPackrunByGrader copies
    ''' into a new packrun. No cached object property goes with it.
    ''' </summary>
    <DisplayName("Template")>
    <RadPropertyKey(TABLE_NAME, "GraderTemplateId")>
    Public Property GraderTemplateId() As Integer
        Get
            Return CType(mDataRow("GraderTemplateId"), Int32)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("GraderTemplateId") = Value
        End Set
    End Property

    <DisplayName("Packrun Type")>
    <RadPropertyKey(TABLE_NAME, "PackrunTypeId")>
    <UIHint("DDLPackrunTypes")>
    <RadListFilter(True, 0)>
    Public Property PackrunTypeId() As Integer
        Get
            Return CType(mDataRow("PackrunTypeId"), Int32)
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PackrunTypeId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Same cached lookup as Facility, keyed on PackrunTypeId, whose column default -1 gives a
    ''' blank PackrunType.
    ''' </summary>
    Public ReadOnly Property PackrunType() As PackrunType
        Get
            If _packrunType Is Nothing Then
                _packrunType = New PackrunType(mSysArgs, mDbTransaction)
                _packrunType.AddNew()
            End If

            With _packrunType

                If CType(.ID, Integer) <> PackrunTypeId Then
                    If PackrunTypeId = -1 Then
                        .AddNew()
                    Else

                        Dim res As IMethodResult = .OpenRecord(PackrunTypeId)
                        If Not res.Result = IMethodResult.MethodResultStatus.Successful Then
                            _packrunType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If
                    End If
                End If

            End With
            Return _packrunType
        End Get
    End Property

    <DisplayName("Enable Distance Filling")>
    <RadPropertyKey(TABLE_NAME, "EnableDistanceFilling")>
    <UIHint("CheckBox")>
    Public Property EnableDistanceFilling() As Boolean
        Get
            Return CType(mDataRow("EnableDistanceFilling"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("EnableDistanceFilling") = Value
        End Set
    End Property

    <DisplayName("Enable Weight At Packjob")>
    <RadPropertyKey(TABLE_NAME, "EnableWeightAtPackjob")>
    <UIHint("CheckBox")>
    Public Property EnableWeightAtPackjob() As Boolean
        Get
            Return CType(mDataRow("EnableWeightAtPackjob"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("EnableWeightAtPackjob") = Value
        End Set
    End Property

    <DisplayName("Auto Populate Reference On Bin Filling")>
    <RadPropertyKey(TABLE_NAME, "AutoPopulateReferenceOnBinFilling")>
    <UIHint("CheckBox")>
    Public Property AutoPopulateReferenceOnBinFilling() As Boolean
        Get
            Return CType(mDataRow("AutoPopulateReferenceOnBinFilling"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("AutoPopulateReferenceOnBinFilling") = Value
        End Set
    End Property
#End Region

#Region " Overridden Public Methods "

    ''' <summary>
    ''' Starts a blank record. OldId 0 and mbIsNew True make the next SaveRecord insert.
    ''' CreatedDateTime takes the local clock because its column has no default, and DeletedDate is
    ''' set to EmptyDateValue so the new record reads as not deleted.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = EmptyDateValue

    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. Every column keeps its value, but GraderId and
    ''' OldId become 0 and mbIsNew is set, so the next SaveRecord inserts. The copy still carries
    ''' the source's GraderCode, which the duplicate-code check compares against the other rows.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("GraderId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without a query; any other value must convert to Integer. The id filter
    ''' is then checked through the FilterArguments overload.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CType(value, Integer)
        End With

        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A throwaway Grader supplies only a blank row of its table, so the base overload fills
    ''' dataRow from a row shaped by mDataTableInit, limited to the FieldNames columns.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim tempDataRow = (New Grader(mSysArgs, mDbTransaction)).mDataTable.NewRow()
        InitDataRow(dataRow, tempDataRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Resolves a GraderCode to its GraderId through the generic base lookup, typed as Int32.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Int32)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' An id of 0, which is what an unsaved record's ID reads, returns Failed without touching the
    ''' database. Other values must convert to Integer: Nothing converts to 0 and is rejected the
    ''' same way, while a non-numeric string or DBNull throws.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CType(value, Integer) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CType(value, Integer)
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Code lookup through the same filter path; the GraderCode filter sends the code as
    ''' AnsiString.
    ''' </summary>
    Public Function OpenRecordByGraderCode(ByVal graderCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .GraderCode = graderCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function RecordExistsForGraderCode(ByVal graderCode As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .GraderCode = graderCode
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord
    End Function


    ''' <summary>
    ''' For other client types the steps run in a fixed order: field rules, database checks, a
    ''' no-change shortcut, the INSERT or UPDATE, reading back the generated id and row version, the
    ''' audit entry, AcceptChanges, then the broadcast. Errors return a MethodResult built from the
    ''' list before any SQL runs.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim result As IMethodResult = New MethodResult
        ' The action is fixed from mbIsNew before saving, because a successful save clears
        ' mbIsNew. The same value goes to the audit entry and to the broadcast.
        Dim objectAction As IObjectEvents.zalbeRexAction

        ' BroadCast message if Added or Updated.
        If mbIsNew Then
            objectAction = IObjectEvents.zalbeRexAction.Added
        Else
            objectAction = IObjectEvents.zalbeRexAction.Updated
        End If

        ' Web and Mobile clients hand the whole save to DalvaVanProvider, so none of the
        ' validation or SQL below runs in this process for them.
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                Dim res As New MethodResult
                ' The broadcast happens only after the provider reports success, and it sends ID
                ' as this object holds it after the provider call.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, res.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(objectAction, ID)
                    End If
                    res.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    res.Result = IMethodResult.MethodResultStatus.Unsuccessful
                End If
                Return res

            Case Else



                ReOpenRequired = False ' Set this flag to true if the save failed due to concurrency error or a unique constraint error on the database

                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ' ValidateRecordUsingDatabase appends to the same list, so field errors, the
                ' duplicate-code error and the stale-timestamp error come back together in one
                ' result.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If


                ' This shortcut comes after validation, so an unchanged record still runs the
                ' duplicate-code and timestamp queries. It returns Successful without writing,
                ' auditing or broadcasting.
                If Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                Try

                    ' -----------------------------------------------------------------------
                    ' Create the DB Command
                    ' -----------------------------------------------------------------------
                    Dim myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' For an update, zero means the WHERE on GraderId and ConcurTimeStamp matched
                    ' no row. ReOpenRequired tells the caller to reload before retrying, and the
                    ' row keeps its unsaved values.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ' Whoops, record has been modified or deleted by another user.
                        ReOpenRequired = True
                        Return (New MethodResult(IMethodResult.MethodResultStatus.NoRecordsUpdated))
                    End If


                    ' -----------------------------------------------------------------------
                    ' Retreive the updatable values populated by the database
                    ' -----------------------------------------------------------------------
                    If mbIsNew Then
                        ' Only inserts read ReturnId, which SCOPE_IDENTITY fills in the INSERT
                        ' batch. Updates leave GraderId as it was.
                        mDataRow("GraderId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If

                    If "ConcurTimeStamp".Length > 0 Then
                        ' The new row version is stored before AcceptChanges so the next UPDATE
                        ' compares against what the database now holds. Without it, a second save
                        ' from this instance would match no row and return NoRecordsUpdated.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    ' The audit entry is written while the row still holds its pending changes.
                    ' AcceptChanges afterwards makes the current values the row's original values.
                    SaveRecordAudit(objectAction)

                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Broadcast(objectAction, Me.ID)
                    End If

                    ' OldId now names the saved row, so a later UPDATE's @WhereId and
                    ' IsTimeStampCurrent target it. Clearing mbIsNew switches the next save to
                    ' UPDATE.
                    OldId = Me.ID
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Catch ex As Exception
                    ' mbIsNew and OldId change only after every step has succeeded. On an
                    ' exception they keep their earlier values even if GraderId or the stamp in
                    ' the row were already updated.
                    result = New MethodResult("Error Saving Grader", ex)
                End Try

                Return result
        End Select

    End Function

    ''' <summary>
    ''' Local path: each checked id with no record gets AddNew and a non-broadcasting SaveRecord,
    ''' and each unchecked id that exists is deleted through DeleteRecordsByFilterArguments with
    ''' EnforceDelete set. The first failure is returned at once, so ids handled before it stay
    ''' changed.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                Dim res As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, res.ErrorMessage) Then
                    res.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    res.Result = IMethodResult.MethodResultStatus.Unsuccessful
                End If
                Return res

            Case Else

        End Select

        Dim parent_Id As Integer = CType(parentId, Integer)
        Dim filterArgs As New FilterArguments

        With filterArgs
            For i As Integer = 0 To checkedValues.Length - 1
                Dim selectedId As Integer = CType(checkedValues(i), Integer)
                .ClearFilterParameters()
                .Id = selectedId
                If Not RecordExists(filterArgs) Then
                    AddNew()
                    Dim res As IMethodResult = SaveRecord(False)
                    If Not res.Result = IMethodResult.MethodResultStatus.Successful Then

                        Return res
                    End If
                End If
            Next

            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim unSelectedId As Integer = CType(unCheckedValues(i), Integer)
                .ClearFilterParameters()
                .Id = unSelectedId
                If RecordExists(filterArgs) Then
                    ' EnforceDelete is set on this instance and never reset here, so later
                    ' DeleteRecord and GetDeleteFilterArguments calls on the same object also run
                    ' as enforced.
                    EnforceDelete = True
                    Dim res As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If Not res.Result = IMethodResult.MethodResultStatus.Successful Then

                        Return res
                    End If
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function


    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sql As New StringBuilder

        sql.Append("INSERT INTO [dbo].[Grader](")
        sql.Append("GraderCode")
        sql.Append(", GraderDescription")
        sql.Append(", DeletedDate")
        sql.Append(", PackActivationRequired")
        sql.Append(", FacilityId")
        sql.Append(", ShowOnEvdaniaBintip")
        sql.Append(", CommsMethodId")
        sql.Append(", IpAddress")
        sql.Append(", Port")
        sql.Append(", StayConnectedToPrinters")
        sql.Append(", WorkstationName")
        sql.Append(", RecurringPackrun")
        sql.Append(", PackrunCreationFrequencyId")
        sql.Append(", PlantingId")
        sql.Append(", BatchId")
        sql.Append(", GraderTemplateId")
        sql.Append(", PackrunTypeId")
        sql.Append(", EnableDistanceFilling")
        sql.Append(", EnableWeightAtPackjob")
        sql.Append(", AutoPopulateReferenceOnBinFilling")
        sql.Append(") VALUES(")
        sql.Append(" @GraderCode")
        sql.Append(", @GraderDescription")
        sql.Append(", @DeletedDate")
        sql.Append(", @PackActivationRequired")
        sql.Append(", @FacilityId")
        sql.Append(", @ShowOnEvdaniaBintip")
        sql.Append(", @CommsMethodId")
        sql.Append(", @IpAddress")
        sql.Append(", @Port")
        sql.Append(", @StayConnectedToPrinters")
        sql.Append(", @WorkstationName")
        sql.Append(", @RecurringPackrun")
        sql.Append(", @PackrunCreationFrequencyId")
        sql.Append(", @PlantingId")
        sql.Append(", @BatchId")
        sql.Append(", @GraderTemplateId")
        sql.Append(", @PackrunTypeId")
        sql.Append(", @EnableDistanceFilling")
        sql.Append(", @EnableWeightAtPackjob")
        sql.Append(", @AutoPopulateReferenceOnBinFilling")
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Grader] WHERE GraderId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sql As New StringBuilder
        sql.Append("UPDATE [dbo].[Grader] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        sql.Append(" WHERE GraderId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Grader] WHERE GraderId=@WhereId")

        Dim myDbCommand = myDb.GetSqlStringCommand(sql.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "GraderCode", DbType.String, GraderCode)
        myDb.AddInParameter(myDbCommand, "GraderDescription", DbType.String, GraderDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "PackActivationRequired", DbType.Boolean, PackActivationRequired)
        myDb.AddInParameter(myDbCommand, "FacilityId", DbType.Int32, FacilityId)
        myDb.AddInParameter(myDbCommand, "ShowOnEvdaniaBintip", DbType.Boolean, ShowOnEvdaniaBintip)
        myDb.AddInParameter(myDbCommand, "CommsMethodId", DbType.Int32, CommsMethodId)
        myDb.AddInParameter(myDbCommand, "IpAddress", DbType.String, IpAddress)
        myDb.AddInParameter(myDbCommand, "Port", DbType.Int32, Port)
        myDb.AddInParameter(myDbCommand, "StayConnectedToPrinters", DbType.Boolean, StayConnectedToPrinters)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, WorkstationName)
        myDb.AddInParameter(myDbCommand, "RecurringPackrun", DbType.Boolean, RecurringPackrun)
        myDb.AddInParameter(myDbCommand, "PackrunCreationFrequencyId", DbType.Int32, PackrunCreationFrequencyId)
        myDb.AddInParameter(myDbCommand, "PlantingId", DbType.Int32, PlantingId)
        myDb.AddInParameter(myDbCommand, "BatchId", DbType.Int32, BatchId)
        myDb.AddInParameter(myDbCommand, "GraderTemplateId", DbType.Int32, GraderTemplateId)
        myDb.AddInParameter(myDbCommand, "PackrunTypeId", DbType.Int32, PackrunTypeId)
        myDb.AddInParameter(myDbCommand, "EnableDistanceFilling", DbType.Boolean, EnableDistanceFilling)
        myDb.AddInParameter(myDbCommand, "EnableWeightAtPackjob", DbType.Boolean, EnableWeightAtPackjob)
        myDb.AddInParameter(myDbCommand, "AutoPopulateReferenceOnBinFilling", DbType.Boolean, AutoPopulateReferenceOnBinFilling)
        Dim parameter As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            parameter.Direction = ParameterDirection.Output
        Else
            parameter.Direction = ParameterDirection.InputOutput
            parameter.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Field checks only, with no database access. Each failing rule adds its own entry. Example: a
    ''' recurring grader with code and description filled and every other value left at its column
    ''' default (CommsMethodId 0, PackrunCreationFrequencyId 0, PlantingId -1, BatchId -1,
    ''' GraderTemplateId 0, PackrunTypeId -1) gets six errors: Comms Method plus the five recurring
    ''' ones.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Me.GraderCode) Then
            errors.Add(New ValidateRecordResult("GraderCode", "Code must be specified."))
        End If

        If String.IsNullOrEmpty(Me.GraderDescription) Then
            errors.Add(New ValidateRecordResult("GraderDescription", "Description must be specified."))
        End If

        If Me.FacilityId = 0 Then
            errors.Add(New ValidateRecordResult("FacilityId", "Facility must be specified."))
        End If

        If Me.CommsMethodId = 0 Then
            errors.Add(New ValidateRecordResult("CommsMethodId", "Comms Method must be specified."))
        End If


        ' The recurring rules test <= 0, so both the -1 and 0 column defaults count as not
        ' specified.
        If Me.RecurringPackrun Then
            If Me.PackrunCreationFrequencyId <= 0 Then
                errors.Add(New ValidateRecordResult("PackrunCreationFrequencyId", "Creation Frequency must be specified."))
            End If

            If Me.PlantingId <= 0 Then
                errors.Add(New ValidateRecordResult("PlantingId", "Planting must be specified."))
            End If

            If Me.BatchId <= 0 Then
                errors.Add(New ValidateRecordResult("BatchId", "Batch must be specified."))
            End If

            If Me.GraderTemplateId <= 0 Then
                errors.Add(New ValidateRecordResult("GraderTemplateId", "Grader Template must be specified."))
            End If

            If Me.PackrunTypeId <= 0 Then
                errors.Add(New ValidateRecordResult("PackrunTypeId", "Packrun Type must be specified."))
            End If

        End If

        Return errors

    End Function

    ''' <summary>
    ''' Runs two queries. The duplicate check counts rows with the same GraderCode and a different
    ''' id, so an existing record does not collide with itself while a new one (ID 0) is compared
    ''' with every row. The message points users to deleted rows as possible matches. The second
    ''' check adds the concurrency error when IsTimeStampCurrent fails.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .GraderCode = Me.GraderCode
            .Id("<>") = CType(Me.ID, Integer)
        End With
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult("GraderCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Checks OldId together with the in-memory stamp, not the current GraderId. The comparison
    ''' itself is done by the FilterArguments overload.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CType(OldId, Integer)
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' Local path order: open, stop early if already deleted, check for blocking children, handle
    ''' children, run the delete command, mark deleted, audit, broadcast. OpenRecord loads into this
    ''' instance, replacing what it held. value.Equals(0) matches only a boxed Integer 0; a Long 0
    ''' goes on to OpenRecord, which rejects it after converting.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where GraderId has not been specified.")
        End If

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                Dim res As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, res.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If
                    res.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    res.Result = IMethodResult.MethodResultStatus.Unsuccessful
                End If
                Return res

            Case Else

        End Select

        Dim Result As IMethodResult
        Try

            Result = OpenRecord(value)
            ' A record whose DeletedDate is already before the server date counts as deleted, and
            ' the call returns Successful with nothing done unless EnforceDelete is set.
            If Result.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If
            If Result.Result <> IMethodResult.MethodResultStatus.Successful Then Return Result

            ' ignoreWarnings is passed as True here whatever the caller asked, so only the error
            ' lines about GraderDrop or PrintingStation children stop the delete. The caller's
            ' flag still reaches DeleteChildren.
            Result = DeleteRecordOK(value, True)
            If Not Result.Result = IMethodResult.MethodResultStatus.Successful Then
                Return Result
            End If

            ' Children are handled before the Grader row; any failure returns before the row's
            ' delete command runs.
            Result = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If Result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return Result
            End If

            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CType(value, Integer)
            End With


            ' The affected-row count is not checked, so the call still ends Successful when the
            ' command removes nothing.
            Using myDbCommand = CreateDeleteDbCommand(filterArgs)
                ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using

            RecordIsDeleted = True
            DeleteRecordAudit()

            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            ' A SqlException with this Number gets a message from
            ' CoreApplication.CreateForeignKeyConstraintErrorMessage. Any other exception is
            ' reported with its raw message.
            If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New MethodResult("Error Deleting 'Grader' Record: " & ex.Message, ex)
            End If
        End Try
    End Function


    ''' <summary>
    ''' Local path adds one error line per blocking child type, GraderDrops and PrintingStations,
    ''' each counted with Date.Now as the date. Example: 2 GraderDrops give "Grader is currently
    ''' assigned to 2 ... record(s), cannot delete" and a Failed result. With no error lines,
    ''' ignoreWarnings True returns Successful; otherwise a non-empty WarningMessage returns the
    ''' result still Failed, and an empty one returns Successful.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim Result As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, Result.ErrorMessage, Result.WarningMessage, ignoreWarnings) Then
                    Result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    Result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return Result

            Case Else


        End Select


        Dim childClassWords As String = Me.ClassNameAsWords

        Dim grdr As New GraderDrop(mSysArgs, mDbTransaction)
        Dim childCount As Integer = grdr.RecordCountByGraderId(CType(value, Integer), Date.Now)

        If childCount > 0 Then
            Result.ErrorMessage &= childClassWords & " is currently assigned to " & childCount & " " & grdr.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If


        Dim printingStationRecord As New PrintingStation(mSysArgs, mDbTransaction)
        childCount = printingStationRecord.RecordCountByGraderId(CType(value, Integer), Date.Now)

        If childCount > 0 Then
            Result.ErrorMessage &= childClassWords & " is currently assigned to " & childCount & " " & printingStationRecord.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If


        If (Len(Result.ErrorMessage) > 0) Then
            Return Result
        ElseIf ignoreWarnings Then

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf (Len(Result.WarningMessage) > 0) Then


            Return Result
        Else
            Result.Result = IMethodResult.MethodResultStatus.Successful
            Return Result
        End If
    End Function

    ''' <summary>
    ''' The base helper does the work, using a Grader created from mSysArgs alone, without
    ''' mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New Grader(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' A fresh FilterArguments carries only the condition its constructor adds. No events are
    ''' broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
#End Region

#Region " Overridden Protected Methods "

    ''' <summary>
    ''' PackJobs are kept but detached: GraderId becomes -1 and each is saved with the caller's
    ''' broadcast flag. PackrunToGrader rows are deleted, with this object's EnforceDelete copied
    ''' across. GraderDrops and PrintingStations are not touched, since DeleteRecordOK refuses the
    ''' delete while it counts any. The first failure is returned, and children handled before it
    ''' stay changed.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try

            Dim childObjectPackJob As New PackJob(mSysArgs, mDbTransaction)
            Dim packjobs = childObjectPackJob.ListAsPackJobsByGraderId(CType(value, Integer), Me.CreatedDateTime)
            For Each c In packjobs
                c.GraderId = -1
                Dim res As IMethodResult = c.SaveRecord(broadCastEvents)
                If Not res.Result = IMethodResult.MethodResultStatus.Successful Then
                    Return res
                End If
            Next

            Dim childObjectPackrunToGrader As New PackrunToGrader(mSysArgs, mDbTransaction)
            childObjectPackrunToGrader.EnforceDelete = EnforceDelete
            Dim r As IMethodResult = childObjectPackrunToGrader.DeleteRecordsByGraderId(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If Not r.Result = IMethodResult.MethodResultStatus.Successful Then
                Return r
            End If


            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Grader", ex)
        End Try
    End Function

#End Region

#Region " Public Deletes "

    ''' <summary>
    ''' With EnforceDelete, the conditions set up by the FilterArguments constructor are cleared
    ''' first; otherwise they stay in the filter used by the DeleteRecordsBy methods below.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim args As New FilterArguments
        If EnforceDelete Then
            args.ClearFilterParameters()
        End If
        Return args
    End Function


    ''' <summary>
    ''' Deletes every Grader matching this FacilityId through the base filter delete. The four
    ''' methods below follow the same pattern for their own foreign keys.
    ''' </summary>
    Public Function DeleteRecordsByFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.FacilityId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByCommsMethodId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.CommsMethodId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPlantingId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PlantingId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByBatchId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.BatchId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPackrunTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PackrunTypeId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region " Re-Activate Methods "

    ''' <summary>
    ''' Works on a separate Grader, so this instance's row is not changed. It opens the record,
    ''' clears DeletedDate, saves, then reactivates children using the old deletion time minus one
    ''' minute. Example: a grader deleted at 10:30 passes 10:29 to ReActivateChildRecords. A failed
    ''' open or save throws ApplicationException before any child is touched.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)

        If Not "DeletedDate".Length = 0 Then
            Dim Obj As New Grader(mSysArgs, mDbTransaction)
            Dim res As IMethodResult = Obj.OpenRecord(value)

            If Not res.Result = IMethodResult.MethodResultStatus.Successful Then
                Throw New ApplicationException(res.ErrorMessage)
            End If

            ' Read before DeletedDate is cleared on the next line; reading it afterwards would
            ' give EmptyDateValue.
            Dim previousDeletedDate As Date = Obj.DeletedDate.AddMinutes(-1)
            Obj.DeletedDate = EmptyDateValue
            res = Obj.SaveRecord()

            If Not res.Result = IMethodResult.MethodResultStatus.Successful Then
                Throw New ApplicationException(res.ErrorMessage)
            End If

            ReActivateChildRecords(value, previousDeletedDate)

        End If
    End Sub

#End Region

#Region " Public List Function "
    ''' <summary>
    ''' Returns an IQueryable over an already loaded array: the SQL runs at once, and further LINQ
    ''' operators work in memory, not in the database.
    ''' </summary>
    Public Function Graders() As IQueryable(Of Grader)
        Return Graders(New FilterArguments)
    End Function

    ''' <summary>
    ''' Loads every matching row with the full column list and opens one Grader per row from its
    ''' DataRow, sharing this instance's mSysArgs and transaction. No ORDER BY is applied.
    ''' </summary>
    Private Function Graders(ByVal filterArgs As IFilterArguments) As IQueryable(Of Grader)

        Dim records As New List(Of Grader)
        Dim sql As String = "SELECT  GraderId, GraderCode, GraderDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, PackActivationRequired, FacilityId, ShowOnEvdaniaBintip, CommsMethodId, IpAddress, Port, StayConnectedToPrinters, WorkstationName, RecurringPackrun, PackrunCreationFrequencyId, PlantingId, BatchId, GraderTemplateId, PackrunTypeId, EnableDistanceFilling, EnableWeightAtPackjob, AutoPopulateReferenceOnBinFilling FROM [dbo].[Grader]"
        Dim orderByList As String = String.Empty
        Dim datTable As DataTable


        Using myDbCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderByList)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Dim newclass As Grader

        For Each row As DataRow In datTable.Rows
            newclass = New Grader(mSysArgs, mDbTransaction)
            newclass.OpenRecordByDataRow(row)
            records.Add(newclass)
        Next
        Return records.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Local path for other client types: only the default list query is available, and GraderId -1
    ''' is always excluded from it.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else


        End Select

        Dim sqlList, sqlOrderBy As String, sGroupBy, sqlWhere As String
        ' Only an empty OptionalStringArgument is supported; any other value throws
        ' SystemException.
        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                sqlList = LIST_SQL
                sqlOrderBy = LIST_SQL_ORDER_BY
                sGroupBy = String.Empty
                If filterArgs Is Nothing Then
                    filterArgs = New FilterArguments
                End If
                ' Adds GraderId <> -1 to the caller's own filter object, so the -1 row is left out
                ' of this list, and the condition stays on that object if the caller reuses it.
                filterArgs.FilterParameters.add(New FilterParameter(TABLE_NAME, "GraderId", DbType.Int32, -1, "<>"))
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

        Dim datTable As DataTable
        Using myDbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlList, sqlWhere, sqlOrderBy, sGroupBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Return datTable

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' The first sqlList and sqlOrderBy are replaced before use, so the combo table carries ID,
    ''' Code and Description ordered by code and then description. Unlike ListAsDataTable it keeps
    ''' GraderId -1; the excludeNARecord overloads further down add that exclusion.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sqlList, sqlOrderBy, sqlGroupBy, sqlWhere As String

        Select Case filterArgs.OptionalStringArgument

            Case String.Empty
                sqlGroupBy = ""
                sqlOrderBy = ""

                sqlList = "SELECT  [dbo].[Grader].GraderId As [ID], " &
                "[dbo].[Grader].GraderCode AS [Code] " &
                "FROM [dbo].[Grader]"

                sqlOrderBy = " ORDER BY [dbo].[Grader].GraderCode ASC"

                sqlList = "SELECT  [dbo].[Grader].GraderId As [ID], " &
                "[dbo].[Grader].GraderCode AS [Code], " &
                "[dbo].[Grader].GraderDescription AS [Description] " &
                "FROM [dbo].[Grader]"

                sqlOrderBy = " ORDER BY [dbo].[Grader].GraderCode ASC, [dbo].[Grader].GraderDescription ASC"

                If filterArgs Is Nothing Then
                    filterArgs = New FilterArguments
                End If



            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sqlWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sqlList, sqlWhere, sqlOrderBy, sqlGroupBy)
    End Function

    ''' <summary>
    ''' Uniqueness within an in-memory table is judged on GraderCode alone, after
    ''' GetMappedFieldNames translates it to the table's column name. It is Overridable, so a
    ''' subclass can use a wider key.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim fields As String() = {"GraderCode"}
        fields = GetMappedFieldNames(fields)
        Return IsRecordUniqueInDataTable(datTable, row, fields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim sqlOrderBy As String = String.Empty
        Return FetchList(filterArgs, sqlOrderBy)
    End Function

    ''' <summary>
    ''' Nothing becomes a fresh FilterArguments. The second sqlList is the one sent, so the result
    ''' has the shorter column set and INNER JOINs to Facility and CommsMethod: a grader with no
    ''' matching row in either table is left out. orderBySql passes straight through.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Dim sqlList As String, sqlGroupBy As String, sqlWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                sqlList = "SELECT [dbo].[Grader].GraderId AS [ID], [dbo].[Grader].GraderCode AS [Code], [dbo].[Grader].GraderDescription AS [Description], [dbo].[Grader].DeletedDate AS [Deleted Date], [dbo].[Grader].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[Grader].PackActivationRequired AS [Pack Activation Required], [dbo].[Facility].FacilityId, [dbo].[Facility].FacilityDescription AS [Facility], [dbo].[Grader].ShowOnEvdaniaBintip AS [Show On Evdania Bintip], [dbo].[CommsMethod].CommsMethodId, [dbo].[CommsMethod].CommsMethodDescription AS [Comms Method], [dbo].[Grader].IpAddress AS [Ip Address], [dbo].[Grader].Port AS [Port], [dbo].[Grader].StayConnectedToPrinters AS [Stay Connected To Printers], [dbo].[Grader].WorkstationName AS [Workstation Name], [dbo].[Grader].RecurringPackrun AS [Recurring Packrun], [dbo].[Grader].PackrunCreationFrequencyId AS [Packrun Creation Frequency], [dbo].[Planting].PlantingId, [dbo].[Planting].PlantingCode AS [Planting], [dbo].[Batch].BatchId, [dbo].[Batch].BatchCode AS [Batch], [dbo].[Grader].GraderTemplateId AS [Template], [dbo].[PackrunType].PackrunTypeID, [dbo].[PackrunType].PackrunTypeDescription AS [Packrun Type], [dbo].[Grader].EnableDistanceFilling AS [Enable Distance Filling], [dbo].[Grader].EnableWeightAtPackjob AS [Enable Weight At Packjob], [dbo].[Grader].AutoPopulateReferenceOnBinFilling AS [Auto Populate Reference On Bin Filling] FROM [dbo].[Grader]  INNER JOIN dbo.[Facility] ON [dbo].[Grader].[FacilityId] = dbo.[Facility].[FacilityId] INNER JOIN dbo.[CommsMethod] ON [dbo].[Grader].[CommsMethodId] = dbo.[CommsMethod].[CommsMethodId] LEFT OUTER JOIN dbo.[Planting] ON [dbo].[Grader].[PlantingId] = dbo.[Planting].[PlantingId] LEFT OUTER JOIN dbo.[Batch] ON [dbo].[Grader].[BatchId] = dbo.[Batch].[BatchId] LEFT OUTER JOIN dbo.[PackrunType] ON [dbo].[Grader].[PackrunTypeId] = dbo.[PackrunType].[PackrunTypeID]"
                sqlGroupBy = ""
                sqlList = "SELECT [dbo].[Grader].GraderId AS [ID], [dbo].[Grader].GraderCode AS [Code], [dbo].[Grader].GraderDescription AS [Description], [dbo].[Grader].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[Facility].FacilityId, [dbo].[Facility].FacilityDescription AS [Facility], [dbo].[Grader].PackActivationRequired AS [Pack Activation Required], [dbo].[Grader].EnableDistanceFilling AS [Enable Distance Filling], [dbo].[Grader].EnableWeightAtPackjob AS [Enable Weight At Packjob], [dbo].[Grader].ShowOnEvdaniaBintip AS [Show On Evdania Bintip], [dbo].[CommsMethod].CommsMethodId, [dbo].[CommsMethod].CommsMethodDescription AS [Comms Method], [dbo].[Grader].IpAddress AS [Ip Address], [dbo].[Grader].Port AS [Port], [dbo].[Grader].WorkstationName AS [Workstation Name], [dbo].[Grader].DeletedDate AS [Deleted Date], [dbo].[Grader].AutoPopulateReferenceOnBinFilling AS [Auto Populate Reference On Bin Filling] FROM [dbo].[Grader]  INNER JOIN dbo.[Facility] ON [dbo].[Grader].[FacilityId] = dbo.[Facility].[FacilityId] INNER JOIN dbo.[CommsMethod] ON [dbo].[Grader].[CommsMethodId] = dbo.[CommsMethod].[CommsMethodId]"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sqlList, sqlWhere, orderBySql, sqlGroupBy)
    End Function

    ''' <summary>
    ''' No fetch names are defined for the local path, so every such call throws SystemException
    ''' naming the fetch and the type. Only the provider path returns data.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else

        End Select
        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
        End Select
    End Function

    ''' <summary>
    ''' Locally every method name is unsupported: errmsg names it and the call returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else

        End Select
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Same as the string overload: locally every fetch name sets errMsg and returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else

        End Select
        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing rather than a new FilterArguments, so CreateCommand gets no filter object at
    ''' all and none of the constructor's conditions apply.
    ''' </summary>
    Public Function ListAsGraders() As List(Of Grader)
        Return ListAsGraders(Nothing)
    End Function

    ''' <summary>
    ''' Same loading loop as the IQueryable Graders, returning the List itself.
    ''' </summary>
    Private Function ListAsGraders(ByVal filterArgs As IFilterArguments) As List(Of Grader)

        Dim records As New List(Of Grader)
        Dim sql As String = "SELECT  GraderId, GraderCode, GraderDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, PackActivationRequired, FacilityId, ShowOnEvdaniaBintip, CommsMethodId, IpAddress, Port, StayConnectedToPrinters, WorkstationName, RecurringPackrun, PackrunCreationFrequencyId, PlantingId, BatchId, GraderTemplateId, PackrunTypeId, EnableDistanceFilling, EnableWeightAtPackjob, AutoPopulateReferenceOnBinFilling FROM [dbo].[Grader]"
        Dim orderByList As String = String.Empty
        Dim datTable As DataTable


        Using myDbCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderByList)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Dim newclass As Grader
        For Each row As DataRow In datTable.Rows
            newclass = New Grader(mSysArgs, mDbTransaction)
            newclass.OpenRecordByDataRow(row)
            records.Add(newclass)
        Next
        Return records

    End Function

    ''' <summary>
    ''' Columns are chosen by the base FetchListWithProperties from propertyList. Its result is cast
    ''' to DataTable, so anything else throws, and each row is then opened into its own Grader.
    ''' </summary>
    Public Function ListAsGradersWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of Grader)
        Dim records As New List(Of Grader)
        Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

        Dim newclass As Grader
        For Each row As DataRow In datTable.Rows
            newclass = New Grader(mSysArgs, mDbTransaction)
            newclass.OpenRecordByDataRow(row)
            records.Add(newclass)
        Next
        Return records
    End Function

    ''' <summary>
    ''' The ByDeletedDate methods keep rows whose DeletedDate is on or after value. The IQueryable,
    ''' DataTable, List and combo-table forms all use the same condition.
    ''' </summary>
    Public Function GradersByDeletedDate(ByVal value As Date) As IQueryable(Of Grader)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Graders(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsGradersByDeletedDate(ByVal value As Date) As List(Of Grader)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsGraders(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' The ByFacilityId, ByCommsMethodId, ByPlantingId, ByBatchId and ByPackrunTypeId groups add
    ''' equality on the foreign key to the DeletedDate &gt;= condition, each in the same four forms.
    ''' The DataTable forms go through ListAsDataTable, which also drops GraderId -1; the combo
    ''' forms keep it.
    ''' </summary>
    Public Function GradersByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Grader)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return Graders(filterArgs)
    End Function

    Public Function ListAsDataTableByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsGradersByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Grader)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return ListAsGraders(filterArgs)
    End Function

    Public Function FetchListForComboControlByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function GradersByCommsMethodId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Grader)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CommsMethodId("=") = value
        Return Graders(filterArgs)
    End Function

    Public Function ListAsDataTableByCommsMethodId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CommsMethodId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsGradersByCommsMethodId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Grader)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CommsMethodId("=") = value
        Return ListAsGraders(filterArgs)
    End Function

    Public Function FetchListForComboControlByCommsMethodId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CommsMethodId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function GradersByPlantingId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Grader)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PlantingId("=") = value
        Return Graders(filterArgs)
    End Function

    Public Function ListAsDataTableByPlantingId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PlantingId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsGradersByPlantingId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Grader)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PlantingId("=") = value
        Return ListAsGraders(filterArgs)
    End Function

    Public Function FetchListForComboControlByPlantingId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PlantingId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function GradersByBatchId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Grader)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return Graders(filterArgs)
    End Function

    Public Function ListAsDataTableByBatchId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsGradersByBatchId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Grader)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return ListAsGraders(filterArgs)
    End Function

    Public Function FetchListForComboControlByBatchId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function GradersByPackrunTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Grader)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunTypeId("=") = value
        Return Graders(filterArgs)
    End Function

    Public Function ListAsDataTableByPackrunTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunTypeId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsGradersByPackrunTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Grader)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunTypeId("=") = value
        Return ListAsGraders(filterArgs)
    End Function

    Public Function FetchListForComboControlByPackrunTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunTypeId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " Public RecordCount "

    ''' <summary>
    ''' Counts with the same DeletedDate &gt;= condition as the ByDeletedDate lists.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region " Public Child RecordCounts "

    ''' <summary>
    ''' Each child count uses the same two conditions as the matching list methods, so a count and
    ''' its list agree.
    ''' </summary>
    Public Function RecordCountByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByCommsMethodId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CommsMethodId("=") = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByPlantingId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PlantingId("=") = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByBatchId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByPackrunTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunTypeId("=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region "Class Constructor"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base set-up first, then sets ClassNameAsWords for messages and turns on
    ''' UsesDeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Same column list as FieldNames.OpenRecordSelect and the list loaders. A new column has to be
    ''' added to these, to mDataTableInit, the INSERT text, the parameters and FieldNames.ToArray
    ''' together.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        GetOpenRecordSelect = "SELECT  GraderId, GraderCode, GraderDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, PackActivationRequired, FacilityId, ShowOnEvdaniaBintip, CommsMethodId, IpAddress, Port, StayConnectedToPrinters, WorkstationName, RecurringPackrun, PackrunCreationFrequencyId, PlantingId, BatchId, GraderTemplateId, PackrunTypeId, EnableDistanceFilling, EnableWeightAtPackjob, AutoPopulateReferenceOnBinFilling FROM [dbo].[Grader]"
    End Function

    ''' <summary>
    ''' The getter converts the current row to a dictionary. The setter creates the row with NewData
    ''' when none exists, copies the dictionary in, then derives state: OldId takes the incoming id,
    ''' GraderId 0 means new (insert next), and anything else means update. Example: GraderId 12
    ''' gives OldId 12 and mbIsNew False, so SaveRecord updates WHERE GraderId = 12.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))

            If mDataRow Is Nothing Then
                NewData()
            End If

            RecordDataToDataRow(value, mDataRow)

            OldId = ID()
            If CType(mDataRow("GraderId"), Integer) = 0 Then
                mbIsNew = True
            Else
                mbIsNew = False
            End If

            RecordIsDeleted = DeletedDate <> EmptyDateValue

        End Set
    End Property

    ''' <summary>
    ''' Defines the row every property reads. The defaults set what a new row holds: GraderId 0, so
    ''' ID reads 0; FacilityId, PlantingId, BatchId and PackrunTypeId -1, the parent properties'
    ''' none value; CommsMethodId, PackrunCreationFrequencyId, GraderTemplateId and Port 0; empty
    ''' strings; False flags; and DeletedDate EmptyDateValue. CreatedDateTime has no default, which
    ''' is why AddNew sets it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable.Columns
            .Add(New DataColumn("GraderId", GetType(Integer)) With {.DefaultValue = 0})
            .Add(New DataColumn("GraderCode", GetType(String)) With {.DefaultValue = ""})
            .Add(New DataColumn("GraderDescription", GetType(String)) With {.DefaultValue = ""})
            .Add(New DataColumn("DeletedDate", GetType(DateTime)) With {.DefaultValue = EmptyDateValue})
            .Add(New DataColumn("CreatedDateTime", GetType(DateTime)))
            .Add(New DataColumn("ConcurTimeStamp", GetType(Byte())) With {.DefaultValue = Nothing})
            .Add(New DataColumn("PackActivationRequired", GetType(Boolean)) With {.DefaultValue = False})
            .Add(New DataColumn("FacilityId", GetType(Integer)) With {.DefaultValue = -1})
            .Add(New DataColumn("ShowOnEvdaniaBintip", GetType(Boolean)) With {.DefaultValue = False})
            .Add(New DataColumn("CommsMethodId", GetType(Integer)) With {.DefaultValue = 0})
            .Add(New DataColumn("IpAddress", GetType(String)) With {.DefaultValue = ""})
            .Add(New DataColumn("Port", GetType(Integer)) With {.DefaultValue = 0})
            .Add(New DataColumn("StayConnectedToPrinters", GetType(Boolean)) With {.DefaultValue = False})
            .Add(New DataColumn(Grader.DISPLAY_FIELDNAME, GetType(String)) With {.DefaultValue = ""})
            .Add(New DataColumn("RecurringPackrun", GetType(Boolean)) With {.DefaultValue = False})
            .Add(New DataColumn("PackrunCreationFrequencyId", GetType(Integer)) With {.DefaultValue = 0})
            .Add(New DataColumn("PlantingId", GetType(Integer)) With {.DefaultValue = -1})
            .Add(New DataColumn("BatchId", GetType(Integer)) With {.DefaultValue = -1})
            .Add(New DataColumn("GraderTemplateId", GetType(Integer)) With {.DefaultValue = 0})
            .Add(New DataColumn("PackrunTypeId", GetType(Integer)) With {.DefaultValue = -1})
            .Add(New DataColumn("EnableDistanceFilling", GetType(Boolean)) With {.DefaultValue = False})
            .Add(New DataColumn("EnableWeightAtPackjob", GetType(Boolean)) With {.DefaultValue = False})
            .Add(New DataColumn("AutoPopulateReferenceOnBinFilling", GetType(Boolean)) With {.DefaultValue = False})
        End With
    End Sub

#End Region

#Region " Custom Methods "

    ''' <summary>
    ''' Lists GraderDrops, PackJobs, PackrunToGraders and PrintingStations for this grader with the
    ''' given date, and calls each child's own ReActivateRecord in turn. An exception from any child
    ''' stops the remaining ones.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        Dim childObjectGraderDrop As New GraderDrop(mSysArgs, mDbTransaction)
        Dim graderDropList As List(Of GraderDrop) = childObjectGraderDrop.ListAsGraderDropsByGraderId(CType(value, Integer), originalDeletedDate)
        For Each child As GraderDrop In graderDropList
            child.ReActivateRecord(child.ID)
        Next

        Dim childObjectPackJob As New PackJob(mSysArgs, mDbTransaction)
        Dim packJobList As List(Of PackJob) = childObjectPackJob.ListAsPackJobsByGraderId(CType(value, Integer), originalDeletedDate)
        For Each child As PackJob In packJobList
            child.ReActivateRecord(child.ID)
        Next

        Dim childObjectPackrunToGrader As New PackrunToGrader(mSysArgs, mDbTransaction)
        Dim packrunToGraderList As List(Of PackrunToGrader) = childObjectPackrunToGrader.ListAsPackrunToGradersByGraderId(CType(value, Integer), originalDeletedDate)
        For Each child As PackrunToGrader In packrunToGraderList
            child.ReActivateRecord(child.ID)
        Next

        Dim childObjectPrintingStation As New PrintingStation(mSysArgs, mDbTransaction)
        Dim printingStationList As List(Of PrintingStation) = childObjectPrintingStation.ListAsPrintingStationsByGraderId(CType(value, Integer), originalDeletedDate)
        For Each child As PrintingStation In printingStationList
            child.ReActivateRecord(child.ID)
        Next
    End Sub

    ''' <summary>
    ''' Uses the same SQL as ListAsDataTable but skips the client-type switch, the
    ''' OptionalStringArgument check and the GraderId -1 exclusion, so the -1 row can appear here.
    ''' </summary>
    Public Function ListAsDataTableTablet(ByVal filterArgs As IFilterArguments) As DataTable
        Dim datTable As DataTable
        Dim sqlList As String = LIST_SQL
        Dim sqlOrderBy As String = LIST_SQL_ORDER_BY
        Dim sqlGroupBy As String = ""
        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Using myDbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlList, sqlWhere, sqlOrderBy, sqlGroupBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Return datTable
    End Function

    ''' <summary>
    ''' Highest ConcurTimeStamp in the whole table; the query has no condition, so deleted rows
    ''' count too. mSysArgs is cast to SystemArguments to reach its Database, so any other
    ''' ISystemArguments implementation throws InvalidCastException.
    ''' </summary>
    Public Function GetMaxTimestamp() As Byte()
        Dim sql As String = "SELECT MAX(ConcurTimeStamp) FROM Grader"
        Dim myDb As Database = CType(mSysArgs, SystemArguments).Db
        Try
            Dim myDbCommand As Common.DbCommand = myDb.GetSqlStringCommand(sql)
            Return Data.ExecuteScalar(Of Byte())(mSysArgs, mDbTransaction, myDbCommand, Nothing)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' excludeNARecord True adds Id &lt;&gt; -1, which keeps the -1 row out of the combo list that
    ''' the plain overload includes. The DeletedDate overload below does the same.
    ''' </summary>
    Public Function FetchListForComboControlByFacilityId(ByVal value As Integer, ByVal deletedDate As Date, ByVal excludeNARecord As Boolean) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .FacilityId("=") = value
            If excludeNARecord Then
                .Id("<>") = -1
            End If
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date, ByVal excludeNARecord As Boolean) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
            If excludeNARecord Then
                .Id("<>") = -1
            End If
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Works through the sysArgs argument rather than this instance's mSysArgs. After closing older
    ''' packruns, each grader with RecurringPackrun and PackrunCreationFrequencyId 1 that has no
    ''' packrun for its planting today gets an inactive packrun ending at the end of the day, a
    ''' PackrunToGrader link, and pack jobs copied from its template. Any thrown error ends the run
    ''' as Unsuccessful, and work saved before it stays.
    ''' </summary>
    Public Function CreateReoccuringPackrunByGrader(ByVal sysArgs As ISystemArguments, Optional ByVal facilityid As Integer = -1) As IMethodResult
        Dim result As IMethodResult
        ' The grader list comes from a new Grader on sysArgs without a transaction, filtered only
        ' by what a new FilterArguments carries.
        Dim graderList As List(Of Grader) = New Grader(sysArgs).ListAsGraders(New FilterArguments)
        Dim packrunObject As New Packrun(sysArgs)
        Dim packrunToGraderObject As New PackrunToGrader(sysArgs)
        Dim packrunToGraderFilter As New PackrunToGrader.FilterArguments
        Dim packrunFilter As New Packrun.FilterArguments
        Dim res As IMethodResult
        Dim templateSetup As New TemplateGraderSetup(sysArgs)
        Dim packJobObject As New PackJob(sysArgs)

        Try
            ' Current packruns that started before today are set to Completed before
            ' anything new is created. The day boundaries come from this machine's clock
            ' (Now), not the server date.
            packrunFilter.StartDateTime("<") = Now.StartOfDay()
            packrunFilter.DeletedDate(">=") = Now
            packrunFilter.PackrunStatusId("=") = PackrunStatus.PackrunStatusIndex.Current

            ' A failed save throws into the Catch, so packruns after the failing one stay Current
            ' and no new packruns are built.
            For Each openPackrun As Packrun In packrunObject.ListAsPackruns(packrunFilter)
                openPackrun.PackrunStatusId = PackrunStatus.PackrunStatusIndex.Completed
                res = openPackrun.SaveRecord()
                If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(res.ErrorMessage)
                End If
            Next

            ' Cleared so the start-date and status conditions of the closing phase do not narrow
            ' the per-grader lookup. The same filter object then serves every grader, each pass
            ' overwriting the same five conditions.
            packrunFilter.ClearFilterParameters()

            If graderList.Count > 0 Then
                For Each grdr As Grader In graderList
                    If grdr.RecurringPackrun Then
                        Select Case grdr.PackrunCreationFrequencyId
                            Case 1
                                packrunFilter.GraderId("=") = CType(grdr.ID, Integer)
                                packrunFilter.PlantingId("=") = grdr.PlantingId
                                packrunFilter.StartDateTime(">=") = Now.StartOfDay()
                                packrunFilter.EndDateTime("<=") = Now.EndOfDay()
                                packrunFilter.DeletedDate(">=") = Now

                                ' A packrun counts as already made when one for this grader and
                                ' planting starts and ends within today. Packruns made below start
                                ' at Now and end at today's EndOfDay, so a second run on the same
                                ' day finds them and creates nothing more.
                                If CType(packrunObject.FetchList(packrunFilter), DataTable).Rows.Count = 0 Then
                                    packrunObject.AddNew()
                                    packrunObject.Active = False
                                    packrunObject.PlantingId = grdr.PlantingId
                                    packrunObject.BatchId = grdr.BatchId
                                    packrunObject.PackrunTypeId = grdr.PackrunTypeId
                                    packrunObject.StartDateTime = Now
                                    packrunObject.EndDateTime = Now.EndOfDay()
                                    ' Example: facilityid 0 falls back to the user's
                                    ' UserDefaultFacilityId. If that is 5 and the grader's
                                    ' FacilityId is 3, the packrun filled in above is never saved,
                                    ' and the next grader's AddNew starts over.
                                    packrunObject.FacilityId = If(facilityid > 0, facilityid, Registry.UserReg(sysArgs).UserDefaultFacilityId)

                                    If packrunObject.FacilityId = grdr.FacilityId Then
                                        packrunObject.PaymentRunId = -1
                                        res = packrunObject.SaveRecord()
                                        If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                                            Throw New Exception(res.ErrorMessage)
                                        End If

                                        packrunToGraderFilter.PackrunId("=") = CType(packrunObject.ID, Integer)
                                        packrunToGraderFilter.GraderId("=") = CType(grdr.ID, Integer)
                                        ' An existing link for this packrun and grader is reused
                                        ' when it opens; otherwise one is added. If saving the new
                                        ' link fails, Continue For moves to the next grader
                                        ' without copying template jobs and without marking the
                                        ' run Unsuccessful.
                                        res = packrunToGraderObject.OpenRecordByFilterArguments(packrunToGraderFilter)
                                        If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                                            packrunToGraderObject.AddNew()
                                            packrunToGraderObject.PackrunId = CType(packrunObject.ID, Integer)
                                            packrunToGraderObject.GraderId = CType(grdr.ID, Integer)
                                            res = packrunToGraderObject.SaveRecord()
                                            If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                                                Continue For
                                            End If
                                        End If

                                        ' A template that fails to open is skipped without an
                                        ' error. Otherwise every TemplatePackJob is copied into a
                                        ' new pack job on this packrun, assigned to this grader
                                        ' alone.
                                        res = templateSetup.OpenRecord(grdr.GraderTemplateId)
                                        If res.Result = IMethodResult.MethodResultStatus.Successful Then
                                            For Each templateJob As TemplatePackJob In templateSetup.TemplatePackJobs
                                                templateJob.CopyToNewPackjob(packJobObject, CType(packrunObject.ID, Integer), (New Integer() {CType(grdr.ID, Integer)}).ToList())
                                            Next
                                        End If
                                    End If
                                End If
                        End Select
                    End If
                Next
            End If

            result = New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            ' Only ex.Message is kept; the exception object is not attached to the result.
            result = New MethodResult(IMethodResult.MethodResultStatus.Unsuccessful, ex.Message)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Uses a strict DeletedDate &gt; condition, unlike the &gt;= used by the other list methods. A
    ''' facilityid of Nothing, 0 or below means all facilities; a positive value narrows the list to
    ''' that facility.
    ''' </summary>
    Public Function GetGradersForFreshQuality(ByVal facilityid As Integer?, ByVal deleteddate As Date) As List(Of Grader)
        Try
            Dim filterArgs As New FilterArguments
            filterArgs.DeletedDate(">") = deleteddate
            If facilityid.HasValue Then
                If facilityid > 0 Then
                    filterArgs.FacilityId("=") = facilityid.Value
                End If
            End If
            Return ListAsGraders(filterArgs)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region " Filter Arguments "

    ''' <summary>
    ''' Typed filter builder for Grader queries. Each property setter records one condition on a
    ''' Grader column, with the comparison operator given as the index (default "="), and each
    ''' getter reads the stored value back or a default. Example: f.FacilityId("&gt;") = 3 stores
    ''' FacilityId &gt; 3; f.DeletedDate("&gt;=") = Now keeps rows whose DeletedDate is not before
    ''' now.
    ''' </summary>
    Public Class FilterArguments : Inherits BaseFilterArguments


        ''' <summary>
        ''' Builds condition text alongside the filter: values {3, 7} for "FacilityId" give
        ''' "FacilityId = (3, 7)". An empty list joins to "" and Nothing gives String.Empty, so
        ''' neither produces text, yet SetFilter is still called with the list. The condition is
        ''' typed DbType.String whatever the values are.
        ''' </summary>
        Public Overloads Sub SetPropertyValues(fieldName As String, values As List(Of Object))
            Dim preparedValues As String
            If values IsNot Nothing Then
                preparedValues = String.Join(", ", values)
                If Len(preparedValues) > 0 Then
                    preparedValues = fieldName & " = (" & preparedValues & ")"
                End If
            Else
                preparedValues = String.Empty
            End If
            Dim f As String = fieldName
            SetFilter(TABLE_NAME, f, DbType.String, values, "=", preparedValues, f)

        End Sub

        ''' <summary>
        ''' Every new instance starts with the base's default condition on DeletedDate. Methods in
        ''' Grader that want only their own conditions call ClearFilterParameters before setting
        ''' them.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        ''' <summary>
        ''' Write-only list filter on GraderId using the given operator.
        ''' </summary>
        Public WriteOnly Property Ids(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Reads 0 when no id condition is set. Id("&lt;&gt;") is how this class excludes a record,
        ''' as in the duplicate-code check and the excludeNARecord overloads.
        ''' </summary>
        Public Overloads Property [Id](Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GraderId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.GraderId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' String conditions are sent as AnsiString, and an unset one reads as an empty string.
        ''' </summary>
        Public Property GraderCode(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.GraderCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.GraderCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property GraderDescription(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.GraderDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.GraderDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Shadows the base member, so code holding a BaseFilterArguments reference reaches the
        ''' base version instead of this one. An unset condition reads as the default Date.
        ''' </summary>
        Public Shadows Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range on DeletedDate through the base SetDateRange; CreatedDateTimeRangeSet below does
        ''' the same for CreatedDateTime.
        ''' </summary>
        Public Overloads Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Shadows Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Overloads Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub


        ''' <summary>
        ''' Binary condition on the row version, set by IsTimeStampCurrent together with the record
        ''' id.
        ''' </summary>
        Public Overloads Property ConcurTimeStamp(Optional arithOperator As String = "=") As [Byte]()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As [Byte]())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The Boolean and Integer getters pass Nothing as their default, which VB turns into False
        ''' or 0, so an unset condition reads the same as one set to False or 0.
        ''' </summary>
        Public Property PackActivationRequired(Optional arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.PackActivationRequired, Nothing)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.PackActivationRequired, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property FacilityId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FacilityId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ShowOnEvdaniaBintip(Optional arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.ShowOnEvdaniaBintip, Nothing)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.ShowOnEvdaniaBintip, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property CommsMethodId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CommsMethodId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CommsMethodId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property IpAddress(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.IpAddress, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.IpAddress, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Port(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Port, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Port, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property StayConnectedToPrinters(Optional arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.StayConnectedToPrinters, Nothing)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.StayConnectedToPrinters, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Uses DISPLAY_FIELDNAME as its column, matching the WorkstationName property.
        ''' </summary>
        Public Property WorkstationName(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property RecurringPackrun(Optional arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.RecurringPackrun, Nothing)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.RecurringPackrun, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property PackrunCreationFrequencyId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunCreationFrequencyId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackrunCreationFrequencyId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PlantingId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PlantingId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PlantingId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property BatchId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.BatchId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.BatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property GraderTemplateId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GraderTemplateId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.GraderTemplateId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackrunTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunTypeId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackrunTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property EnableDistanceFilling(Optional arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.EnableDistanceFilling, Nothing)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.EnableDistanceFilling, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property EnableWeightAtPackjob(Optional arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.EnableWeightAtPackjob, Nothing)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.EnableWeightAtPackjob, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property AutoPopulateReferenceOnBinFilling(Optional arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.AutoPopulateReferenceOnBinFilling, Nothing)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.AutoPopulateReferenceOnBinFilling, DbType.Boolean, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

#Region " Database Mapping "

    ''' <summary>
    ''' Column-name constants shared by the filters, GetFieldNames and InitDataRow. Id and GraderId
    ''' hold the same text, so either spelling addresses the primary key.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "GraderId"
        Public Const GraderId As String = "GraderId"
        Public Const GraderCode As String = "GraderCode"
        Public Const GraderDescription As String = "GraderDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const PackActivationRequired As String = "PackActivationRequired"
        Public Const FacilityId As String = "FacilityId"
        Public Const ShowOnEvdaniaBintip As String = "ShowOnEvdaniaBintip"
        Public Const CommsMethodId As String = "CommsMethodId"
        Public Const IpAddress As String = "IpAddress"
        Public Const Port As String = "Port"
        Public Const StayConnectedToPrinters As String = "StayConnectedToPrinters"
        Public Const WorkstationName As String = "WorkstationName"
        Public Const RecurringPackrun As String = "RecurringPackrun"
        Public Const PackrunCreationFrequencyId As String = "PackrunCreationFrequencyId"
        Public Const PlantingId As String = "PlantingId"
        Public Const BatchId As String = "BatchId"
        Public Const GraderTemplateId As String = "GraderTemplateId"
        Public Const PackrunTypeId As String = "PackrunTypeId"
        Public Const EnableDistanceFilling As String = "EnableDistanceFilling"
        Public Const EnableWeightAtPackjob As String = "EnableWeightAtPackjob"
        Public Const AutoPopulateReferenceOnBinFilling As String = "AutoPopulateReferenceOnBinFilling"
        Public Const OpenRecordSelect As String = "SELECT  GraderId, GraderCode, GraderDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, PackActivationRequired, FacilityId, ShowOnEvdaniaBintip, CommsMethodId, IpAddress, Port, StayConnectedToPrinters, WorkstationName, RecurringPackrun, PackrunCreationFrequencyId, PlantingId, BatchId, GraderTemplateId, PackrunTypeId, EnableDistanceFilling, EnableWeightAtPackjob, AutoPopulateReferenceOnBinFilling FROM [dbo].[Grader]"

        ''' <summary>
        ''' Returns the 23 column names in the order of the SELECT lists, starting with Id.
        ''' GetFieldNames returns this array and InitDataRow passes it to the base, so a column left
        ''' out here is left out of both.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {Id, GraderCode, GraderDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, PackActivationRequired, FacilityId, ShowOnEvdaniaBintip, CommsMethodId, IpAddress, Port, StayConnectedToPrinters, WorkstationName, RecurringPackrun, PackrunCreationFrequencyId, PlantingId, BatchId, GraderTemplateId, PackrunTypeId, EnableDistanceFilling, EnableWeightAtPackjob, AutoPopulateReferenceOnBinFilling}
        End Function
    End Class

#End Region

End Class
