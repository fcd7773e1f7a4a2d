' Maps one row of the TruckLoad table to an editable business object whose values live in the
' in-memory DataRow mDataRow, and supplies numbering, validation, saving, soft deletion,
' reactivation and list queries for it. A local save runs through SaveRecord(Boolean): a
' placeholder number is replaced by the transport company code plus the next five-digit sequence,
' the row is validated in memory and against the database, an INSERT or a timestamp-guarded UPDATE
' is built and run, and despatches that no longer match the load are unlinked. OldId and mbIsNew
' carry the identity of the stored row between calls; AddNew, Clone, the RecordData setter and a
' successful save are the places here that set them. For the WeldeMex and WCF client types most
' operations are handed to mSysArgs.DalvaVanProvider instead of running SQL locally. The nested
' FilterArguments and FieldNames classes provide the column names and filter parameters that most
' queries in the class are built from.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Imports System.ComponentModel
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' Each instance wraps one TruckLoad row in mDataRow and caches Driver, Facility and
''' TransportCompany objects that are re-read whenever the matching foreign key value changes.
''' </summary>
<System.Runtime.Serialization.DataContract>
Public Class TruckLoad
    Inherits BaseBusinessClass

#Region " Private Constants "

    ''' <summary>
    ''' DISPLAY_FIELDNAME is both the display and find member name and the literal column and
    ''' parameter name used by CreateInsertDbCommand and SaveRecordDbCommandCreateAddParameters, so
    ''' changing it changes the generated SQL as well.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "TruckLoadNumber"
    Public Const ClassNameToText As String = "Truck Load"
    Public Const TABLE_NAME As String = "[dbo].[TruckLoad]"
    ''' <summary>
    ''' CreateNewTruckLoad writes this placeholder as the number; SaveRecord(Boolean) detects it and
    ''' swaps in a generated number before either the remote or the local save path runs.
    ''' </summary>
    Private Const UNDEFINED As String = "<NEW>"
    ''' <summary>
    ''' Added as a validation error on the ConcurTimeStamp field when IsTimeStampCurrent reports
    ''' that the stored row has moved on since it was read.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Used by ListAsDataTable when no optional string argument is given; the number column is
    ''' aliased to a spaced caption and LIST_SQL_ORDER_BY sorts the result by number.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT TruckLoadId, TruckLoadNumber As [Truck Load Number] FROM [dbo].[TruckLoad]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY TruckLoadNumber"

#End Region

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Returns the nested FilterArguments type so that shared base-class code that needs a filter
    ''' for this object gets the TruckLoad columns and the default DeletedDate parameter its
    ''' constructor registers.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Dim filterArgs As New FilterArguments
        Return filterArgs
    End Function

    ''' <summary>
    ''' Translates a property name used in a filter expression into the column name of the table;
    ''' for example a member named "DriverId" maps to FieldNames.DriverId and "ID" maps to
    ''' FieldNames.Id, which is "TruckLoadId".
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim fieldName As String

        Select Case m.Name
            Case "ID"
                fieldName = FieldNames.Id
            Case DISPLAY_FIELDNAME
                fieldName = FieldNames.TruckLoadNumber
            Case "DriverId"
                fieldName = FieldNames.DriverId
            Case "TruckLoadDate"
                fieldName = FieldNames.TruckLoadDate
            Case "DeletedDate"
                fieldName = FieldNames.DeletedDate
            Case "CreatedDateTime"
                fieldName = FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                fieldName = FieldNames.ConcurTimeStamp
            Case "FacilityId"
                fieldName = FieldNames.FacilityId
            Case "TransportCompanyId"
                fieldName = FieldNames.TransportCompanyId
            Case "Comments"
                fieldName = FieldNames.Comments
            Case "TruckReference"
                fieldName = FieldNames.TruckReference
            Case "FullSpaces"
                fieldName = FieldNames.FullSpaces
            Case "ActualDepartureDate"
                fieldName = FieldNames.ActualDepartureDate

            Case Else
                ' Any member not listed above, including the object properties Driver, Facility,
                ' TransportCompany and the child lists, cannot be turned into a column and raises
                ' NotSupportedException naming the member.
                Throw New NotSupportedException(String.Format("Using the property '{0}' in filter expressions is not supported.", m.Name))
        End Select

        Return fieldName
    End Function

    ''' <summary>
    ''' Returning False tells the shared UI layer not to use its generic editing screens for this
    ''' type.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Delegates to UniqueDescription, so list boxes and debug output show the truck load number.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder is created empty, so the separator branch is skipped and the result is
            ' the truck load number as text.
            With New System.Text.StringBuilder
                If .Length > 0 Then
                    .Append(", ")
                End If
                .Append(Me.TruckLoadNumber)
                Return .ToString
            End With
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' The primary key and the value member both name TruckLoadId, while the display and find
    ''' members both name the number column, so bound combo boxes show the number and return the id.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.TruckLoadId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.TruckLoadId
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

    ''' <summary>
    '''   Indicates whether this object has been updated in this thread.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    '''   Gets or sets the Primary Key for the record which if
    '''   defined means that the record is not new.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key is reported as 0, the same value that OpenRecord rejects and that the
            ' RecordData setter reads as a new record.
            If IsDBNull(mDataRow(TruckLoad.FieldNames.TruckLoadId)) Then
                Return 0
            Else
                Return mDataRow(TruckLoad.FieldNames.TruckLoadId)
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, so the getter then reports 0 for
            ' either input.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(TruckLoad.FieldNames.TruckLoadId) = DBNull.Value
            Else
                mDataRow(TruckLoad.FieldNames.TruckLoadId) = Value
            End If
        End Set
    End Property

    ''' <summary>
    '''   Gets or sets the value for the TruckLoadNumber field.
    ''' </summary>
    <DisplayName("Number"), _
       RadPropertyKey(TABLE_NAME, TruckLoad.FieldNames.TruckLoadNumber), _
       System.ComponentModel.DataAnnotations.StringLength(100), _
       System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Number is required")> _
    Public Property TruckLoadNumber() As String
        Get
            ' The column default is an empty string, so a fresh row reads as "" rather than
            ' failing the CStr conversion; the setter trims, so "  ABC00001 " is stored as
            ' "ABC00001" and compares equal to lookups and the placeholder check in SaveRecord.
            Return CStr(mDataRow(FieldNames.TruckLoadNumber))
        End Get
        Set(ByVal Value As String)
            mDataRow(FieldNames.TruckLoadNumber) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    '''   Gets or sets the value for the DriverId field.
    ''' </summary>
    <DisplayName("Driver"), _
       RadPropertyKey(TABLE_NAME, FieldNames.DriverId), _
       System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Driver is required"), _
       System.ComponentModel.DataAnnotations.UIHint("DDLDrivers"), RadListFilterAttribute(True, 0)> _
    Public Property DriverId() As Integer
        Get
            ' The value -1 comes from the column default and from AddNew and is the value the
            ' Driver property treats as no driver; ValidateRecord rejects only 0.
            Return CInt(mDataRow(FieldNames.DriverId))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.DriverId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Cached Driver object reused across reads of the Driver property; it is cleared only when
    ''' loading the requested driver fails.
    ''' </summary>
    Private _driver As Driver
    Public ReadOnly Property Driver() As Driver
        Get
            ' On first use a blank Driver is created with the same mSysArgs and mDbTransaction, so
            ' any later lookup runs inside this object's transaction.
            If _driver Is Nothing Then
                _driver = New Driver(mSysArgs, mDbTransaction)
                _driver.AddNew()
            End If

            With _driver
                'Reload parent if it's not already set
                If CInt(.ID) <> Me.DriverId Then
                    If Me.DriverId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.DriverId)
                        If Not (result.Result = IMethodResult.MethodResultStatus.Success) Then
                            ' Clearing the cache before throwing makes the next read start from a
                            ' fresh Driver instead of one left in a half-loaded state.
                            _driver = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _driver
        End Get
    End Property

    ''' <summary>
    '''   Gets or sets the value for the TruckLoadDate field.
    ''' </summary>
    <DisplayName("Date"), _
       RadPropertyKey(TABLE_NAME, FieldNames.TruckLoadDate), _
       System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), _
       System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Date is required")> _
    Public Property TruckLoadDate() As DateTime
        Get
            ' The column default is Now() evaluated when the table is built, so a new record
            ' carries that time until a date is assigned.
            Return CDate(mDataRow(FieldNames.TruckLoadDate))
        End Get
        Set(ByVal Value As DateTime)
            mDataRow(FieldNames.TruckLoadDate) = Value
        End Set
    End Property

    ''' <summary>
    '''   Gets or sets the value for the DeletedDate field.
    ''' </summary>
    <DisplayName("Deleted Date"), _
       RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate), _
       System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As DateTime
        Get
            ' Returns the stored value directly; AddNew and the column default put EmptyDateValue
            ' here for a live record.
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal Value As DateTime)
            ' A default Date (Nothing) is normalised to EmptyDateValue, and RecordIsDeleted then
            ' follows whether the value differs from EmptyDateValue; ReActivateRecord relies on
            ' this by assigning EmptyDateValue to mark the load live again.
            If Value = CDate(Nothing) Then Value = EmptyDateValue
            Me.RecordIsDeleted = Value <> EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    ''' <summary>
    '''   Gets the value for the CreatedDateTime field.
    ''' </summary>
    <DisplayName("Created Date Time"), _
       RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime), _
       System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' This column has no default, so a row that has not been through AddNew, or was loaded
            ' without the value, holds DBNull; that case returns the default Date instead of
            ' failing the conversion.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return CDate(Nothing)
            Else
                Return CDate(mDataRow(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

    ''' <summary>
    '''   Gets or sets the Concurrency field.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), _
       RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp), _
       System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A row that has never been saved holds DBNull here and yields Nothing; after each
            ' successful local save SaveRecord writes the timestamp returned by the command into
            ' this column.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

    ''' <summary>
    '''   Gets or sets the value for the FacilityId field.
    ''' </summary>
    <DisplayName("Facility"), _
       RadPropertyKey(TABLE_NAME, FieldNames.FacilityId), _
       System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Facility is required"), _
       System.ComponentModel.DataAnnotations.UIHint("DDLFacilitys"), RadListFilterAttribute(True, 0)> _
    Public Property FacilityId() As Integer
        Get
            ' Defaults to -1 like DriverId; CreateNewTruckLoad also turns a facility id of 0 into
            ' -1, and ValidateRecord rejects only 0.
            Return CInt(mDataRow(FieldNames.FacilityId))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.FacilityId) = Value
        End Set
    End Property

    Private _facility As Facility
    ''' <summary>
    ''' Same lazy load and reload rule as the Driver property: the cached Facility is reopened only
    ''' when its id differs from FacilityId, replaced by a blank record when FacilityId is -1, and
    ''' discarded before the exception when opening fails.
    ''' </summary>
    Public ReadOnly Property Facility() As Facility
        Get
            If _facility Is Nothing Then
                _facility = New Facility(mSysArgs, mDbTransaction)
                _facility.AddNew()
            End If

            With _facility
                'Reload parent if it's not already set
                If CInt(.ID) <> Me.FacilityId Then
                    If Me.FacilityId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.FacilityId)
                        If Not (result.Result = IMethodResult.MethodResultStatus.Success) Then
                            _facility = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _facility
        End Get
    End Property

    ''' <summary>
    '''   Gets or sets the value for the TransportCompanyId field.
    ''' </summary>
    <DisplayName("Transport Company"), _
       RadPropertyKey(TABLE_NAME, FieldNames.TransportCompanyId), _
       System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Transport Company is required"), _
       System.ComponentModel.DataAnnotations.UIHint("DDLTransportCompanys"), RadListFilterAttribute(True, 0)> _
    Public Property TransportCompanyId() As Integer
        Get
            Return CInt(mDataRow(FieldNames.TransportCompanyId))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.TransportCompanyId) = Value
        End Set
    End Property

    Private _transportCompany As TransportCompany
    ''' <summary>
    ''' Same pattern as Driver and Facility; SaveRecord(Boolean) reads TransportCompanyCode through
    ''' this property while generating a number, so a company that cannot be opened raises
    ''' ApplicationException out of SaveRecord before its Try block.
    ''' </summary>
    Public ReadOnly Property TransportCompany() As TransportCompany
        Get
            If _transportCompany Is Nothing Then
                _transportCompany = New TransportCompany(mSysArgs, mDbTransaction)
                _transportCompany.AddNew()
            End If

            With _transportCompany
                'Reload parent if it's not already set
                If CInt(.ID) <> Me.TransportCompanyId Then
                    If Me.TransportCompanyId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.TransportCompanyId)
                        If Not (result.Result = IMethodResult.MethodResultStatus.Success) Then
                            _transportCompany = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _transportCompany
        End Get
    End Property

    ''' <summary>
    '''   Gets or sets the value for the Comments field.
    ''' </summary>
    <DisplayName("Comments"), _
       RadPropertyKey(TABLE_NAME, FieldNames.Comments), _
       System.ComponentModel.DataAnnotations.DataTypeAttribute(System.ComponentModel.DataAnnotations.DataType.MultilineText)> _
    Public Property Comments() As String
        Get
            ' Comments are trimmed on the way in, so leading and trailing spaces never reach the
            ' database.
            Return CStr(mDataRow(FieldNames.Comments))
        End Get
        Set(ByVal Value As String)
            mDataRow(FieldNames.Comments) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    '''   Gets or sets the value for the TruckReference field.
    ''' </summary>
    <DisplayName("Truck Reference"), _
       RadPropertyKey(TABLE_NAME, FieldNames.TruckReference), _
       System.ComponentModel.DataAnnotations.StringLength(50)> _
    Public Property TruckReference() As String
        Get
            ' Trimmed like the other text fields; the StringLength attribute limits the value to
            ' 50 characters for attribute-driven validation.
            Return CStr(mDataRow(FieldNames.TruckReference))
        End Get
        Set(ByVal Value As String)
            mDataRow(FieldNames.TruckReference) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    '''   Gets or sets the value for the FullSpaces field.
    ''' </summary>
    <DisplayName("Full Spaces"), _
       RadPropertyKey(TABLE_NAME, FieldNames.FullSpaces), _
       System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Full Spaces is required")> _
    Public Property FullSpaces() As Integer
        Get
            ' Defaults to 0 in the table definition; ValidateRecord accepts zero and positive
            ' values and rejects only negatives.
            Return CInt(mDataRow(FieldNames.FullSpaces))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.FullSpaces) = Value
        End Set
    End Property

    ''' <summary>
    '''   Gets or sets the value for the ActualDepartureDate field.
    ''' </summary>
    <DisplayName("Actual Departure Date"), _
       RadPropertyKey(TABLE_NAME, FieldNames.ActualDepartureDate), _
       System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), RadListFilterAttribute(True, 0)> _
    Public Property ActualDepartureDate() As DateTime
        Get
            ' Defaults to EmptyDateValue and carries no Required attribute, so a load can be saved
            ' before its departure is recorded.
            Return CDate(mDataRow(FieldNames.ActualDepartureDate))
        End Get
        Set(ByVal Value As DateTime)
            mDataRow(FieldNames.ActualDepartureDate) = Value
        End Set
    End Property

    ''' <summary>
    ''' Each read builds a new Despatch sharing this object's arguments and transaction and queries
    ''' again; nothing is cached, and the call passes this load's ID and CreatedDateTime.
    ''' </summary>
    Public ReadOnly Property Despatchs() As List(Of Despatch)
        Get
            Dim d As New Despatch(mSysArgs, mDbTransaction)
            Return d.ListAsDespatchsByTruckLoadId(ID, CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Re-queried on every read like Despatchs, but the TransPallet lookup takes only the load id.
    ''' </summary>
    Public ReadOnly Property TransPallets() As List(Of TransPallet)
        Get
            Dim tp As New TransPallet(mSysArgs, mDbTransaction)
            Return tp.ListAsTransPalletsByTruckLoadId(ID)
        End Get
    End Property
    ''' <summary>
    ''' Re-queried on every read; the TruckLoadPallet lookup receives the load id and
    ''' CreatedDateTime in the same way as Despatchs.
    ''' </summary>
    Public ReadOnly Property TruckLoadPallets() As List(Of TruckLoadPallet)
        Get
            Dim tp As New TruckLoadPallet(mSysArgs, mDbTransaction)
            Return tp.ListAsTruckLoadPalletsByTruckLoadId(ID, CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Creates and saves a separate TruckLoad rather than this instance, constructed with mSysArgs
    ''' only and so outside mDbTransaction; the new key is returned, and the number is generated
    ''' during the save because the record starts with the placeholder.
    ''' </summary>
    Public Function CreateNewTruckLoad(ByRef errMsg As String, driverId As Integer, transportCompanyId As Integer, _
                            transportCompanyCode As String, truckLoadDate As Date, facilityId As Integer, _
                            dt As DataRow) As Integer

        Try
            'set base fields on new truck load record
            Dim tl As New TruckLoad(mSysArgs)
            With tl
                .TruckLoadNumber = UNDEFINED
                .DriverId = driverId
                .TruckLoadDate = truckLoadDate
                .TransportCompanyId = transportCompanyId
                ' A facility id of 0 becomes -1, for example 0 gives -1 and 12 stays 12; since
                ' ValidateRecord rejects only 0, a load created without a facility passes
                ' validation.
                .FacilityId = If(facilityId = 0, -1, facilityId)
            End With

            'save record
            If Not tl.SaveRecord.Result = IMethodResult.MethodResultStatus.Success Then
                ' Any non-Success result, including validation failures, becomes this fixed
                ' message, so the detailed validation text does not reach errMsg.
                Throw New ApplicationException("Failed to save new truck load")
            End If

            Return tl.ID
        Catch ex As Exception
            errMsg = ex.Message
            ' Nothing converts to 0 for the Integer return, so a caller sees 0 on failure and must
            ' read errMsg for the reason.
            Return Nothing
        End Try
    End Function


    ''' <summary>
    '''   Add a new record to the in-memory data table.
    ''' </summary>
    ''' <seealso cref="AddNew">AddNew</seealso>
    Public Overrides Sub AddNew()

        'Set default values
        mbIsNew = True
        ' OldId 0 together with mbIsNew True makes the next SaveRecord build an INSERT;
        ' RecordIsDeleted is cleared because the new row starts live.
        OldId = 0
        RecordIsDeleted = False

        ' The previous row is discarded; fields not assigned below keep the column defaults set up
        ' in mDataTableInit, such as id 0, an empty number and -1 foreign keys.
        mDataRow = CreateDataRow()

        'Set defaults
        mDataRow(FieldNames.CreatedDateTime) = Now

        ' EmptyDateValue marks the record as not deleted, matching the rule the DeletedDate setter
        ' applies.
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
        ' DriverId -1 is the no-driver value that the Driver property turns into a blank Driver
        ' record.
        Me.DriverId = -1
    End Sub

    Public Overrides Sub Clone()

        'Set default values
        mbIsNew = True
        ' Clone keeps every field value but resets OldId, mbIsNew and the key, so the next save
        ' inserts a copy; because the number is copied too, ValidateRecordUsingDatabase reports a
        ' duplicate unless the number is changed before saving.
        OldId = 0

        'Reset the ID
        mDataRow(FieldNames.TruckLoadId) = 0

    End Sub

    ''' <summary>
    ''' No TruckLoad-specific behaviour; the base implementation runs the existence query for the
    ''' given filter.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        'Just pass through - uses all default behaviour
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without a query; any other value goes through CInt, so Nothing becomes
    ''' 0 and a non-numeric string throws InvalidCastException.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False 'Treat NULL values as not found
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With

        Return Me.RecordExists(filterArgs)

    End Function

    ''' <summary>
    '''   Initializes the data row with the field names and default values
    '''   for each field respectively.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway TruckLoad is created only to get a row from its freshly initialised table,
        ' so the template carries the defaults from mDataTableInit; the base overload then fills
        ' dataRow using the column list in FieldNames.ToArray.
        Dim datRow As DataRow = New TruckLoad(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, datRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    '''   Gets the TruckLoadId by searching for the given code.
    ''' </summary>
    ''' <returns>The TruckLoadId.</returns>
    ''' <remarks>
    '''   Code values must be unique across the primary ID of the
    '''   main table.  Search by description or name can be obtained
    '''   through the public ListAsDataTable() method.
    ''' </remarks>
    ''' <seealso cref="ListAsDataTable">ListAsDataTable</seealso>
    Public Function GetIdByCode(ByVal value As String) As Integer

        ' The search is done by the generic base method with Integer as the key type; this
        ' overload only fixes that type.
        Return MyBase.GetIdByCode(Of Integer)(value)

    End Function

    ''' <summary>
    ''' Returns the same thirteen names, in the same order, as the columns created in
    ''' mDataTableInit.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    '''   Fills the in-memory data table with the record identified
    '''   by the given Id.
    ''' </summary>
    ''' <param name="value">Value of the primary key of record to open.</param>
    ''' <returns>Success if record was successfully located and loaded.</returns>
    ''' <remarks>
    '''   If a record matching the criteria is not found, the method
    '''   returns Result as RecordNotFound.
    '''   Other error types should be treated accordingly.
    ''' </remarks>
    ''' <seealso cref="AddNew">AddNew</seealso>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        'Return immediately if the Id is not supplied
        If CInt(value) = 0 Then
            ' Zero, and Nothing, which CInt turns into 0, return InvalidArguments without touching
            ' the database.
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArguments, _
                    "Unable to open record where Id has not been specified.")
        End If

        ' The FilterArguments constructor also registers its default DeletedDate parameter, so
        ' this lookup is the id match plus whatever that default parameter adds.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With

        Return Me.OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    '''   Fills the in-memory data table with the record identified
    '''   by the given filter arguments values.
    ''' </summary>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Matches the number exactly; since numbers are stored trimmed, callers should pass a trimmed
    ''' value to find a stored row.
    ''' </summary>
    Public Function OpenRecordByTruckLoadNumber(ByVal truckLoadNumber As String) As IMethodResult

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .TruckLoadNumber("=") = truckLoadNumber
        End With

        Return Me.OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Uses the same exact-match number filter as OpenRecordByTruckLoadNumber but only asks whether
    ''' a row exists, without loading it.
    ''' </summary>
    Public Function RecordExistsForTruckLoadNumber(ByVal truckLoadNumber As String) As Boolean

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .TruckLoadNumber("=") = truckLoadNumber
        End With

        Return Me.RecordExists(filterArgs)

    End Function

#Region " SaveRecord Methods "

    ''' <summary>
    '''   Saves the current record.
    ''' </summary>
    ''' <returns>Success if the record was saved.</returns>
    ''' <remarks>
    '''   If concurrency is violated, the method returns Result as
    '''   MethodResultStatus.UpdateConcurrencyFailure.
    '''   Object validation and other exceptions are to be treated as errors.
    ''' </remarks>
    ''' <seealso cref="AddNew">AddNew</seealso>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult
        Dim src As IMethodResult = New MethodResult
        ' The audit and broadcast action is decided from mbIsNew before anything else runs, so a
        ' first save is reported as SaveNew even though mbIsNew becomes False at the end.
        Dim action As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.SaveNew
        Else
            action = IObjectEvents.zalbeRexAction.SaveUpdate
        End If

        'get the truck load number
        If Me.TruckLoadNumber = UNDEFINED Then

            'get latest truck load for transport company
            Me.TruckLoadNumber = GetNewTruckLoadNumber()
            ' GetNewTruckLoadNumber returned the highest existing number for this transport
            ' company, held temporarily in TruckLoadNumber; an empty result means the company has
            ' no loads yet, so a company with code ABC starts at ABC00001.
            If Me.TruckLoadNumber = String.Empty Then
                Me.TruckLoadNumber = String.Concat(Me.TransportCompany.TransportCompanyCode, "00001")
            Else
                ' The last five characters of the highest number are parsed, incremented and
                ' left-padded to five digits, with the current company code as the prefix:
                ' ABC00041 gives 41 + 1 = 42, then 00042, then ABC00042. A number shorter than
                ' five characters or with non-digits at the end makes this line throw, and the
                ' exception leaves SaveRecord because the step runs before the Try below.
                Me.TruckLoadNumber = _
                    String.Concat(Me.TransportCompany.TransportCompanyCode, _
                                  (CInt(Me.TruckLoadNumber.Substring(Me.TruckLoadNumber.Length - 5).ToString) + 1).ToString.PadLeft(5, "0"c))
            End If
        End If

        Select Case mSysArgs.ClientType
            ' Remote client types hand the save to DalvaVanProvider. None of the local steps
            ' run on this path: no validation, uniqueness or timestamp check, no despatch
            ' unlinking. mbIsNew, OldId and the ID are not updated here, and the error text
            ' arrives in r.ErrorMessage.
            Case Is = ISystemArguments.ClientTypeIndex.WeldeMex, ISystemArguments.ClientTypeIndex.WCF
                Dim r As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, r.ErrorMessage) Then
                    ' Observers are told about the save only when the provider reports success and
                    ' the caller asked for broadcasting.
                    If broadCastEvents Then Broadcast(action, Me.ID)
                    r.Result = IMethodResult.MethodResultStatus.Success
                Else
                    r.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return r

            Case Else
                Dim errors As List(Of IValidateRecordResult)

                ' Reset on every local save attempt; it becomes True only when the write affects
                ' no rows, telling the caller that the in-memory row should be reopened before
                ' trying again.
                Me.ReOpenRequired = False

                'Validate record
                errors = ValidateRecord()
                ' Database checks append to the same list as the in-memory checks, so one result
                ' returns both kinds of error together.
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    ' Any error stops the save before SQL is built; the result carries the whole
                    ' error list.
                    result = New MethodResult(errors)
                ElseIf Not HasChanges() Then
                    'This needs to go in AFTER validation - so invalid data can be forced through.
                    result = New MethodResult(IMethodResult.MethodResultStatus.Success)
                Else

                    Try
                        Dim myDbCommand As DbCommand
                        ' mbIsNew is passed as bIsInsert, so the statement chosen and the
                        ' direction of the timestamp parameter always agree on this path.
                        myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                        ' The UPDATE's WHERE clause requires both OldId and the stored timestamp,
                        ' so a row changed elsewhere since it was read gives a zero count and ends
                        ' here, before audit, AcceptChanges or any despatch changes.
                        If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                            'Check updated OK to prevent unwarranted child deletions.
                            Me.ReOpenRequired = True
                            result = New MethodResult(IMethodResult.MethodResultStatus.UpdateFailure)
                            Return result
                        End If

                        If mbIsNew Then
                            ' ReturnId carries the SCOPE_IDENTITY value from the insert; writing
                            ' it into the row lets ID, the despatch update and the later OldId
                            ' assignment all use the new key.
                            mDataRow(FieldNames.TruckLoadId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                        End If

                        If FieldNames.ConcurTimeStamp.Length > 0 Then
                            ' The timestamp read back after the write must be stored, otherwise
                            ' the next save from this instance would send the old value and fail
                            ' both the concurrency check and the UPDATE's WHERE clause.
                            mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                        End If

                        ' The audit entry is written only after the database write succeeded,
                        ' using the action chosen at the start.
                        SaveRecordAudit(action)

                        ' AcceptChanges sets the row state to Unchanged and makes the current
                        ' values its original values.
                        mDataRow.AcceptChanges()

                        If broadCastEvents Then
                            Broadcast(action, Me.ID)
                        End If

                        'update un-matched truck list to despatches
                        UpdateUnmatchedDespatches()

                        ' OldId and mbIsNew change only after every step above has succeeded:
                        ' OldId becomes the saved key, so the next CreateUpdateDbCommand targets
                        ' this row, and mbIsNew False turns the next save into an UPDATE.
                        OldId = ID
                        mbIsNew = False
                        src.Result = IMethodResult.MethodResultStatus.Success
                    Catch ex As Exception
                        ' Exceptions from the command, the audit, the broadcast or the despatch
                        ' update become an error result here instead of propagating; by then the
                        ' row may already have been written.
                        src = New MethodResult("Error Saving Truck Load", ex)
                    End Try

                    result = src
                End If
        End Select
        Return result
    End Function

    ''' <summary>
    ''' Saves the ticked and unticked items of a checked-list editor; on remote client types the
    ''' whole operation is handed to the provider and its result is mapped to Success or Failed.
    ''' </summary>
    Public Overrides Function SaveCheckedListData( _
        datObject As IDataObject, parentObjectTypeName As String, parentId As Object, _
        checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        'Handle the other types of sysArgs
        Select Case mSysArgs.ClientType
            Case Is = ISystemArguments.ClientTypeIndex.WeldeMex, ISystemArguments.ClientTypeIndex.WCF
                Dim r As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, _
                    checkedValues, unCheckedValues, optionalArgument, r.ErrorMessage) Then
                    r.Result = IMethodResult.MethodResultStatus.Success
                Else
                    r.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return r

            Case Else
                Dim parentIdInt As Integer = parentId

                'User may have checked one or more items to be added
                Dim i, itemId As Integer
                Dim checkFilterArgs As FilterArguments

                checkFilterArgs = New FilterArguments

                With checkFilterArgs
                    For i = 0 To checkedValues.Length - 1
                        itemId = CInt(checkedValues(i))
                        'Setup the filter arguments and determine whether the item is already checked
                        .ClearFilterParameters()

                        If Not Me.RecordExists(checkFilterArgs) Then
                            'Code to add item
                            Me.AddNew()
                            Dim r As IMethodResult = Me.SaveRecord(False)
                            If Not r.Result = IMethodResult.MethodResultStatus.Success Then
                                Return r
                            End If
                        End If
                    Next

                    'User may have un-checked one or more items to be deleted
                    For i = 0 To unCheckedValues.Length - 1
                        ' Each unticked id is looked up by key and, if it exists, deleted through
                        ' DeleteRecordsByFilterArguments without broadcasting and with warnings
                        ' ignored; the first failing delete is returned at once and the rest are
                        ' left untouched.
                        itemId = CInt(unCheckedValues(i))

                        'Setup the filter arguments and determine whether the item is currently checked
                        .ClearFilterParameters()
                        .Id("=") = itemId

                        If Me.RecordExists(checkFilterArgs) Then
                            'Code to delete item
                            Me.EnforceDelete = True
                            Dim r As IMethodResult = Me.DeleteRecordsByFilterArguments(checkFilterArgs, False, True)
                            If Not r.Result = IMethodResult.MethodResultStatus.Success Then
                                Return r
                            End If
                        End If
                    Next
                End With

                ' Reached when neither loop returned a failure, including when both arrays are
                ' empty.
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select

    End Function

#End Region

#Region " SaveRecord private Methods "

    ''' <summary>
    '''   Determines whether the record has changes to be saved.
    ''' </summary>
    ''' <returns>True if the record has changes.</returns>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The statement is picked from mbIsNew while bIsInsert only sets the timestamp parameter
    ''' direction; SaveRecord passes mbIsNew for both, and passing a different value would pair an
    ''' UPDATE with an output-only timestamp or an INSERT with an input one.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
        ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As DbCommand

        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim myDbCommand As DbCommand

        Dim sqlCommand As New System.Text.StringBuilder

        ' TruckLoadId, CreatedDateTime and ConcurTimeStamp are not in the column list; the
        ' in-memory CreatedDateTime set by AddNew is never sent, and the key and timestamp come
        ' back through the trailing SELECT.
        sqlCommand.Append("INSERT INTO [dbo].[TruckLoad](")
        sqlCommand.Append(DISPLAY_FIELDNAME)
        sqlCommand.Append(", DriverId")
        sqlCommand.Append(", TruckLoadDate")
        sqlCommand.Append(", DeletedDate")
        sqlCommand.Append(", FacilityId")
        sqlCommand.Append(", TransportCompanyId")
        sqlCommand.Append(", Comments")
        sqlCommand.Append(", TruckReference")
        sqlCommand.Append(", FullSpaces")
        sqlCommand.Append(", ActualDepartureDate")
        sqlCommand.Append(") VALUES(")
        sqlCommand.Append(" @TruckLoadNumber")
        sqlCommand.Append(", @DriverId")
        sqlCommand.Append(", @TruckLoadDate")
        sqlCommand.Append(", @DeletedDate")
        sqlCommand.Append(", @FacilityId")
        sqlCommand.Append(", @TransportCompanyId")
        sqlCommand.Append(", @Comments")
        sqlCommand.Append(", @TruckReference")
        sqlCommand.Append(", @FullSpaces")
        sqlCommand.Append(", @ActualDepartureDate")
        ' SCOPE_IDENTITY gives the key generated by this INSERT in this scope; it is used both to
        ' fill @ReturnId and to find the new row so its ConcurTimeStamp can be returned through
        ' the output parameter.
        sqlCommand.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TruckLoad] WHERE TruckLoadId= SCOPE_IDENTITY()")

        ' Builds a text command; the values are bound by name afterwards in
        ' SaveRecordDbCommandCreateAddParameters.
        myDbCommand = myDb.GetSqlStringCommand(sqlCommand.ToString)

        Return myDbCommand
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim myDbCommand As DbCommand
        Dim sqlCommand As New System.Text.StringBuilder

        ' The SET list comes from SaveRecordUpdateSQLGet, while this method adds only the
        ' concurrency-guarded WHERE clause and the read-back SELECT.
        sqlCommand.Append("UPDATE [dbo].[TruckLoad] SET ")

        sqlCommand.Append(SaveRecordUpdateSQLGet)

        ' Matching on both key and timestamp is the optimistic concurrency check: if another save
        ' has changed the row, its timestamp differs and no row is updated.
        sqlCommand.Append(" WHERE TruckLoadId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The SELECT copies the key into @ReturnId so both statement types return a key, and
        ' refreshes @ConcurTimeStamp with the new value written by the update.
        sqlCommand.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TruckLoad] WHERE TruckLoadId=@WhereId")

        myDbCommand = myDb.GetSqlStringCommand(sqlCommand.ToString)
        ' WhereId comes from OldId rather than ID, so the row updated is the one last loaded or
        ' saved even if ID was changed in memory; an OldId of 0 targets TruckLoadId 0.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
        ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' Every property value is read at this moment, so changes made after the command is built
        ' are not sent; the parameter names correspond to the @ placeholders in both the INSERT
        ' text and the UPDATE SET list.
        myDb.AddInParameter(myDbCommand, TruckLoad.DISPLAY_FIELDNAME, DbType.String, TruckLoadNumber)
        myDb.AddInParameter(myDbCommand, "DriverId", DbType.Int32, DriverId)
        myDb.AddInParameter(myDbCommand, "TruckLoadDate", DbType.DateTime, TruckLoadDate)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "FacilityId", DbType.Int32, FacilityId)
        myDb.AddInParameter(myDbCommand, "TransportCompanyId", DbType.Int32, TransportCompanyId)
        myDb.AddInParameter(myDbCommand, "Comments", DbType.String, Comments)
        myDb.AddInParameter(myDbCommand, "TruckReference", DbType.String, TruckReference)
        myDb.AddInParameter(myDbCommand, "FullSpaces", DbType.Int32, FullSpaces)
        myDb.AddInParameter(myDbCommand, "ActualDepartureDate", DbType.DateTime, ActualDepartureDate)
        ' The command is cast to SqlCommand to add a fixed-size binary parameter, so a command
        ' from another provider raises InvalidCastException here; inserts get an output-only
        ' timestamp, while updates send the value read earlier and receive the new one, for
        ' example sending T1 and getting T2 back for SaveRecord to store.
        Dim param = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = ConcurTimeStamp
        End If
        ' ReturnId is an output for both statement types: the INSERT fills it from SCOPE_IDENTITY
        ' and the UPDATE from @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#Region " ValidateRecord methods "

    ''' <summary>
    '''   Validate the record.
    ''' </summary>
    ''' <returns>Success if the record is valid.</returns>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        ' Checks only in-memory values and returns every failure found, not just the first; an
        ' empty list means the record passed.
        Dim errors As New System.Collections.Generic.List(Of IValidateRecordResult)

        'Check for required fields

        If String.IsNullOrEmpty(Me.TruckLoadNumber) Then
            errors.Add(New ValidateRecordResult(FieldNames.TruckLoadNumber, "Number must be specified."))
        End If

        ' Only 0 is treated as missing, so the -1 default from AddNew and the table definition
        ' produces no error here; the same rule applies to FacilityId and TransportCompanyId
        ' below.
        If Me.DriverId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.DriverId, "Driver must be specified."))
        End If

        ' EmptyDateValue counts as no date; since the column defaults to Now(), a new record
        ' passes unless the date is explicitly cleared.
        If Me.TruckLoadDate = EmptyDateValue Then
            errors.Add(New ValidateRecordResult(FieldNames.TruckLoadDate, "Date must be specified."))
        End If

        If Me.FacilityId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.FacilityId, "Facility must be specified."))
        End If
        If Me.TransportCompanyId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.TransportCompanyId, "Transport Company must be specified."))
        End If
        ' Zero full spaces is accepted; only negative values are reported.
        If Me.FullSpaces < 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.FullSpaces, "Full Spaces cannot be negative."))
        End If

        Return errors
    End Function


    ''' <summary>
    '''   Validate the record using DB calls.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        ' Counts other rows that already use this number; ID is 0 for a new record, so any row
        ' with the number counts, for example saving a new ABC00042 while row 15 holds ABC00042
        ' adds the duplicate error.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .TruckLoadNumber("=") = Me.TruckLoadNumber
            ' ID reads as 0 when the key is DBNull, so the CInt conversion does not fail for
            ' unsaved records.
            .Id("<>") = CInt(Me.ID)
        End With
        If Me.RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.TruckLoadNumber, "A record with this Number already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' A stale timestamp is reported as a validation error before any SQL write; the WHERE
        ' clause of the UPDATE is a second guard for changes made between this check and the
        ' write.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

#End Region

#Region " IsTimeStampCurrent methods "

    ''' <summary>
    '''   Check table Concurrency value against ComConcurrencyErrorMessage.
    ''' </summary>
    ''' <returns>If the Concurrency values are the same.</returns>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If

        ' The check looks for the row stored under OldId carrying the timestamp held in memory;
        ' the base overload decides from that filter whether the timestamp is still current.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With

        Return Me.IsTimeStampCurrent(filterArgs)

    End Function

#End Region

#Region " DeleteRecord Methods "

    ''' <summary>
    '''   Deletes the record with the given primary key.
    ''' </summary>
    ''' <returns>Result as Success if the record is deleted.</returns>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim result As IMethodResult

        'Ensure the primary key is provided
        If value.Equals(0) Then
            ' value.Equals(0) compares against a boxed Integer zero, so an Integer key of 0 is
            ' refused before any client-type dispatch or query.
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArguments, _
                                    "Unable to delete " & Me.ClassNameAsWords & " & record where " & FieldNames.TruckLoadId & " has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case Is = ISystemArguments.ClientTypeIndex.WeldeMex, ISystemArguments.ClientTypeIndex.WCF
                Dim r As New MethodResult
                ' The remote provider receives the current EnforceDelete flag as well as
                ' ignoreWarnings, and the delete is broadcast only when the provider succeeds and
                ' broadcasting was requested.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, r.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    r.Result = IMethodResult.MethodResultStatus.Success
                Else
                    r.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return r

            Case Else
                Try
                    ' The record is opened first so its DeletedDate is known; a key that cannot be
                    ' opened returns the open result unchanged.
                    result = Me.OpenRecord(value)
                    ' A record whose DeletedDate is earlier than the server date, with
                    ' EnforceDelete off, is treated as already deleted and returns Success without
                    ' running any statement, so repeating a delete has no further effect.
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    ElseIf Not (result.Result = IMethodResult.MethodResultStatus.Success) Then
                        Return result
                    End If

                    ' The dependency check always ignores warnings on this path whatever the
                    ' caller passed, but errors about linked despatches or pallets still stop the
                    ' delete.
                    result = Me.DeleteRecordOK(value, True)
                    If Not result.Result = IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    'delete children that use this primary key 
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    ' The caller's ignoreWarnings value is passed on to DeleteChildren, and any
                    ' failure there stops the delete before the parent statement runs.
                    If Not result.Result = IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    'Delete the parent record
                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With
                    ' The command is built from an id-only filter and disposed by the Using block
                    ' once executed.
                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using

                    ' RecordIsDeleted, the audit and the broadcast follow the statement in that
                    ' order, so none of them happen if the statement throws.
                    RecordIsDeleted = True

                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception

                    If TypeOf (ex) Is System.Data.SqlClient.SqlException Then
                        'Check for foreign key constraints.
                        Dim sqlEx As System.Data.SqlClient.SqlException = CType(ex, System.Data.SqlClient.SqlException)
                        ' Only SqlExceptions with this Number are reworded through
                        ' CoreApplication.CreateForeignKeyConstraintErrorMessage. Every other
                        ' error returns its raw message after the class prefix.
                        If sqlEx.Number = 547 Then
                            'Convert to a nice error message as it's a common occurrence in app
                            'usage and the client should not see a horrid message.
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    ' Every exception other than the reworded constraint case becomes a failure
                    ' carrying the raw message behind a fixed prefix.
                    Return New MethodResult("Error Deleting 'Truck Load' Record: " & ex.Message, ex)
                End Try
        End Select

    End Function

    ''' <summary>
    '''   Determines whether the record can be deleted.
    ''' </summary>
    ''' <returns>
    '''   If there are no related child records, the result is Success.
    ''' </returns>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as InvalidArguments, so returning it after an error message was added
        ' reports InvalidArguments with that message.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.InvalidArguments)
        Select Case mSysArgs.ClientType
            Case Is = ISystemArguments.ClientTypeIndex.WeldeMex, ISystemArguments.ClientTypeIndex.WCF
                ' The provider fills ErrorMessage and WarningMessage through the result, and any
                ' refusal is reported as InvalidArguments.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.InvalidArguments
                End If
                Return result

            Case Else
                'Related records
                Dim s As String = Me.ClassNameAsWords
                Dim objDependancy As New Despatch(mSysArgs, mDbTransaction)
                ' Despatch records linked to this load are counted with the local clock, Date.Now,
                ' unlike DeleteRecord, which compares against the server date.
                Dim nCount As Integer = objDependancy.RecordCountByTruckLoadId(value, Date.Now)
                If nCount > 0 Then
                    ' Messages accumulate with a line break each, so a load with 3 despatches and
                    ' 2 trans pallets gets two lines, such as "Truck Load is currently assigned to
                    ' 3 … record(s), cannot delete", with the child's ClassNameAsWords filling the
                    ' gap.
                    result.ErrorMessage &= String.Format("{0} is currently assigned to {1} {2} record(s), cannot delete" & Chr(13) & Chr(10), s, nCount, objDependancy.ClassNameAsWords)
                End If
                Dim objTransPalletDependancy As New TransPallet(mSysArgs, mDbTransaction)
                Dim nCountTransPallet As Integer = objTransPalletDependancy.RecordCountByTruckLoadId(value)
                If nCountTransPallet > 0 Then
                    result.ErrorMessage &= String.Format("{0} is currently assigned to {1} {2} record(s), cannot delete" & Chr(13) & Chr(10), s, nCountTransPallet, objTransPalletDependancy.ClassNameAsWords)
                End If
                Dim objTruckLoadPalletDependancy As New TruckLoadPallet(mSysArgs, mDbTransaction)
                Dim nCountTruckLoadPallet As Integer = objTruckLoadPalletDependancy.RecordCountByTruckLoadId(value, Date.Now)
                If nCountTruckLoadPallet > 0 Then
                    result.ErrorMessage &= String.Format("{0} is currently assigned to {1} {2} record(s), cannot delete" & Chr(13) & Chr(10), s, nCountTruckLoadPallet, objTruckLoadPalletDependancy.ClassNameAsWords)
                End If

                ' Len treats Nothing as 0, so an untouched message means no blocking children;
                ' errors are returned before ignoreWarnings is considered, so warnings can never
                ' override them.
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings = True Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                If Len(result.WarningMessage) > 0 Then
                    Return result
                End If

                ' Reached only when no child errors and no warnings were found and warnings were
                ' not being ignored.
                result.Result = IMethodResult.MethodResultStatus.Success
                Return result
        End Select
    End Function

    ''' <summary>
    '''   Determines whether the selection of records can be deleted then deletes them. 
    ''' </summary>
    ''' <returns>If the records are deleted.</returns>
    ''' <remarks>
    '''   It will return failed if any single record failed to be 
    '''   deleted.
    '''   If no records were found the result is success.
    ''' </remarks>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Deletion of each id is done by the base overload using a new TruckLoad created with
        ' mSysArgs only, so that worker is not attached to mDbTransaction.
        Return DeleteRecordsByIds(New TruckLoad(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    '''   Determines whether the selection of records can be deleted then deletes them. 
    ''' </summary>
    ''' <returns>If the records are deleted.</returns>
    ''' <remarks>
    '''   It will return failed if any single record failed to be 
    '''   deleted.
    '''   If no records were found the result is success.
    ''' </remarks>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        ' The filter holds only the default DeletedDate parameter added by the FilterArguments
        ' constructor; events are not broadcast and warnings are not ignored.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

#End Region

#Region "DeleteChildren Methods"

    ''' <summary>
    '''   Deletes child records before the the record can be deleted.
    ''' </summary>
    ''' <returns>If the Delete of children is successful.</returns>
    ''' <remarks>
    '''   This code may need to be customised after generation.
    '''   It will call the DeleteRecordsByFilterArguments method for 
    '''   each child. This will validate and handle dependancy relationship 
    '''   children recursively.
    ''' </remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Returns Success without running any statement; linked despatches and pallets are handled
        ' by DeleteRecordOK, which refuses the delete while any are counted.
        Dim result As IMethodResult

        Try
            'Delete children
            result = New MethodResult(IMethodResult.MethodResultStatus.Success)
            Return result
        Catch ex As Exception
            result = New MethodResult("Error deleting child records for " & ClassNameToText, ex)
        End Try

        Return result
    End Function

#End Region

#Region " Delete helper functions "

    ''' <summary>
    '''   Creates a Filterarguments with the parameters set to ClearParameters - this
    '''   is intended to delete the complete table.
    ''' </summary>
    ''' <returns>A Filterargument cleared of parameters if EnforceDelete is specified.</returns>
    Private Function GetDeleteFilterArguments() As FilterArguments

        ' With EnforceDelete set, the parameters registered by the FilterArguments constructor,
        ' including the default DeletedDate parameter, are cleared so the delete filter starts
        ' from nothing.
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then filterArgs.ClearFilterParameters()

        Return filterArgs

    End Function

    ''' <summary>
    ''' Each DeleteRecordsBy method starts from GetDeleteFilterArguments, adds one equality on a
    ''' foreign key or date, and passes it to DeleteRecordsByFilterArguments with the caller's
    ''' broadcast and warning flags.
    ''' </summary>
    Public Function DeleteRecordsByDriverId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.DriverId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.FacilityId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByTransportCompanyId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.TransportCompanyId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByActualDepartureDate(ByVal value As DateTime, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ActualDepartureDate("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region " ReActivateRecord Methods "

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length = 0 Then
            Exit Sub
        End If

        ' A separate TruckLoad sharing the transaction does the work, so this instance's own row
        ' and identity state are left as they were.
        Dim objTruckLoad As New TruckLoad(mSysArgs, mDbTransaction)
        Dim result As IMethodResult

        result = objTruckLoad.OpenRecord(value)
        If Not result.Result = IMethodResult.MethodResultStatus.Success Then
            ' Failing to open the record raises InvalidOperationException carrying the open error,
            ' and nothing is changed.
            Throw New System.InvalidOperationException(result.ErrorMessage)
        End If

        'We have to store the deletion date so it can be reapplied to all
        'its children
        Dim delDate As DateTime = objTruckLoad.DeletedDate.AddMinutes(-1)

        ' delDate above is one minute before the stored deletion time, for example 14:30 gives
        ' 14:29, so children stamped at the same moment as the load still fall after the cut-off
        ' passed to ReActivateChildRecords; setting EmptyDateValue also clears RecordIsDeleted
        ' through the setter.
        objTruckLoad.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        ' The save runs the full validation, so a duplicate number or a stale timestamp stops
        ' reactivation with an exception before any child record is touched.
        result = objTruckLoad.SaveRecord()
        If Not result.Result = IMethodResult.MethodResultStatus.Success Then
            Throw New System.InvalidOperationException(result.ErrorMessage)
        End If

        'Reactivate children
        ReActivateChildRecords(value, delDate)
    End Sub

    ''' <summary>
    ''' Despatches and truck load pallets are listed using the original deletion cut-off, while
    ''' trans pallets are listed by load id only; each listed child is reactivated one at a time
    ''' through its own ReActivateRecord.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)

        Dim dsDespatch As New Despatch(mSysArgs, mDbTransaction)
        Dim listDespatchs As List(Of Despatch)
        listDespatchs = dsDespatch.ListAsDespatchsByTruckLoadId(value, originalDeletedDate)
        For Each objDespatch As Despatch In listDespatchs
            objDespatch.ReActivateRecord(objDespatch.ID)
        Next
        Dim dsTransPallet As New TransPallet(mSysArgs, mDbTransaction)
        Dim listTransPallets As List(Of TransPallet)
        listTransPallets = dsTransPallet.ListAsTransPalletsByTruckLoadId(value)
        For Each objTransPallet As TransPallet In listTransPallets
            objTransPallet.ReActivateRecord(objTransPallet.ID)
        Next


        Dim dsTruckLoadPallet As New TruckLoadPallet(mSysArgs, mDbTransaction)
        Dim listTruckLoadPallets As List(Of TruckLoadPallet)
        listTruckLoadPallets = dsTruckLoadPallet.ListAsTruckLoadPalletsByTruckLoadId(value, originalDeletedDate)
        For Each objTruckLoadPallet As TruckLoadPallet In listTruckLoadPallets
            objTruckLoadPallet.ReActivateRecord(objTruckLoadPallet.ID)
        Next


    End Sub

#End Region

#Region " Collection methods "

    ''' <summary>
    ''' Runs OpenRecordSelect with the given filter and no ORDER BY, then loads each returned row
    ''' into its own TruckLoad sharing mSysArgs and mDbTransaction; no rows give an empty list.
    ''' </summary>
    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of TruckLoad)

        Dim mySelectQuery As String
        Dim dr As DataRow
        Dim theList As New List(Of TruckLoad)
        Dim orderBySql As String
        Dim dt As DataTable
        Dim truckLoadItem As TruckLoad


        mySelectQuery = FieldNames.OpenRecordSelect

        orderBySql = String.Empty

        Using myDbCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, mySelectQuery, _
                                    orderBySql)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each dr In dt.Rows

            truckLoadItem = New TruckLoad(mSysArgs, mDbTransaction)
            truckLoadItem.OpenRecordByDataRow(dr)
            theList.Add(truckLoadItem)
        Next

        Return theList
    End Function

    Public Function TruckLoads() As IQueryable(Of TruckLoad)
        ' A new FilterArguments carries only its default DeletedDate parameter.
        Return TruckLoads(New FilterArguments)
    End Function

    Private Function TruckLoads(ByVal filterArgs As IFilterArguments) As IQueryable(Of TruckLoad)
        Dim mySelectQuery As String
        Dim dr As DataRow
        Dim orderBySql As String
        Dim dt As DataTable
        Dim dObj As TruckLoad
        Dim dList As New List(Of TruckLoad)


        mySelectQuery = FieldNames.OpenRecordSelect

        orderBySql = String.Empty

        Using myDbCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, mySelectQuery, _
                                    orderBySql)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each dr In dt.Rows
            dObj = New TruckLoad(mSysArgs, mDbTransaction)
            dObj.OpenRecordByDataRow(dr)
            dList.Add(dObj)
        Next

        ' All matching rows are loaded before the IQueryable is returned, so further LINQ
        ' operators run in memory against the array, not as SQL; for example a Where on FullSpaces
        ' greater than 10 filters after every matching row has been read.
        Return dList.ToArray.AsQueryable
    End Function

    ''' <summary>
    '''   Lists the records in the collection for the
    '''   given filter arguments.
    ''' </summary>
    ''' <returns>Datatable result set</returns>
    ''' <remarks>
    '''   As the data returned is not part of the data model, it is returned as a data table 
    '''   rather than a function returning a list of Data Objects.
    '''   This function can also be used to list entries without a related record created in
    '''   the data model.
    ''' </remarks>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        Dim select1 As String
        Dim expressions As String
        Dim orderBy As String
        Dim where As String

        ' Remote client types get the list from DalvaVanProvider; the SQL below is built only
        ' for local database access.
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WeldeMex OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WCF Then
            Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End If

        ' Both Nothing and an empty string select the default list; any other optional argument
        ' raises NotImplementedException.
        Select Case filterArgs.OptionalStringArgument
            Case "", Nothing
                select1 = LIST_SQL
                orderBy = LIST_SQL_ORDER_BY
                expressions = ""
            Case Else
                'revert to base functionality of method
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE text is derived from the filter, and the same filter is passed with it so
        ' CreateCommand can bind the parameter values.
        where = Data.CreateWhereFromArrayList(filterArgs)

        Dim dt As DataTable
        Using myDbCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, select1, where, _
                                    orderBy, expressions)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Return dt
    End Function

    ''' <summary>
    '''   Lists Code - Description fields as a table for a combo control.
    ''' </summary>
    ''' <returns>A datatable of the list.</returns>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    '''   Lists Code - Description fields as a table for a combo control.
    ''' </summary>
    ''' <returns>A datatable of the list.</returns>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim selectSql As String
        Dim strSql2, strGroupBy, strWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case "", Nothing
                strGroupBy = ""
                strSql2 = ""
                selectSql = "SELECT " & _
                    " [dbo].[TruckLoad].TruckLoadId As [ID], " & _
                    "[dbo].[TruckLoad].TruckLoadNumber AS [Number] " & _
                    "FROM [dbo].[TruckLoad]"
                strSql2 = " ORDER BY [dbo].[TruckLoad].TruckLoadNumber ASC"

                ' The query sent is this later assignment, which returns ID, Number, the transport
                ' company code and the load date; its INNER JOIN leaves out any load whose
                ' TransportCompanyId has no matching company row, and the ORDER BY in strSql2
                ' sorts by number.
                selectSql = "SELECT " & _
                    " [dbo].[TruckLoad].TruckLoadId As [ID], " & _
                    "[dbo].[TruckLoad].TruckLoadNumber AS [Number], " & _
                    "[dbo].[TransportCompany].TransportCompanyCode AS [Transport Company], " & _
                    "[dbo].[TruckLoad].TruckLoadDate AS [Load Date] " & _
                    "FROM [dbo].[TruckLoad] " & _
                    "INNER JOIN [dbo].[TransportCompany] ON [dbo].[TransportCompany].TransportCompanyId = [dbo].[TruckLoad].TransportCompanyId"

            Case Else
                'revert to base functionality of method
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        strWhere = Data.CreateWhereFromArrayList(filterArgs)
        ' The assembled select, WHERE, ORDER BY and empty GROUP BY are passed to the base
        ' overload, which runs the query.
        Return FetchListForComboControl(filterArgs, _
                selectSql, strWhere, strSql2, strGroupBy)

    End Function

    ''' <summary>
    '''   Tests the given data row to see whether it is unique in the data table 
    '''   for the given unique fields and values.
    ''' </summary>
    ''' <returns>True if the row values are duplicated in the table.</returns>
    ''' <remarks>
    '''   Unique constraints specified in the DB are replicated here. 
    '''   The datarow given should not exist in the data table.
    '''   This method is used for unique testing lists, such as received
    '''   from the DB without reloading from the DB.
    ''' </remarks>
    Public Overridable Function FetchListTestUnique( _
        ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        ' TruckLoadNumber is the only field treated as unique, matching
        ' ValidateRecordUsingDatabase; the names are mapped to the columns of the table being
        ' tested before the in-memory comparison.
        Dim uniqueFieldNames() As String

        uniqueFieldNames = New String() { _
            FieldNames.TruckLoadNumber}

        uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
    End Function

    ''' <summary>
    '''   Lists the records in the collection using the
    '''   given filter arguments.
    ''' </summary>
    ''' <param name="filterArgs">The filter arguments to 
    '''   filter the selection.</param>
    ''' <returns>
    '''   If the list is retrieved, the list as DataTable or Dataset is returned.
    ''' </returns>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        'Pass default sort order as Default.
        Dim orderBySql As String = String.Empty

        ' An empty ORDER BY string selects the default ordering of the two-argument overload.
        Return Me.FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    '''   Lists the records for the list view in the collection using the
    '''   given filter arguments.
    ''' </summary>
    ''' <param name="filterArgs">The filter arguments to 
    '''   filter the selection.</param>
    ''' <param name="orderBySql">The order by fields and type. 
    '''   Should Be passed as "Order By FieldName2 ASC, ..." or "" for none</param>
    ''' <returns>
    '''   If the list is retreived, the list as DataTable or Dataset is returned.
    ''' </returns>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, _
        ByVal orderBySql As String) As Object

        ' A missing filter is replaced with a new FilterArguments, so its default DeletedDate
        ' parameter still applies.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim strSelect, strGroupBy, strWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case "", Nothing
                'Default option
                strSelect = "SELECT " & _
                            "[dbo].[TruckLoad].TruckLoadId AS [ID], " & _
                            "[dbo].[TruckLoad].TruckLoadNumber AS [Number], " & _
                            "dbo.Driver.DriverId, " & _
                            "dbo.Driver.DriverName AS [Driver], " & _
                            "[dbo].[TruckLoad].TruckLoadDate AS [Date], " & _
                            "[dbo].[TruckLoad].DeletedDate AS [Deleted Date], " & _
                            "[dbo].[TruckLoad].ConcurTimeStamp AS [Concur Time Stamp], " & _
                            "dbo.Facility.FacilityId, " & _
                            "dbo.Facility.FacilityDescription AS [Facility], " & _
                            "dbo.TransportCompany.TransportCompanyId, " & _
                            "dbo.TransportCompany.TransportCompanyDescription AS [Transport Company], " & _
                            "[dbo].[TruckLoad].Comments AS [Comments], " & _
                            "[dbo].[TruckLoad].TruckReference AS [Truck Reference], " & _
                            "[dbo].[TruckLoad].FullSpaces AS [Full Spaces], " & _
                            "[dbo].[TruckLoad].ActualDepartureDate AS [Actual Departure Date] " & _
                        "FROM [dbo].[TruckLoad]  " & _
                        "INNER JOIN dbo.Driver ON [dbo].[TruckLoad].[DriverId] = dbo.Driver.[DriverId] " & _
                        "INNER JOIN dbo.Facility ON [dbo].[TruckLoad].[FacilityId] = dbo.Facility.[FacilityId] " & _
                        "INNER JOIN dbo.TransportCompany ON [dbo].[TruckLoad].[TransportCompanyId] = dbo.TransportCompany.[TransportCompanyId]"
                strGroupBy = ""

                ' The query sent is this later assignment; its INNER JOINs to Driver,
                ' TransportCompany and Facility omit any load whose foreign key has no matching
                ' row, such as one still holding a -1 placeholder, and the source facility
                ' description is captioned as [Source Facility].
                strSelect = "SELECT " & _
                        "[dbo].[TruckLoad].TruckLoadId AS [ID], " & _
                        "[dbo].[TruckLoad].TruckLoadNumber AS [Number], " & _
                        "[dbo].[Driver].DriverId, " & _
                        "TransportCompany.TransportCompanyDescription , " & _
                        "[dbo].[Driver].DriverName AS [Driver], " & _
                        "[dbo].[TruckLoad].TruckLoadDate AS [Date], " & _
                        "[dbo].[TruckLoad].ActualDepartureDate AS [Actual Departure Date], " & _
                        "[dbo].[TruckLoad].DeletedDate AS [Deleted Date], " & _
                        "[dbo].[TruckLoad].ConcurTimeStamp AS [Concur Time Stamp], " & _
                        "dbo.Facility.FacilityId, " & _
                        "dbo.Facility.FacilityDescription AS [Source Facility], " & _
                        "dbo.TruckLoad.TruckReference AS [Truck Reference] " & _
                "FROM [dbo].[TruckLoad]  " & _
                "INNER JOIN dbo.[Driver] ON [dbo].[TruckLoad].[DriverId] = dbo.[Driver].[DriverId] " & _
                    " INNER JOIN  TransportCompany On TransportCompany.TransportCompanyId = TruckLoad.TransportCompanyId" & _
                    " INNER JOIN  Facility On Facility.FacilityId = TruckLoad.FacilityId "
            Case Else
                'revert to base functionality of method
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        strWhere = Data.CreateWhereFromArrayList(filterArgs)
        ' The caller's orderBySql is passed through unchanged together with the built select,
        ' WHERE and empty GROUP BY.
        Return FetchList(filterArgs, strSelect, strWhere, orderBySql, strGroupBy)

    End Function

    ''' <summary>
    '''   Lists the records in the collection for the
    '''   given arrayList filter arguments.
    ''' </summary>
    ''' <param name="fetchName">Name of the fetch procedure.</param>
    ''' <param name="filterArgs">Filter arguments to filter the selection.</param>
    ''' <returns>The list as DataTable or Dataset.</returns>
    ''' <remarks>
    '''   As the data returned is not part of the data model, it is returned as a data table 
    '''   rather than a function returning a list of Data Objects.
    '''   This function can also be used to list entries without a related record created in
    '''   the data model.
    ''' </remarks>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, _
            ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        ' Only remote client types can fetch a data set; locally every fetchName falls into Case
        ' Else and raises NotImplementedException.
        Select Case mSysArgs.ClientType
            Case Is = ISystemArguments.ClientTypeIndex.WeldeMex, ISystemArguments.ClientTypeIndex.WCF
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    Case Else
                        'revert to base functionality of method
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select
        End Select
    End Function

    ''' <summary>
    '''   Peforms the generic command on the DB server.
    ''' </summary>
    ''' <param name="methodName">Name of the method.</param>
    ''' <param name="szData">Data to send to the Server.</param>
    ''' <returns>If the generic command was successful.</returns>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        ' Remote client types pass the call to the provider; locally every method name falls into
        ' Case Else, so the result is False with an explanatory errmsg.
        Select Case mSysArgs.ClientType
            Case Is = ISystemArguments.ClientTypeIndex.WeldeMex, ISystemArguments.ClientTypeIndex.WCF
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                Select Case methodName
                    Case Else
                        'revert to base functionality of method
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    '''   Peforms the generic command on the DB server.
    ''' </summary>
    ''' <param name="fetchName">Name of the fetch procedure.</param>
    ''' <param name="dsData">Data to send to the Server.</param>
    ''' <returns>If the generic command was successful.</returns>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        ' Same rule as the string overload: the provider handles remote clients, and locally every
        ' fetch name returns False with errMsg set.
        Select Case mSysArgs.ClientType
            Case Is = ISystemArguments.ClientTypeIndex.WeldeMex, ISystemArguments.ClientTypeIndex.WCF
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName
                    Case Else
                        'revert to base functionality of method
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    '''   Lists the records in the collection for the
    '''   given arrayList filter arguments.
    ''' </summary>
    ''' <returns>A generic list of objects of this type.</returns>
    ''' <seealso cref="ListAsDataTable">ListAsDataTable</seealso>
    Public Function ListAsTruckLoads() As List(Of TruckLoad)
        ' The public entry passes Nothing as the filter; the filtered private overload is reached
        ' through the ListAsTruckLoadsBy methods.
        Return ListAsTruckLoads(Nothing)
    End Function

    ''' <summary>
    ''' Same load pattern as ListByFilterArguments: OpenRecordSelect, no ORDER BY, and one TruckLoad
    ''' per row sharing this object's arguments and transaction.
    ''' </summary>
    Private Function ListAsTruckLoads(ByVal filterArgs As IFilterArguments) As List(Of TruckLoad)

        Dim mySelectQuery As String
        Dim dr As DataRow
        Dim theList As New List(Of TruckLoad)
        Dim orderBySql As String
        Dim dt As DataTable
        Dim truckLoadItem As TruckLoad


        mySelectQuery = FieldNames.OpenRecordSelect

        orderBySql = String.Empty

        Using myDbCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, mySelectQuery, _
                                    orderBySql)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each dr In dt.Rows

            truckLoadItem = New TruckLoad(mSysArgs, mDbTransaction)
            truckLoadItem.OpenRecordByDataRow(dr)
            theList.Add(truckLoadItem)
        Next

        Return theList
    End Function

    Public Function ListAsTruckLoadsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of BusinessObjects.TruckLoad)
        ' The base result is cast to DataTable, so a different return type raises
        ' InvalidCastException; each row is then loaded into a new TruckLoad.
        Dim dt As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim theList As New List(Of BusinessObjects.TruckLoad)
        Dim item As BusinessObjects.TruckLoad

        For Each row As DataRow In dt.Rows
            item = New BusinessObjects.TruckLoad(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            theList.Add(item)
        Next

        Return theList
    End Function

    ''' <summary>
    ''' The By methods below share one pattern: a filter of DeletedDate greater than or equal to the
    ''' given date plus an equality on one column, then the same call as the unfiltered method,
    ''' returning an IQueryable, a DataTable, a list or a combo table.
    ''' </summary>
    Public Function TruckLoadsByDriverId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of TruckLoad)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DriverId("=") = value
        Return TruckLoads(filterArgs)
    End Function

    Public Function ListAsDataTableByDriverId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DriverId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsTruckLoadsByDriverId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of TruckLoad)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DriverId("=") = value
        Return ListAsTruckLoads(filterArgs)
    End Function

    Public Function FetchListForComboControlByDriverId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DriverId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' These variants filter on the DeletedDate threshold alone, with no foreign key equality.
    ''' </summary>
    Public Function TruckLoadsByDeletedDate(ByVal value As DateTime) As IQueryable(Of TruckLoad)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return TruckLoads(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsTruckLoadsByDeletedDate(ByVal value As DateTime) As List(Of TruckLoad)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsTruckLoads(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function TruckLoadsByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of TruckLoad)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return TruckLoads(filterArgs)
    End Function

    Public Function ListAsDataTableByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsTruckLoadsByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of TruckLoad)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return ListAsTruckLoads(filterArgs)
    End Function

    Public Function FetchListForComboControlByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function TruckLoadsByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of TruckLoad)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TransportCompanyId("=") = value
        Return TruckLoads(filterArgs)
    End Function

    Public Function ListAsDataTableByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TransportCompanyId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsTruckLoadsByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of TruckLoad)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TransportCompanyId("=") = value
        Return ListAsTruckLoads(filterArgs)
    End Function

    Public Function FetchListForComboControlByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TransportCompanyId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' ActualDepartureDate is compared with "=", so the stored value must match the given DateTime
    ''' exactly, including its time part.
    ''' </summary>
    Public Function ListAsDataTableByActualDepartureDate(ByVal value As DateTime, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ActualDepartureDate("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsTruckLoadsByActualDepartureDate(ByVal value As DateTime, ByVal deletedDate As DateTime) As List(Of TruckLoad)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ActualDepartureDate("=") = value
        Return ListAsTruckLoads(filterArgs)
    End Function

    ''' <summary>
    ''' The RecordCount variants apply the same filters as the list variants but return only the
    ''' number of matching rows.
    ''' </summary>
    Public Function RecordCountByDriverId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DriverId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TransportCompanyId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByActualDepartureDate(ByVal value As DateTime, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ActualDepartureDate("=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region " Constructor "

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' With a transaction, queries and saves run inside it, and the Driver, Facility,
    ''' TransportCompany and child objects created by this class receive the same mDbTransaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs for every constructor; ClassNameAsWords supplies "Truck Load" to the messages built in
    ''' DeleteRecord and DeleteRecordOK, and UsesDeletedDate is switched on to match the DeletedDate
    ''' handling in AddNew, the setter and ReActivateRecord.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

#End Region

#Region "GetOpenRecordSelect methods"

    Public Overrides Function GetOpenRecordSelect() As String

        ' Returns the same column list that the list methods use, so rows loaded either way have
        ' the same shape.
        Return FieldNames.OpenRecordSelect

    End Function

#End Region

#Region " RecordData method "
    ''' <summary>
    '''   Takes the current state of the object and puts the values into a
    '''   dictionary object. Just the raw values are put in, 
    '''   such as RecordData("FieldName").Add(FieldValue), where the Key is the actual field name
    '''   and the FieldValue is in the appropriate data type. Where a Foreign Key Relationship
    '''   exists, extra values are added to the dictionary to cover the parent object, such as
    '''   RecordData("RelatedRecord.FieldName").Add(RelatedRecordFieldValue), where the Key is
    '''   RelatedRecord.FieldName and the value is in the appropriate data type.
    ''' </summary>
    ''' <value>
    ''' Type is Dictionary(Of Object, Object), where the Key as a String holds the fully qualified
    ''' related field name, such as "ParentName.FieldName", with the value as the appropriate datatype.
    ''' </value>
    <ComponentModel.Browsable(False)> _
    Public Overrides Property RecordData() As Collections.Generic.Dictionary(Of Object, Object)
        Get
            ' Builds the dictionary from the current row, so it reflects unsaved edits as well as
            ' stored values.
            Return DataRowToRecordData(Me.mDataRow)
        End Get
        Set(ByVal Value As Collections.Generic.Dictionary(Of Object, Object))
            ' A row is created first when none exists, so the dictionary always has a row to copy
            ' into.
            If mDataRow Is Nothing Then
                Me.NewData()
            End If

            RecordDataToDataRow(Value, mDataRow)

            ' Identity state is rebuilt from the incoming values: a dictionary with TruckLoadId 15
            ' gives OldId 15 and mbIsNew False, so the next save updates row 15, while TruckLoadId
            ' 0 makes the next save an insert.
            OldId = Me.ID
            mbIsNew = CInt(mDataRow(FieldNames.TruckLoadId)) = 0
            ' RecordIsDeleted follows the same EmptyDateValue rule as the DeletedDate setter.
            RecordIsDeleted = (Me.DeletedDate <> EmptyDateValue)

        End Set
    End Property
#End Region

#Region " Table definition "

    Protected Overrides Sub mDataTableInit()
        'Do not change this code as changes will be overwritten with another generation.
        Dim col As DataColumn

        ' The columns are created in the same order as FieldNames.ToArray and OpenRecordSelect,
        ' and the defaults here are what new rows and InitDataRow templates start with.
        mDataTable = New DataTable
        With mDataTable

            col = New DataColumn(FieldNames.TruckLoadId, GetType(System.Int32))
            ' A key of 0 means not yet stored, the value OpenRecord rejects and the RecordData
            ' setter reads as new.
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FieldNames.TruckLoadNumber, GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.DriverId, GetType(System.Int32))
            ' -1 is the no-parent value for DriverId, and FacilityId and TransportCompanyId below
            ' use it too; the Driver, Facility and TransportCompany properties turn it into a
            ' blank parent record.
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn(FieldNames.TruckLoadDate, GetType(System.DateTime))
            ' Now() is evaluated once, when the table is built, so a row added later without a
            ' date carries the table's creation time.
            col.DefaultValue = Now()
            .Columns.Add(col)

            col = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            col.DefaultValue = EmptyDateValue
            .Columns.Add(col)

            ' No default is set, so the value is DBNull until AddNew fills it; the CreatedDateTime
            ' getter handles that case.
            col = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            .Columns.Add(col)

            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

            col = New DataColumn(FieldNames.FacilityId, GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn(FieldNames.TransportCompanyId, GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn(FieldNames.Comments, GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.TruckReference, GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.FullSpaces, GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FieldNames.ActualDepartureDate, GetType(System.DateTime))
            ' EmptyDateValue stands for no departure recorded, the same convention DeletedDate
            ' uses for not deleted.
            col.DefaultValue = EmptyDateValue
            .Columns.Add(col)

        End With
    End Sub

#End Region

#Region "UpdateDespatch methods"

    'validate the despatches have all matched criteria
    Public Function ValidateDespatchesForTruckLoad(ByVal facilityId As Integer, ByVal transportCompanyId As Integer, ByVal loadDate As Date) As Boolean
        ' Despatch's own filter type is used, so the query is filtered on the Despatch table's
        ' TruckLoadId column.
        Dim df As New Despatch.FilterArguments
        Dim d As String

        'set filter arguments
        df.TruckLoadId("=") = Convert.ToInt32(Me.ID)

        ' Only the key, date, transport company, source facility and truck load columns are read,
        ' which is all the comparison below needs.
        d = String.Format("SELECT {0}", "DespatchID") & _
            String.Format(", {0}", "DespatchDate") & _
            String.Format(", {0}", "LocalTransportCompanyID") & _
            String.Format(", {0}", "SourceFacilityId") & _
            String.Format(", {0}", "TruckLoadId") & _
            " FROM Despatch"

        Using cmd As Common.DbCommand = CreateCommand(mDb, mDbTransaction, df, d)
            'return if some despatches do not match the truck load's requirements
            'true = validated
            'false = not validated
            Return Not ExecuteDataTable(mDb, mDbTransaction, cmd).AsEnumerable.Any(Function(dr) _
                    (NzInt(dr, "SourceFacilityId") <> facilityId _
                    OrElse (NzDate(dr, "DespatchDate")?.Date <> loadDate.Date)) _
                    OrElse NzInt(dr, "LocalTransportCompanyID") <> transportCompanyId)
        End Using
    End Function

    'update all un-matched despatches to lose their truck load connection if it doesn't match truck load's defined criteria
    Private Sub UpdateUnmatchedDespatches()
        Dim sql As String

        ' Linked despatches whose facility, transport company or day differ from the load are set
        ' to TruckLoadId -1; the DATEADD and DATEDIFF pair truncates DespatchDate to midnight, so
        ' a despatch at 16:45 on the load's day still matches.
        sql = "
UPDATE
Despatch
SET
TruckLoadId = -1
WHERE
TruckLoadId = @TruckLoadId AND
(
SourceFacilityId <> @FacilityId OR
LocalTransportCompanyID <> @TransportCompanyId OR
DATEADD(dd, 0, DATEDIFF(dd, 0, DespatchDate)) <> @TruckLoadDate
)"

        ' The database object comes from casting mSysArgs to SystemArguments, which raises
        ' InvalidCastException for any other implementation, while the statement still runs
        ' through ExecuteNonQuery with mDbTransaction.
        With CType(mSysArgs, SystemArguments).Db
            Try
                Dim cmd As DbCommand = .GetSqlStringCommand(sql)
                .AddInParameter(cmd, "TruckLoadId", DbType.Int32, CType(Me.ID, Integer))
                .AddInParameter(cmd, "FacilityId", DbType.Int32, Me.FacilityId)
                .AddInParameter(cmd, "TransportCompanyId", DbType.Int32, Me.TransportCompanyId)
                ' The load date is passed as the start of its day with DbType.Date, so both sides
                ' of the date comparison are whole days.
                .AddInParameter(cmd, "TruckLoadDate", DbType.Date, Me.TruckLoadDate.StartOfDay)

                'perform db updates via database
                Dim recordsUpdated As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                ' A Despatch SaveUpdate event goes out only when at least one despatch was
                ' unlinked, with the number of updated rows passed as the broadcast value.
                If recordsUpdated > 0 Then
                    'broadcast an event to observers of the Despatch class for despatch updates
                    Dim despatch As New Despatch(mSysArgs)
                    despatch.Broadcast(IObjectEvents.zalbeRexAction.SaveUpdate, recordsUpdated)
                End If
            Catch ex As Exception
                ' The exception is rethrown, so inside SaveRecord it is caught there and becomes
                ' the error result.
                Throw ex
            End Try
        End With

    End Sub

    'returns the highest truck load number for a given transport company
    Private Function GetNewTruckLoadNumber() As String
        Dim sql As String

        ' The number is ordered as text, which works because the suffix is zero-padded to five
        ' digits, so ABC00010 sorts above ABC00009; the query has no DeletedDate condition, so
        ' soft-deleted loads still count.
        sql = "
            SELECT
                TOP(1) TruckLoadNumber
            FROM
                TruckLoad
            WHERE		
                TransportCompanyId = @TransportCompanyId
            ORDER BY
                TruckLoadNumber DESC"

        With CType(mSysArgs, SystemArguments).Db
            Try
                Dim cmd As DbCommand = .GetSqlStringCommand(sql)
                .AddInParameter(cmd, "TransportCompanyId", DbType.Int32, Me.TransportCompanyId)

                ' String.Empty is passed as the fallback value, which SaveRecord tests to start a
                ' company's sequence at 00001.
                Return ExecuteScalar(Of String)(mSysArgs, mDbTransaction, cmd, String.Empty)

            Catch ex As Exception
                Throw ex
            End Try
        End With
    End Function

#End Region

    '------------------------------------------------------------------
    ' INLINE CLASS TO BE USED AS A STANDARD SELECT FILTER ARGUMENTS
    '------------------------------------------------------------------
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Each property's getter returns the filter value stored for that column of TABLE_NAME, or
        ''' a zero, empty or Nothing default when unset; the setter registers a filter with the
        ''' given operator, for example Id("&lt;&gt;") = 15 adds TruckLoadId &lt;&gt; 15 as used in
        ''' ValidateRecordUsingDatabase.
        ''' </summary>
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.TruckLoadId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.TruckLoadId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property TruckLoadNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.TruckLoadNumber, "")
            End Get
            Set(ByVal Value As String)
                ' Text filters are typed as AnsiString, while the property setters of the main
                ' class store the same values as trimmed strings.
                SetFilter(TABLE_NAME, FieldNames.TruckLoadNumber, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property DriverId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.DriverId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.DriverId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property TruckLoadDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.TruckLoadDate, Nothing)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.TruckLoadDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The RangeSet methods register a from and to pair for one date column in a single call
        ''' instead of two operator filters.
        ''' </summary>
        Public Overloads Sub TruckLoadDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.TruckLoadDate, fromDate, toDate)
        End Sub
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Overloads Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Overloads Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.ConcurTimeStamp, CType(Nothing, Byte()))
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property
        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.FacilityId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property TransportCompanyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.TransportCompanyId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.TransportCompanyId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property Comments(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.Comments, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.Comments, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property TruckReference(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.TruckReference, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.TruckReference, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property FullSpaces(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.FullSpaces, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FullSpaces, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property ActualDepartureDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.ActualDepartureDate, Nothing)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.ActualDepartureDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Overloads Sub ActualDepartureDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.ActualDepartureDate, fromDate, toDate)
        End Sub

        Public Sub New()
            MyBase.New()
            ' Every FilterArguments built here carries a default DeletedDate parameter, so most
            ' queries in TruckLoad include it unless GetDeleteFilterArguments clears the
            ' parameters under EnforceDelete.
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class

    Public Class FieldNames
        ''' <summary>
        '''   TruckLoadId: Shorthand for the fieldname of the primary key.
        ''' </summary>
        Public Const Id As String = "TruckLoadId"
        ''' <summary>
        ''' Id and TruckLoadId hold the same column name, so filters and code can use either.
        ''' </summary>
        Public Const TruckLoadId As String = "TruckLoadId"
        Public Const TruckLoadNumber As String = "TruckLoadNumber"
        Public Const DriverId As String = "DriverId"
        Public Const TruckLoadDate As String = "TruckLoadDate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const FacilityId As String = "FacilityId"
        Public Const TransportCompanyId As String = "TransportCompanyId"
        Public Const Comments As String = "Comments"
        Public Const TruckReference As String = "TruckReference"
        Public Const FullSpaces As String = "FullSpaces"
        Public Const ActualDepartureDate As String = "ActualDepartureDate"

        ''' <summary>
        ''' Lists the same thirteen columns, in the same order, as ToArray and mDataTableInit, which
        ''' lets OpenRecordByDataRow map rows loaded through it onto the table; a new column must be
        ''' added in all three places.
        ''' </summary>
        Public Const OpenRecordSelect As String = _
                    "SELECT  " & _
                        "TruckLoadId, " & _
                        "TruckLoadNumber, " & _
                        "DriverId, " & _
                        "TruckLoadDate, " & _
                        "DeletedDate, " & _
                        "CreatedDateTime, " & _
                        "ConcurTimeStamp, " & _
                        "FacilityId, " & _
                        "TransportCompanyId, " & _
                        "Comments, " & _
                        "TruckReference, " & _
                        "FullSpaces, " & _
                        "ActualDepartureDate " & _
                    "FROM [dbo].[TruckLoad]"

        ''' <summary>
        '''   Returns all the field names as an array for those processes requiring
        '''   this format.
        ''' </summary>
        ''' <returns>All the field names.</returns>
        Public Shared Function ToArray() As String()
            ' Used by InitDataRow and GetFieldNames; the order matches the columns created in
            ' mDataTableInit.
            Return New String() {FieldNames.TruckLoadId, FieldNames.TruckLoadNumber, _
                                 FieldNames.DriverId, FieldNames.TruckLoadDate, _
                                 FieldNames.DeletedDate, FieldNames.CreatedDateTime, _
                                 FieldNames.ConcurTimeStamp, FieldNames.FacilityId, _
                                 FieldNames.TransportCompanyId, FieldNames.Comments, _
                                 FieldNames.TruckReference, FieldNames.FullSpaces, _
                                 FieldNames.ActualDepartureDate}
        End Function

    End Class

End Class
