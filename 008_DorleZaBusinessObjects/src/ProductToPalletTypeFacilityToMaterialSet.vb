' Persists and queries rows of a table that links a product-to-pallet-type record, a facility and
' a packaging material set, holding one record at a time in the inherited mDataRow. For the
' SqlServer and MySql client types, saving, deleting, listing, data sets and generic operations
' are handed to mSysArgs.DalvaVanProvider; for any other client type the class builds its own SQL,
' validates, executes, audits and broadcasts. Every query is shaped by the nested FilterArguments,
' whose column keys come from the nested FieldNames constants, and soft deletion is tracked
' through DeletedDate and RecordIsDeleted. The three related objects are cached lazily and
' reopened whenever their stored foreign key changes. Optimistic concurrency depends on
' ConcurTimeStamp being read back after each insert or update and then matched in the next
' UPDATE's WHERE clause.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.Text

''' <summary>
''' Each instance holds exactly one record in mDataRow, so AddNew, Clone and RecordData replace or
''' reshape that single row; the list methods create a fresh instance per database row instead of
''' reusing this one.
''' </summary>
<DataContract()>
Public Class ProductToPalletTypeFacilityToMaterialSet
    Inherits BaseBusinessClass

    Public Const DISPLAY_FIELDNAME As String = ""
    Public Const ClassNameToText As String = "Product To Pallet Type Facility To Material Set"
    ''' <summary>
    ''' This bracketed, schema-qualified name is spliced directly into the INSERT, UPDATE and list
    ''' SQL and is also the table key in every FilterArguments.SetFilter call, so statements and
    ''' filters refer to the same table text.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ProductToPalletTypeFacilityToMaterialSet]"

    ''' <summary>
    ''' Caches for the three related records, created on first read by their getters below, reused
    ''' afterwards, and reopened only when the cached object's ID no longer equals the foreign key
    ''' held in mDataRow.
    ''' </summary>
    Private _productToPalletType As DorleZa.BusinessObjects.ProductToPalletType

    Private _facility As DorleZa.BusinessObjects.Facility

    Private _packagingMaterialSet As DorleZa.BusinessObjects.PackagingMaterialSet

    ''' <summary>
    ''' When True and the record is new, ValidateRecordUsingDatabase skips its duplicate-pair count
    ''' query; for a record that is not new the count still runs whatever this flag holds.
    ''' </summary>
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Added under the ConcurTimeStamp field key by ValidateRecordUsingDatabase whenever
    ''' IsTimeStampCurrent returns False, which stops the local save path before any SQL runs.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Used only by ListAsDataTable on the non-provider path. The LEFT OUTER JOINs keep link rows
    ''' whose related record is missing, giving NULL in that description column, and the bracketed
    ''' aliases become the column names of the returned DataTable.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ProductToPalletTypeFacilityToMaterialSetId,  ProductToPalletType.ProductToPalletTypeId As [Product To Pallet Type],  Facility.FacilityDescription As [Facility Facility Description],  PackagingMaterialSet.PackagingMaterialSetDescription As [Packaging Material Set Packaging Material Set Description] FROM [dbo].[ProductToPalletTypeFacilityToMaterialSet] LEFT OUTER JOIN ProductToPalletType ON [dbo].[ProductToPalletTypeFacilityToMaterialSet].ProductToPalletTypeId = ProductToPalletType.ProductToPalletTypeId LEFT OUTER JOIN Facility ON [dbo].[ProductToPalletTypeFacilityToMaterialSet].FacilityId = Facility.FacilityId LEFT OUTER JOIN PackagingMaterialSet ON [dbo].[ProductToPalletTypeFacilityToMaterialSet].PackagingMaterialSetId = PackagingMaterialSet.PackagingMaterialSetId"
    ''' <summary>
    ''' Sorts by facility description, then packaging set description; the product-to-pallet-type
    ''' column is not part of the ordering, so rows that tie on both sort keys come back in no set
    ''' order.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY Facility.FacilityDescription, PackagingMaterialSet.PackagingMaterialSetDescription"

    ''' <summary>
    ''' Create an instance of the filter arguments that corresponds to this class
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

        ' Returns the nested FilterArguments, whose constructor already adds the default
        ' deleted-date parameter, so generic callers working through IFilterArguments get this
        ' table's default filter.
        Return New FilterArguments

    End Function

    ''' <summary>
    ''' Maps a property named in a filter expression to its column name, with the ID property
    ''' mapping to the primary-key column; for example a member named FacilityId yields
    ''' "FacilityId". Any other member, including the related-object properties such as Facility,
    ''' throws NotSupportedException rather than returning a name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ID"
                Return FieldNames.Id

            Case "ProductToPalletTypeId"
                Return FieldNames.ProductToPalletTypeId

            Case "FacilityId"
                Return FieldNames.FacilityId

            Case "PackagingMaterialSetId"
                Return FieldNames.PackagingMaterialSetId

            Case "DeletedDate"
                Return FieldNames.DeletedDate

            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime

            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp

            Case Else
                Throw New System.NotSupportedException(String.Concat("Using the property '", m.Name, "' in filter expressions is not supported."))
        End Select

    End Function

    ''' <summary>
    ''' Indicate if the the BusinessObjects Generic UI can access this object
    ''' </summary>
    ''' <value>True is access is allowed</value>
    ''' <remarks>Generally this value would be false as we do not want users to change R/S System Tables</remarks>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String

        ' Delegates to UniqueDescription, so a single ToString call can open up to three related
        ' records from the database and can throw ApplicationException if one of them fails to
        ' open.
        Return Me.UniqueDescription

    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get

            ' Joins the UniqueDescription of the related product-to-pallet type, facility and
            ' packaging set in that order, each read through the lazy getters. A separator is
            ' added only once the builder holds text, so parts "A", "B", "C" give "A, B, C", while
            ' an empty first part with "B", "C" gives "B, C".
            Dim sDescription As New StringBuilder

            If sDescription.Length > 0 Then
                sDescription.Append(", ")
            End If
            sDescription.Append(Me.ProductToPalletType.UniqueDescription)

            If sDescription.Length > 0 Then
                sDescription.Append(", ")
            End If
            sDescription.Append(Me.Facility.UniqueDescription)

            If sDescription.Length > 0 Then
                sDescription.Append(", ")
            End If
            sDescription.Append(Me.PackagingMaterialSet.UniqueDescription)

            Return sDescription.ToString

        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Also used by ValidateRecordUsingDatabase as the counted column in its duplicate query and as
    ''' the field key of the duplicate error it reports.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "ProductToPalletTypeFacilityToMaterialSetId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "ProductToPalletTypeFacilityToMaterialSetId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Indicate if the the BusinessObjects record data that has been modified by another user
    ''' </summary>
    ''' <value>True if the record data has been updated by another user since the record was first opened or the database time stamp has been updated</value>
    ''' <remarks>
    ''' This is a read only property and is generally used as a warning to the user to indicate that the data has changed
    ''' behind their back.
    ''' </remarks>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' The getter returns 0 instead of DBNull when the key column is null, which lets callers such
    ''' as ValidateRecordUsingDatabase and SaveCheckedListData apply CInt safely; the setter turns
    ''' Nothing or DBNull back into DBNull so the column never holds a null reference.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.ProductToPalletTypeFacilityToMaterialSetId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.ProductToPalletTypeFacilityToMaterialSetId)
            End If
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.ProductToPalletTypeFacilityToMaterialSetId) = System.DBNull.Value
            Else
                mDataRow(FieldNames.ProductToPalletTypeFacilityToMaterialSetId) = value
            End If
        End Set
    End Property

    <DisplayName("Product To Pallet Type")>
    <RadPropertyKey("[dbo].[ProductToPalletTypeFacilityToMaterialSet]", "ProductToPalletTypeId")>
    <Required(ErrorMessage:="Product To Pallet Type is required")>
    <UIHint("DDLProductToPalletTypes")>
    <RadListFilterAttribute(True, 0)>
    Public Property ProductToPalletTypeId() As Integer
        Get
            ' CType on a DBNull column value throws InvalidCastException, so this getter relies on
            ' the column holding a number; the table definition in mDataTableInit gives new rows 0
            ' here.
            Return CType(mDataRow(FieldNames.ProductToPalletTypeId), Integer)
        End Get
        Set(value As Integer)
            mDataRow(FieldNames.ProductToPalletTypeId) = value
        End Set
    End Property

    ''' <summary>
    ''' The ProductToPalletType object
    ''' </summary>
    ''' <value></value>
    ''' <returns>Business Object</returns>
    ''' <remarks>
    ''' The object will be returned as an empty object if there is no associated ProductToPalletType record
    ''' </remarks>
    Public ReadOnly Property ProductToPalletType() As DorleZa.BusinessObjects.ProductToPalletType
        Get
            ' On first read the related object is created sharing this object's mSysArgs and
            ' mDbTransaction, so any lookup it does runs inside the same transaction, and it
            ' starts blank through AddNew.
            If _productToPalletType Is Nothing Then
                _productToPalletType = New DorleZa.BusinessObjects.ProductToPalletType(mSysArgs, mDbTransaction)
                _productToPalletType.AddNew()
            End If
            With _productToPalletType
                ' Comparing the cached ID with the current foreign key means a changed
                ' ProductToPalletTypeId is picked up on the next read without any explicit reset;
                ' -1 yields a blank object, and any other value is passed to OpenRecord.
                If CInt(.ID) <> ProductToPalletTypeId Then
                    If ProductToPalletTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(ProductToPalletTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Clearing the cache before throwing makes the next read start again
                            ' from a fresh object instead of keeping one in an unknown state.
                            _productToPalletType = Nothing
                            ' A With block captures its object when it starts, so
                            ' .ClassNameAsWords still reads the instance that failed to open even
                            ' though the field was set to Nothing on the line before.
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If

            End With
            Return _productToPalletType
        End Get
    End Property

    <DisplayName("Facility")>
    <RadPropertyKey("[dbo].[ProductToPalletTypeFacilityToMaterialSet]", "FacilityId")>
    <Required(ErrorMessage:="Facility is required")>
    <UIHint("DDLFacilitys")>
    <RadListFilterAttribute(True, 0)>
    Public Property FacilityId() As Integer
        Get
            ' The table definition gives new rows -1 here, which the Facility getter treats as "no
            ' facility" and FetchList displays as 'ALL'.
            Return CType(mDataRow(FieldNames.FacilityId), Integer)
        End Get
        Set(value As Integer)
            mDataRow(FieldNames.FacilityId) = value
        End Set
    End Property

    ''' <summary>
    ''' The Facility object
    ''' </summary>
    ''' <value></value>
    ''' <returns>Business Object</returns>
    ''' <remarks>
    ''' The object will be returned as an empty object if there is no associated Facility record
    ''' </remarks>
    Public ReadOnly Property Facility() As DorleZa.BusinessObjects.Facility
        Get
            ' Built in the same way as the ProductToPalletType getter: created once sharing the
            ' transaction, then reopened only when its ID differs from FacilityId.
            If _facility Is Nothing Then
                _facility = New DorleZa.BusinessObjects.Facility(mSysArgs, mDbTransaction)
                _facility.AddNew()
            End If
            With _facility
                If CInt(.ID) <> FacilityId Then
                    ' A freshly added row holds the -1 default, so unless the cached object's ID
                    ' already equals -1 this branch resets the cached Facility to a blank record
                    ' instead of reading the database.
                    If FacilityId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(FacilityId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Cleared before the throw so a later read with a corrected FacilityId
                            ' creates a new object; the With block still refers to the failed
                            ' instance for its name.
                            _facility = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If

            End With
            Return _facility
        End Get
    End Property

    <DisplayName("Packaging Material Set")>
    <RadPropertyKey("[dbo].[ProductToPalletTypeFacilityToMaterialSet]", "PackagingMaterialSetId")>
    <Required(ErrorMessage:="Packaging Material Set is required")>
    <UIHint("DDLPackagingMaterialSets")>
    <RadListFilterAttribute(True, 0)>
    Public Property PackagingMaterialSetId() As Integer
        Get
            ' Like FacilityId, the table definition gives new rows -1 here, and ValidateRecord
            ' accepts -1 because it rejects only 0.
            Return CType(mDataRow(FieldNames.PackagingMaterialSetId), Integer)
        End Get
        Set(value As Integer)
            mDataRow(FieldNames.PackagingMaterialSetId) = value
        End Set
    End Property

    ''' <summary>
    ''' The PackagingMaterialSet object
    ''' </summary>
    ''' <value></value>
    ''' <returns>Business Object</returns>
    ''' <remarks>
    ''' The object will be returned as an empty object if there is no associated PackagingMaterialSet record
    ''' </remarks>
    Public ReadOnly Property PackagingMaterialSet() As DorleZa.BusinessObjects.PackagingMaterialSet
        Get
            ' Follows the same create-once, reopen-on-key-change pattern as the other related
            ' getters, throwing ApplicationException with the open's error message when the lookup
            ' fails.
            If _packagingMaterialSet Is Nothing Then
                _packagingMaterialSet = New DorleZa.BusinessObjects.PackagingMaterialSet(mSysArgs, mDbTransaction)
                _packagingMaterialSet.AddNew()
            End If
            With _packagingMaterialSet
                If CInt(.ID) <> PackagingMaterialSetId Then
                    If PackagingMaterialSetId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PackagingMaterialSetId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _packagingMaterialSet = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If

            End With
            Return _packagingMaterialSet
        End Get
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[ProductToPalletTypeFacilityToMaterialSet]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' CType throws InvalidCastException on DBNull; new rows receive
            ' Constants.EmptyDateValue from both AddNew and the column default.
            Return CType(mDataRow(FieldNames.DeletedDate), Date)
        End Get
        Set(value As Date)

            ' For a Date, comparing to Nothing tests for the default Date value, so an unset date
            ' is normalised to Constants.EmptyDateValue; RecordIsDeleted then turns True for any
            ' other date and False when the date is cleared, which ReActivateRecord relies on.
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value

        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[ProductToPalletTypeFacilityToMaterialSet]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' Read-only because the INSERT and UPDATE SQL never write this column; new rows carry
            ' the Date.Now stamped by AddNew, and a null column reads as Date.MinValue.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Date.MinValue
            Else
                Return CType(mDataRow(FieldNames.CreatedDateTime), Date)
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[ProductToPalletTypeFacilityToMaterialSet]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(value As Byte())
            ' Overwritten after each successful local save with the value the SQL reads back, and
            ' that value is what the next UPDATE must match in its WHERE clause.
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    ''' <summary>
    ''' Replaces the held row entirely; OldId 0 and mbIsNew True send the next SaveRecord down the
    ''' INSERT branch, and RecordIsDeleted is cleared to agree with the empty DeletedDate set below.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        '' Set any default values here 
        mDataRow(FieldNames.CreatedDateTime) = Date.Now()
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every column of the current row but zeroes the key and marks the record new, so the
    ''' next SaveRecord inserts a copy; the copied ConcurTimeStamp is not sent, because the insert
    ''' path declares that parameter as output only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.ProductToPalletTypeFacilityToMaterialSetId) = 0
    End Sub

    ''' <summary>
    ''' Indicate if the the record exists
    ''' </summary>
    ''' <param name="filterArgs">Filter arguments</param>
    ''' <returns>True if record exists</returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' Indicate if the the record exists
    ''' </summary>
    ''' <param name="value">Primary key to the record</param>
    ''' <returns>True if record exists</returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        ' DBNull returns False without a query; any other value becomes an Id filter, set after
        ' clearing the filter parameters, and the filter overload does the check.
        If IsDBNull(value) Then
            Return False
        End If
        Dim f As New FilterArguments
        With f
            .ClearFilterParameters()
            .Id() = value
        End With
        Return RecordExists(f)

    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway instance is built only to borrow its mDataTable, whose NewRow carries this
        ' table's column defaults; that blank row and the field list go to the base InitDataRow
        ' together with the caller's row.
        Dim dcHelper As DataTable = (New ProductToPalletTypeFacilityToMaterialSet(mSysArgs, mDbTransaction)).mDataTable
        Dim newRow As DataRow = dcHelper.NewRow
        InitDataRow(dataRow, newRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Open record for specified primary key
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' Fails fast without touching the database when CInt gives 0, which includes Nothing;
        ' DBNull.Value or a non-numeric string makes CInt throw InvalidCastException instead.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        End If
        Dim f As New FilterArguments
        With f
            .ClearFilterParameters()
            .Id() = value
        End With
        Return Me.OpenRecordByFilterArguments(f)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Looks up by all three foreign keys together, the same column combination that
    ''' FetchListTestUnique treats as unique, rather than by the primary key.
    ''' </summary>
    Public Function OpenRecordByProductToPalletTypeIdFacilityIdPackagingMaterialSetId(ByVal productToPalletTypeId As Integer, ByVal facilityId As Integer, ByVal packagingMaterialSetId As Integer) As IMethodResult
        Dim f As New FilterArguments
        With f
            .ClearFilterParameters()
            .ProductToPalletTypeId() = productToPalletTypeId
            .FacilityId() = facilityId
            .PackagingMaterialSetId() = packagingMaterialSetId
        End With
        Return Me.OpenRecordByFilterArguments(f)
    End Function

    ''' <summary>
    ''' Checks the same three-column combination; ValidateRecordUsingDatabase and
    ''' SaveCheckedListData use a two-column match instead, so these checks can disagree about
    ''' whether a record exists.
    ''' </summary>
    Public Function RecordExistsForProductToPalletTypeIdFacilityIdPackagingMaterialSetId(ByVal productToPalletTypeId As Integer, ByVal facilityId As Integer, ByVal packagingMaterialSetId As Integer) As Boolean
        Dim f As New FilterArguments
        With f
            .ClearFilterParameters()
            .ProductToPalletTypeId() = productToPalletTypeId
            .FacilityId() = facilityId
            .PackagingMaterialSetId() = packagingMaterialSetId
        End With
        Return Me.RecordExists(f)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim result As IMethodResult = New MethodResult
        ' The action is fixed from mbIsNew before either branch runs and is then reused for
        ' Broadcast and for SaveRecordAudit, so both always report the same insert or update.
        Dim action As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Insert
        Else
            action = IObjectEvents.zalbeRexAction.Update
        End If

        ' For the SqlServer and MySql client types, all the work goes to DalvaVanProvider. The
        ' SQL built in this class runs only for other client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SqlServer, ISystemArguments.ClientTypeIndex.MySql

                Dim saveResult = New MethodResult

                ' In this branch no local validation runs, and mbIsNew, OldId and the row's change
                ' state are left as they were; on failure the result is DatabaseFailure carrying
                ' the message placed in saveResult.ErrorMessage.
                If Not mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveResult.ErrorMessage) Then
                    saveResult.Result = IMethodResult.MethodResultStatus.DatabaseFailure

                Else
                    If broadCastEvents Then
                        '' Notify all the controls
                        Broadcast(action, ID)
                    End If
                    saveResult.Result = IMethodResult.MethodResultStatus.Success
                End If

                Return saveResult

            Case Else

                ' Reset at the start so that True after the call means this particular attempt
                ' lost a concurrency race, not an earlier one.
                ReOpenRequired = False

                '' 1. Validate values
                Dim validateResults As List(Of IValidateRecordResult) = ValidateRecord()

                '' 2. Validate values against database
                ValidateRecordUsingDatabase(validateResults)
                ' Field checks and database checks are collected together before returning, so the
                ' caller receives every problem at once; the database queries run even when
                ' ValidateRecord has already found errors.
                If validateResults.Count > 0 Then
                    Return New MethodResult(validateResults)
                End If

                '' 3. If no changes then done
                If Not Me.HasChanges Then
                    ' With no pending changes, success is returned without SQL, audit or
                    ' broadcast, and OldId and mbIsNew are left untouched.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try

                    '' 4. Create command
                    Dim myDbCommand As System.Data.Common.DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)

                    '' 5. Perform insert or update
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        '' Record could not be saved probably due to concurrency. 
                        '' So result the record and return
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.Inconsistent)
                    End If

                    '' Fetch return values
                    If mbIsNew Then
                        ' Only inserts need the new key, which the INSERT batch set from
                        ' SCOPE_IDENTITY into ReturnId; for updates ReturnId just echoes @WhereId.
                        mDataRow(FieldNames.ProductToPalletTypeFacilityToMaterialSetId) = CType(mDb.GetParameterValue(myDbCommand, "ReturnId"), Integer)
                    End If

                    ' The literal is not empty, so this runs after every successful save, storing
                    ' the timestamp the database now holds for the next UPDATE to compare against.
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    '' 6. Audit if necessary
                    SaveRecordAudit(action)

                    '' 6. Accept changes to the row
                    mDataRow.AcceptChanges()

                    '' 7. Optionally Notify all the controls
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If

                    ' OldId becomes the key that CreateUpdateDbCommand uses as @WhereId and that
                    ' IsTimeStampCurrent filters on, so a record inserted here updates correctly
                    ' on its next save.
                    OldId = ID
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.Success

                Catch ex As Exception
                    ' On an exception, mbIsNew and OldId are left unchanged, so a retry on the
                    ' same instance takes the same insert or update branch again.
                    result = New MethodResult("Error Saving Product To Pallet Type Facility To Material Set", ex)
                End Try

                Return result

        End Select

    End Function

    ''' <summary>
    ''' Treats parentId as a ProductToPalletTypeId and each checked or unchecked value as a
    ''' FacilityId. For checked values it inserts missing pairs, reusing this instance's row; for
    ''' unchecked values it deletes existing pairs. The first failing save or delete returns at
    ''' once, and earlier changes stay in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SqlServer, ISystemArguments.ClientTypeIndex.MySql
                Dim result = New MethodResult
                If Not mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId,
                                                                    checkedValues, unCheckedValues,
                                                                    optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.DatabaseFailure
                    Return result
                Else
                    result.Result = IMethodResult.MethodResultStatus.Success
                    Return result
                End If

            Case Else
                Dim checkedId As Integer
                Dim i As Integer

                Dim Id As Integer = parentId
                Dim filterArgs As New FilterArguments
                With filterArgs

                    For i = 0 To checkedValues.Length - 1
                        checkedId = checkedValues(i)
                        .ClearFilterParameters()
                        .ProductToPalletTypeId() = Id
                        .FacilityId() = checkedId
                        ' The match uses only ProductToPalletTypeId and FacilityId, so an existing
                        ' row with any packaging set counts as present and nothing is added for
                        ' that facility.
                        If Not RecordExists(filterArgs) Then

                            '' Add it
                            AddNew()
                            ' PackagingMaterialSetId is not assigned, so each inserted row carries
                            ' whatever value the fresh row from AddNew holds for that column.
                            ProductToPalletTypeId = Id
                            FacilityId = checkedId
                            ' Saved without broadcasting; the full local validation still applies,
                            ' including the two-column duplicate check and the timestamp check.
                            Dim result As IMethodResult = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next

                    For i = 0 To unCheckedValues.Length - 1
                        checkedId = unCheckedValues(i)
                        .ClearFilterParameters()
                        .ProductToPalletTypeId() = Id
                        .FacilityId() = checkedId
                        If RecordExists(filterArgs) Then

                            '' Delete it
                            EnforceDelete = True
                            Dim result = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next
                End With
        End Select

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim myDbCommand As System.Data.Common.DbCommand
        ' SaveRecord passes mbIsNew as bIsInsert, so the statement chosen here and the timestamp
        ' parameter direction set in SaveRecordDbCommandCreateAddParameters agree.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        ' Builds "INSERT INTO
        ' [dbo].[ProductToPalletTypeFacilityToMaterialSet](ProductToPalletTypeId, FacilityId,
        ' PackagingMaterialSetId, DeletedDate) VALUES( @ProductToPalletTypeId, @FacilityId,
        ' @PackagingMaterialSetId, @DeletedDate)" followed by a SELECT. The key, CreatedDateTime
        ' and ConcurTimeStamp are not inserted and come from the database.
        Dim sSQL_Ins_Fields As New StringBuilder, sSQL_Ins_Parameters As New StringBuilder
        sSQL_Ins_Fields.Append("INSERT INTO " & TABLE_NAME & "(")
        sSQL_Ins_Parameters.Append(") VALUES(")
        sSQL_Ins_Fields.Append(FieldNames.ProductToPalletTypeId)
        sSQL_Ins_Parameters.Append(" @" & FieldNames.ProductToPalletTypeId)
        sSQL_Ins_Fields.Append(", " & FieldNames.FacilityId)
        sSQL_Ins_Parameters.Append(", @" & FieldNames.FacilityId)
        sSQL_Ins_Fields.Append(", " & FieldNames.PackagingMaterialSetId)
        sSQL_Ins_Parameters.Append(", @" & FieldNames.PackagingMaterialSetId)
        sSQL_Ins_Fields.Append(", " & FieldNames.DeletedDate)
        sSQL_Ins_Parameters.Append(", @" & FieldNames.DeletedDate)
        ' SCOPE_IDENTITY returns the identity created in the current scope, so the SELECT reads
        ' back the key and the timestamp of the row just inserted even if triggers insert rows
        ' elsewhere.
        sSQL_Ins_Parameters.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE ProductToPalletTypeFacilityToMaterialSetId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sSQL_Ins_Fields.ToString() & sSQL_Ins_Parameters.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        ' SaveRecordUpdateSQLGet supplies the SET list. The WHERE uses OldId, the key the record
        ' was loaded or saved under, together with the timestamp held in the row, and the trailing
        ' SELECT writes the new timestamp back into the InputOutput parameter.
        Dim sSQL As New StringBuilder
        sSQL.Append("UPDATE " & TABLE_NAME & " SET ")
        sSQL.Append(SaveRecordUpdateSQLGet())
        sSQL.Append(" WHERE ProductToPalletTypeFacilityToMaterialSetId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        '' Fetch updated values
        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE ProductToPalletTypeFacilityToMaterialSetId=@WhereId")
        Dim myDbCommand = myDb.GetSqlStringCommand(sSQL.ToString())
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        ' Parameter names are the FieldNames constants, which match the @-placeholders in the
        ' INSERT text and are expected by the SET list used for updates.
        myDb.AddInParameter(myDbCommand, FieldNames.ProductToPalletTypeId, DbType.Int32, ProductToPalletTypeId)
        myDb.AddInParameter(myDbCommand, FieldNames.FacilityId, DbType.Int32, FacilityId)
        myDb.AddInParameter(myDbCommand, FieldNames.PackagingMaterialSetId, DbType.Int32, PackagingMaterialSetId)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        ' The CType to SqlCommand throws InvalidCastException unless the Database object produced
        ' a SqlClient command, so this local save path needs a SQL Server connection.
        Dim ConcurTimeStamp As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' Inserts receive the new timestamp only; updates send the loaded timestamp for the WHERE
        ' comparison and receive the replacement through the same parameter.
        If bIsInsert Then
            ConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            ConcurTimeStamp.Direction = ParameterDirection.InputOutput
            ConcurTimeStamp.Value = Me.ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Validate values for all fields
    ''' </summary>
    ''' <returns>List(of IValidateRecordResult)</returns>
    ''' <remarks></remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        ' For an Integer, "= Nothing" is the same test as "= 0", so each check rejects only 0. A
        ' -1 FacilityId or PackagingMaterialSetId passes; for example a fresh row with only
        ' ProductToPalletTypeId set to 5 returns no errors when those columns hold -1.
        Dim errors As New List(Of IValidateRecordResult)

        If ProductToPalletTypeId = Nothing OrElse ProductToPalletTypeId = 0 Then
            errors.Add(New ValidateRecordResult("ProductToPalletTypeId", "Product To Pallet Type must be specified."))
        End If

        If FacilityId = Nothing OrElse FacilityId = 0 Then
            errors.Add(New ValidateRecordResult("FacilityId", "Facility must be specified."))
        End If

        If PackagingMaterialSetId = Nothing OrElse PackagingMaterialSetId = 0 Then
            errors.Add(New ValidateRecordResult("PackagingMaterialSetId", "Packaging Material Set must be specified."))
        End If

        Return errors

    End Function

    ''' <summary>
    ''' Validate values against the database
    ''' </summary>
    ''' <param name="errors">List to ValidateRecordResult</param>
    ''' <remarks></remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        ' Counts other rows with the same ProductToPalletTypeId and FacilityId, leaving out this
        ' record's own key; for a new record CInt(ID) is 0. For example, row 7 holding pallet type
        ' 3 and facility 2 makes saving row 9 with 3 and 2 give a tally of 1 and a duplicate
        ' error, whatever the packaging set.
        If Not (SkipDbUniquesness And Me.IsNew) Then
            Dim filterArgs = New FilterArguments
            filterArgs.ProductToPalletTypeId = Me.ProductToPalletTypeId
            filterArgs.FacilityId = Me.FacilityId
            filterArgs.Id("<>") = CInt(ID)
            Dim iTally As Integer
            Using dbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(" & Me.PrimaryKeyFieldName & ") AS Tally FROM " & Me.TableName & " ")
                iTally = ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, dbCommand, 0)
            End Using
            If iTally > 0 Then
                errors.Add(New ValidateRecordResult(Me.PrimaryKeyFieldName, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If

        End If

        ' This runs for new and existing records alike, comparing the timestamp held in the row
        ' with the one stored under OldId.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean

        ' The literal is not empty, so this early return is never taken and the timestamp is
        ' always checked against the database.
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If
        Dim f As New FilterArguments
        With f
            .ClearFilterParameters()
            ' Filters on OldId rather than ID, so the comparison targets the row as it was loaded
            ' even if the key column in mDataRow has since been changed.
            .Id() = CInt(OldId)
            .ConcurTimeStamp() = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(f)

    End Function

    ''' <summary>
    ''' Delete a record based on the primary key
    ''' </summary>
    ''' <param name="value">Primary key to record</param>
    ''' <returns></returns>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' Equals on a boxed value matches only a boxed Integer 0; a Long 0 or the string "0" does
        ' not count as unspecified, and a Nothing value throws NullReferenceException.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & Me.ClassNameAsWords & " & record where ProductToPalletTypeFacilityToMaterialSetId has not been specified.")

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SqlServer, ISystemArguments.ClientTypeIndex.MySql
                Dim result As New MethodResult
                ' In this branch the provider receives EnforceDelete and ignoreWarnings and does
                ' all checks itself; only broadcasting is done here.
                If Not mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.DatabaseFailure
                    '' No need to broadcase to controls or write to audit db
                    Return result
                Else
                    If broadCastEvents Then
                        '' Notify all the controls
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                    Return result
                End If

            Case Else
                Try

                    ' Opening the record loads it into this instance, so after the delete this
                    ' object still holds the row that was removed.
                    Dim result As IMethodResult = OpenRecord(value)

                    '' Is delete allowed
                    '' 1. Can it be deleted
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    '' 2. Does the parent record have permission to be deleted
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                    '' 3. Can the record be deleted given the current state of the current record
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                    '' Delete children before deleting parent in case there is a database level foreigh key restraint
                    '' 4. Delete all the children
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                    '' 5. Perform the delete
                    Dim f = New FilterArguments
                    With f
                        '' Dependent on primary key at this point
                        .ClearFilterParameters()
                        .Id() = value
                    End With

                    '' Delete record
                    Using dbCommand = CreateDeleteDbCommand(f)
                        ' The affected-row count is not checked, so success follows whether or not
                        ' a row matched the Id filter.
                        ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                    End Using

                    '' Optional Audit Record
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        '' Notify all the controls
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As System.Data.SqlClient.SqlException

                    ' Only a SqlException with this Number is reported with the foreign-key
                    ' message. Any other SqlException gets the generic text below.
                    If ex.Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting 'Product To Pallet Type Facility To Material Set' Record: " & ex.Message, ex)

                Catch ex As Exception
                    Return New MethodResult("Error Deleting 'Product To Pallet Type Facility To Material Set' Record: " & ex.Message, ex)
                End Try

        End Select

    End Function

    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        ' Result starts as Failure, so each early return of result reports Failure and only the
        ' explicit assignments give Success.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failure)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SqlServer, ISystemArguments.ClientTypeIndex.MySql
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return result

            Case Else

                Dim tableNameAsWords As String = Me.ClassNameAsWords

                '' Set flag to bypass any DeletedDate test
                EnforceDelete = True

                '' Name details need be supplied 
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                End If

                '' Can the record be deleted given the current state of current record
                '' 4. If there are any other warnings and the user has not been warned then warn them now.
                If ignoreWarnings Then
                    Return (New MethodResult(IMethodResult.MethodResultStatus.Success))
                End If

                '' warn the user if necessary
                If Len(result.WarningMessage) > 0 Then
                    Return result
                End If

                '' Can the record be deleted
                result.Result = IMethodResult.MethodResultStatus.Success
                Return result

        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

        ' The helper instance gets mSysArgs but not mDbTransaction, so deletes through it run
        ' outside any transaction this object holds.
        Return Me.DeleteRecordsByIds(New ProductToPalletTypeFacilityToMaterialSet(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult

        ' A new FilterArguments still carries the default deleted-date parameter added by its
        ' constructor, and no ClearFilterParameters call removes it, so the deletion covers
        ' whatever rows that default selects.
        Dim f As New FilterArguments
        Return Me.DeleteRecordsByFilterArguments(f, False, False)

    End Function

    ''' <summary>
    ''' Delete children of this record
    ''' </summary>
    ''' <param name="value">The parent Id</param>
    ''' <returns></returns>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Try

            ' No child tables are handled, so this returns Success every time and DeleteRecord
            ' proceeds straight to the delete.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Product To Pallet Type Facility To Material Set", ex)
        End Try

    End Function

    ''' <summary>
    ''' Return a filter that can be used to delete records
    ''' </summary>
    ''' <returns>The filters aguments</returns>
    ''' <remarks>
    ''' If enforced deletes then return and null filter treated as no filter
    ''' </remarks>
    Private Function GetDeleteFilterArguments() As FilterArguments

        ' When EnforceDelete is set the constructor's default deleted-date parameter is cleared
        ' before the caller adds its foreign-key filter; otherwise that default stays in the
        ' filter.
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs

    End Function

    ''' <summary>
    ''' The bBroadCastEvents and bIgnoreWarnings flags are passed through unchanged; the foreign-key
    ''' filter is added on top of whatever GetDeleteFilterArguments returned.
    ''' </summary>
    Public Function DeleteRecordsByProductToPalletTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim f As FilterArguments = GetDeleteFilterArguments()
        f.ProductToPalletTypeId() = value
        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByFacilityId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim f As FilterArguments = GetDeleteFilterArguments()
        f.FacilityId() = value
        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPackagingMaterialSetId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim f As FilterArguments = GetDeleteFilterArguments()
        f.PackagingMaterialSetId() = value
        Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Reactviate a deleted record
    ''' </summary>
    ''' <param name="value">Primary key to the record</param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateRecord(value As Object)

        ' The constant is not empty, so reactivation always continues past this check.
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        '' Fetch and update the record
        Dim obj As New ProductToPalletTypeFacilityToMaterialSet(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = obj.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)

        '' Save True deleted date - used to reactivate chidren
        Dim deletedDate As Date = obj.DeletedDate.AddMinutes(-1)

        obj.DeletedDate = Constants.EmptyDateValue
        result = obj.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)

        '' ReActivate children records if appropriate
        ReActivateChildRecords(value, deletedDate)

    End Sub

    ''' <summary>
    ''' ReActivate child record
    ''' </summary>
    ''' <param name="value">Primary record to parent</param>
    ''' <remarks>
    ''' Called by descendent classes if values have been reactivated
    ''' </remarks>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)


    End Sub

    ''' <summary>
    ''' Return List of ProductToPalletTypeFacilityToMaterialSets
    ''' </summary>
    ''' <returns>IQueryable(of ProductToPalletTypeFacilityToMaterialSet)</returns>
    ''' <remarks></remarks>
    Public Function ProductToPalletTypeFacilityToMaterialSets() As System.Linq.IQueryable(Of ProductToPalletTypeFacilityToMaterialSet)

        ' Passes a new FilterArguments, so the constructor's default deleted-date parameter
        ' applies to the listing.
        Return ProductToPalletTypeFacilityToMaterialSets(New FilterArguments)

    End Function

    ''' <summary>
    ''' Return List
    ''' </summary>
    ''' <param name="filterArgs">Defines which records are returned to the calling function.</param>
    ''' <returns>List of ProductToPalletTypeFacilityToMaterialSet</returns>
    ''' <remarks></remarks>
    Private Function ProductToPalletTypeFacilityToMaterialSets(filterArgs As IFilterArguments) As System.Linq.IQueryable(Of ProductToPalletTypeFacilityToMaterialSet)

        ' Each result row is loaded into its own new instance sharing mSysArgs and mDbTransaction.
        ' The list is returned as an array wrapped by AsQueryable, so LINQ applied to the result
        ' runs in memory rather than as SQL.
        Dim lList As New List(Of ProductToPalletTypeFacilityToMaterialSet)

        Const SQLSelect As String = "SELECT  " & FieldNames.ProductToPalletTypeFacilityToMaterialSetId &
                                    ", " & FieldNames.ProductToPalletTypeId &
                                    ", " & FieldNames.FacilityId &
                                    ", " & FieldNames.PackagingMaterialSetId &
                                    ", " & FieldNames.DeletedDate &
                                    ", " & FieldNames.CreatedDateTime &
                                    ", " & FieldNames.ConcurTimeStamp &
                                    " FROM " & TABLE_NAME
        Dim sSqlWhere As String = String.Empty

        '' Create list of objects
        Dim rawDataTable As DataTable
        ' sSqlWhere stays empty, so all filtering comes from the filterArgs handed to
        ' CreateCommand.
        Using dbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SQLSelect, sSqlWhere)
            rawDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each r As DataRow In rawDataTable.Rows
            Dim b As New ProductToPalletTypeFacilityToMaterialSet(mSysArgs, mDbTransaction)
            b.OpenRecordByDataRow(r)
            lList.Add(b)
        Next

        '' And return as enumerable 
        Return lList.ToArray.AsQueryable

    End Function

    '' N.b. lists of data are often returned from Delegates rather than business objects as the load is much quicker and the amount of data downloaded over the network much less.
    ''' <summary>
    ''' Return data as a DataTable
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New FilterArguments)

    End Function

    ''' <summary>
    ''' Return data as a DataTable
    ''' </summary>
    ''' <param name="filterArgs">Defines which records are returned to the calling function.</param>
    ''' <returns>Datatable</returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        '' N.b. lists of data are often returned from Delegates rather than business objects as the load is much quicker 
        '' and the amount of data downloaded over the network much less.

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SqlServer, ISystemArguments.ClientTypeIndex.MySql
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Dim sSQL As String
                Dim sSQLOrderBy As String
                Dim sGroupBy As String

                ' In Visual Basic a Nothing string equals "", so a filter with no
                ' OptionalStringArgument also takes the first case; any other value throws
                ' SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSQL = LIST_SQL
                        sSQLOrderBy = LIST_SQL_ORDER_BY
                        sGroupBy = String.Empty
                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                '' Get Where from Array List
                Dim sSqlWhere As String = CreateWhereFromArrayList(filterArgs)

                Using dbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sSqlWhere, sSQLOrderBy, sGroupBy)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using

        End Select

    End Function

    ''' <summary>
    ''' Return data as a DataTable
    ''' </summary>
    ''' <returns>Datatable</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable

        Return FetchListForComboControl(New FilterArguments)

    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As System.Data.DataTable

        Dim sSQL As String
        Dim sSQLOrderBy As String
        Dim sGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBy = ""
                ' The combo list shows the ProductToPalletTypeId number itself as its display
                ' column, next to the link key aliased as ID, ordered by that number.
                sSQL = "SELECT  " & TABLE_NAME & ".ProductToPalletTypeFacilityToMaterialSetId As [ID], [dbo].[ProductToPalletType].ProductToPalletTypeId AS [Product To Pallet Type] FROM " & TABLE_NAME & " " &
                      " LEFT OUTER JOIN [dbo].[ProductToPalletType] ON " & TABLE_NAME & ".ProductToPalletTypeId = [dbo].[ProductToPalletType].ProductToPalletTypeId"
                sSQLOrderBy = " ORDER BY dbo.ProductToPalletType.ProductToPalletTypeId ASC"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        '' Get Where from Array List
        Dim sSqlWhere As String = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sSQL, sSqlWhere, sSQLOrderBy, sGroupBy)

    End Function

    ''' <summary>
    ''' Test datatable row for uniqueness
    ''' </summary>
    ''' <param name="datTable">The datatable containing the row to be tested for uniqueness</param>
    ''' <param name="row">The row to be tested for uniqueness</param>
    ''' <returns>True if row is unqiue</returns>
    ''' <remarks></remarks>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

        ' Uniqueness within a DataTable is judged on all three foreign keys, while the database
        ' check in ValidateRecordUsingDatabase uses only ProductToPalletTypeId and FacilityId.
        Dim uniqueIndex() As String = New String() {"ProductToPalletTypeId", "FacilityId", "PackagingMaterialSetId"}

        ' GetMappedFieldNames converts the logical names into the column names that
        ' IsRecordUniqueInDataTable compares.
        uniqueIndex = GetMappedFieldNames(uniqueIndex)
        Return IsRecordUniqueInDataTable(datTable, row, uniqueIndex)

    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object

        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)

    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        ' Nothing is replaced by a new FilterArguments, which brings the default deleted-date
        ' parameter with it.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim sSQL As String
        Dim sGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBy = ""
                ''' Warning. If this a large table and likely to return a large dataset then define your own list function (see ListAsDataTable)
                sSQL = "SELECT " & TABLE_NAME & ".ProductToPalletTypeFacilityToMaterialSetId AS [ID], " &
                       TABLE_NAME & ".ProductToPalletTypeId" &
                       ", [dbo].[Facility].FacilityId" &
                       ", CASE WHEN [dbo].[Facility].FacilityId = -1 THEN 'ALL' ELSE [dbo].[Facility].FacilityCode END AS [Facility]" &
                       ", [dbo].[PackagingMaterialSet].PackagingMaterialSetId" &
                       ", [dbo].[PackagingMaterialSet].PackagingMaterialSetCode AS [Packaging Material Set]" &
                       ", " & TABLE_NAME & "." & FieldNames.DeletedDate & " AS [Deleted Date]" &
                       ", " & TABLE_NAME & "." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp]" &
                       " FROM " & TABLE_NAME &
                       "  INNER JOIN dbo.[Facility] ON [dbo].[ProductToPalletTypeFacilityToMaterialSet].[FacilityId] = dbo.[Facility].[FacilityId] " &
                       "INNER JOIN dbo.[PackagingMaterialSet] ON [dbo].[ProductToPalletTypeFacilityToMaterialSet].[PackagingMaterialSetId] = dbo.[PackagingMaterialSet].[PackagingMaterialSetId]"

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        '' Get Where from Array List
        Dim sSqlWhere As String = CreateWhereFromArrayList(filterArgs)

        ' orderBySql is passed through unchanged; the one-argument overload supplies an empty
        ' string.
        Return Me.FetchList(filterArgs, sSQL, sSqlWhere, orderBySql, sGroupBy)

    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SqlServer, ISystemArguments.ClientTypeIndex.MySql
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else

                ' No fetch names are defined on this path, so every fetchName throws
                ' SystemException naming the name and this type.
                Select Case fetchName

                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

                End Select

        End Select

    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SqlServer, ISystemArguments.ClientTypeIndex.MySql
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else

                ' No method names are defined on this path, so every call sets errmsg and returns
                ' False.
                Select Case methodName


                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False

                End Select

        End Select

    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SqlServer, ISystemArguments.ClientTypeIndex.MySql
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else

                ' As in the string overload, every fetchName fails on this path with a message in
                ' errMsg and a False result.
                Select Case fetchName

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False

                End Select

        End Select

    End Function

    Public Function ListAsProductToPalletTypeFacilityToMaterialSets() As List(Of ProductToPalletTypeFacilityToMaterialSet)

        ' Passes Nothing as the filter, unlike ProductToPalletTypeFacilityToMaterialSets, which
        ' passes a new FilterArguments carrying the default deleted-date parameter.
        Return ListAsProductToPalletTypeFacilityToMaterialSets(Nothing)

    End Function

    ''' <summary>
    ''' Return List
    ''' </summary>
    ''' <param name="filterArgs">Defines which records are returned to the calling function.</param>
    ''' <returns>List of ProductToPalletTypeFacilityToMaterialSet</returns>
    ''' <remarks></remarks>
    Private Function ListAsProductToPalletTypeFacilityToMaterialSets(filterArgs As IFilterArguments) As List(Of ProductToPalletTypeFacilityToMaterialSet)

        ' Builds the same per-row instances as ProductToPalletTypeFacilityToMaterialSets but
        ' returns the List itself rather than a queryable array.
        Dim lList As New List(Of ProductToPalletTypeFacilityToMaterialSet)

        Const SQLSelect As String = "SELECT  " & FieldNames.ProductToPalletTypeFacilityToMaterialSetId &
                                    ", " & FieldNames.ProductToPalletTypeId &
                                    ", " & FieldNames.FacilityId &
                                    ", " & FieldNames.PackagingMaterialSetId &
                                    ", " & FieldNames.DeletedDate &
                                    ", " & FieldNames.CreatedDateTime &
                                    ", " & FieldNames.ConcurTimeStamp &
                                    " FROM " & TABLE_NAME
        Dim sSqlWhere As String = String.Empty

        '' Create list of objects
        Dim rawDataTable As DataTable
        Using dbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SQLSelect, sSqlWhere)
            rawDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each r As DataRow In rawDataTable.Rows
            Dim b As New ProductToPalletTypeFacilityToMaterialSet(mSysArgs, mDbTransaction)
            b.OpenRecordByDataRow(r)
            lList.Add(b)
        Next

        '' And return as enumerable 
        Return lList

    End Function

    Public Function ProductToPalletTypeFacilityToMaterialSetsByProductToPalletTypeId(value As Integer, deletedDate As Date) As System.Linq.IQueryable(Of ProductToPalletTypeFacilityToMaterialSet)

        Dim f As New FilterArguments
        ' Adds DeletedDate >= deletedDate with an explicit operator, then the foreign-key
        ' equality; the same pair of filters is repeated in each ByProductToPalletTypeId,
        ' ByFacilityId and ByPackagingMaterialSetId method below.
        f.DeletedDate(">=") = deletedDate
        f.ProductToPalletTypeId() = value
        Return ProductToPalletTypeFacilityToMaterialSets(f)

    End Function

    Public Function ListAsDataTableByProductToPalletTypeId(value As Integer, deletedDate As Date) As System.Data.DataTable

        Dim f As New FilterArguments
        f.DeletedDate(">=") = deletedDate
        f.ProductToPalletTypeId() = value
        Return ListAsDataTable(f)

    End Function

    Public Function ListAsProductToPalletTypeFacilityToMaterialSetsByProductToPalletTypeId(value As Integer, deletedDate As Date) As List(Of ProductToPalletTypeFacilityToMaterialSet)


        Dim f As New FilterArguments
        f.DeletedDate(">=") = deletedDate
        f.ProductToPalletTypeId() = value
        Return ListAsProductToPalletTypeFacilityToMaterialSets(f)

    End Function

    Public Function FetchListForComboControlByProductToPalletTypeId(value As Integer, deletedDate As Date) As System.Data.DataTable


        Dim f As New FilterArguments
        f.DeletedDate(">=") = deletedDate
        f.ProductToPalletTypeId() = value
        Return FetchListForComboControl(f)

    End Function

    Public Function ProductToPalletTypeFacilityToMaterialSetsByFacilityId(value As Integer, deletedDate As Date) As System.Linq.IQueryable(Of ProductToPalletTypeFacilityToMaterialSet)

        Dim f As New FilterArguments
        f.DeletedDate(">=") = deletedDate
        f.FacilityId() = value
        Return ProductToPalletTypeFacilityToMaterialSets(f)

    End Function

    Public Function ListAsDataTableByFacilityId(value As Integer, deletedDate As Date) As System.Data.DataTable

        Dim f As New FilterArguments
        f.DeletedDate(">=") = deletedDate
        f.FacilityId() = value
        Return ListAsDataTable(f)

    End Function

    Public Function ListAsProductToPalletTypeFacilityToMaterialSetsByFacilityId(value As Integer, deletedDate As Date) As List(Of ProductToPalletTypeFacilityToMaterialSet)


        Dim f As New FilterArguments
        f.DeletedDate(">=") = deletedDate
        f.FacilityId() = value
        Return ListAsProductToPalletTypeFacilityToMaterialSets(f)

    End Function

    Public Function FetchListForComboControlByFacilityId(value As Integer, deletedDate As Date) As System.Data.DataTable


        Dim f As New FilterArguments
        f.DeletedDate(">=") = deletedDate
        f.FacilityId() = value
        Return FetchListForComboControl(f)

    End Function

    Public Function ProductToPalletTypeFacilityToMaterialSetsByPackagingMaterialSetId(value As Integer, deletedDate As Date) As System.Linq.IQueryable(Of ProductToPalletTypeFacilityToMaterialSet)

        Dim f As New FilterArguments
        f.DeletedDate(">=") = deletedDate
        f.PackagingMaterialSetId() = value
        Return ProductToPalletTypeFacilityToMaterialSets(f)

    End Function

    Public Function ListAsDataTableByPackagingMaterialSetId(value As Integer, deletedDate As Date) As System.Data.DataTable

        Dim f As New FilterArguments
        f.DeletedDate(">=") = deletedDate
        f.PackagingMaterialSetId() = value
        Return ListAsDataTable(f)

    End Function

    Public Function ListAsProductToPalletTypeFacilityToMaterialSetsByPackagingMaterialSetId(value As Integer, deletedDate As Date) As List(Of ProductToPalletTypeFacilityToMaterialSet)


        Dim f As New FilterArguments
        f.DeletedDate(">=") = deletedDate
        f.PackagingMaterialSetId() = value
        Return ListAsProductToPalletTypeFacilityToMaterialSets(f)

    End Function

    Public Function FetchListForComboControlByPackagingMaterialSetId(value As Integer, deletedDate As Date) As System.Data.DataTable


        Dim f As New FilterArguments
        f.DeletedDate(">=") = deletedDate
        f.PackagingMaterialSetId() = value
        Return FetchListForComboControl(f)

    End Function

    ''' <summary>
    ''' Filters only on DeletedDate &gt;= value, with no foreign-key condition; the list,
    ''' data-table, combo and count variants below apply the same single filter.
    ''' </summary>
    Public Function ProductToPalletTypeFacilityToMaterialSetsByDeletedDate(value As Date) As System.Linq.IQueryable(Of ProductToPalletTypeFacilityToMaterialSet)

        Dim f As New FilterArguments
        f.DeletedDate(">=") = value
        Return ProductToPalletTypeFacilityToMaterialSets(f)

    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As System.Data.DataTable

        Dim f As New FilterArguments
        f.DeletedDate(">=") = value
        Return ListAsDataTable(f)

    End Function

    Public Function ListAsProductToPalletTypeFacilityToMaterialSetsByDeletedDate(value As Date) As List(Of ProductToPalletTypeFacilityToMaterialSet)


        Dim f As New FilterArguments
        f.DeletedDate(">=") = value
        Return ListAsProductToPalletTypeFacilityToMaterialSets(f)

    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As System.Data.DataTable


        Dim f As New FilterArguments
        f.DeletedDate(">=") = value
        Return FetchListForComboControl(f)

    End Function

    ''' <summary>
    ''' RecordCount uses the same deleted-date and foreign-key filter pair as the list methods, so a
    ''' count matches the number of rows the corresponding list returns.
    ''' </summary>
    Public Function RecordCountByProductToPalletTypeId(value As Integer, deletedDate As Date) As Integer

        Dim f As New FilterArguments
        f.DeletedDate(">=") = deletedDate
        f.ProductToPalletTypeId() = value
        Return RecordCount(f)

    End Function

    Public Function RecordCountByFacilityId(value As Integer, deletedDate As Date) As Integer

        Dim f As New FilterArguments
        f.DeletedDate(">=") = deletedDate
        f.FacilityId() = value
        Return RecordCount(f)

    End Function

    Public Function RecordCountByPackagingMaterialSetId(value As Integer, deletedDate As Date) As Integer

        Dim f As New FilterArguments
        f.DeletedDate(">=") = deletedDate
        f.PackagingMaterialSetId() = value
        Return RecordCount(f)

    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer

        Dim f As New FilterArguments
        f.DeletedDate(">=") = value
        Return RecordCount(f)

    End Function

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Sets ClassNameAsWords, which appears in the open and delete error messages, and
    ''' UsesDeletedDate, marking this table as soft-deleting through DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        '' Init object values
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True

    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        ' Returns the same column list and order as FieldNames.OpenRecordSelect and the SELECTs in
        ' the list methods, which matches the column order built in mDataTableInit.
        Return "SELECT  " & FieldNames.ProductToPalletTypeFacilityToMaterialSetId & ", " & FieldNames.ProductToPalletTypeId & ", " & FieldNames.FacilityId & ", " & FieldNames.PackagingMaterialSetId & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & " FROM " & TABLE_NAME
    End Function

    ''' <summary>
    ''' Get or Set record as Key/Value pair. 
    ''' </summary>
    ''' <value>RecordData Dictionary</value>
    ''' <returns>RecordData Dictionary</returns>
    ''' <remarks>
    ''' Setting data doesn't validate field types or names. Unknown fields will be ignored
    ''' </remarks>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            ''We need to convert dataRow to a dictionary
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(Value As System.Collections.Generic.Dictionary(Of Object, Object))
            ''We need to convert dictionary to a dataRow
            If mDataRow Is Nothing Then NewData()
            ' After the dictionary is copied in, OldId follows the new key, the record counts as
            ' new exactly when the key is 0, and RecordIsDeleted follows DeletedDate; for example
            ' a dictionary with key 12 yields an existing record whose next update targets 12.
            Data.RecordDataToDataRow(Value, mDataRow)
            OldId = ID
            mbIsNew = (CType(mDataRow(FieldNames.ProductToPalletTypeFacilityToMaterialSetId), Integer) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Initialise the datatable and add columns and default values
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub mDataTableInit()
        ' Defaults for rows made from this table: key and ProductToPalletTypeId 0, FacilityId and
        ' PackagingMaterialSetId -1, DeletedDate Constants.EmptyDateValue, and no default for
        ' CreatedDateTime, which AddNew stamps instead.
        mDataTable = New DataTable
        With mDataTable
            Dim columnHelper = New DataColumn(FieldNames.ProductToPalletTypeFacilityToMaterialSetId, GetType(Integer))
            columnHelper.DefaultValue = 0
            .Columns.Add(columnHelper)

            columnHelper = New DataColumn(FieldNames.ProductToPalletTypeId, GetType(Integer))
            columnHelper.DefaultValue = 0
            .Columns.Add(columnHelper)

            columnHelper = New DataColumn(FieldNames.FacilityId, GetType(Integer))
            columnHelper.DefaultValue = -1
            .Columns.Add(columnHelper)

            columnHelper = New DataColumn(FieldNames.PackagingMaterialSetId, GetType(Integer))
            columnHelper.DefaultValue = -1
            .Columns.Add(columnHelper)

            columnHelper = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            columnHelper.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(columnHelper)

            columnHelper = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(columnHelper)

            columnHelper = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            columnHelper.DefaultValue = Nothing
            .Columns.Add(columnHelper)

        End With

    End Sub

    ''' <summary>
    ''' Each property stores a filter keyed by TABLE_NAME and a column, with an operator that
    ''' defaults to "="; the getters return the stored value or a fallback of 0 or Nothing.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductToPalletTypeFacilityToMaterialSetId, 0)
            End Get
            Set(value As Integer)
                ' The arithOperator index lets callers write Id("<>") = 5, as
                ' ValidateRecordUsingDatabase does, to exclude one key instead of matching it.
                SetFilter(TABLE_NAME, FieldNames.ProductToPalletTypeFacilityToMaterialSetId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductToPalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductToPalletTypeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductToPalletTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FacilityId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackagingMaterialSetId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackagingMaterialSetId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialSetId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of a DeletedDate range through SetDateRange rather than one
        ''' operator-based comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            ' Every new filter starts with the default deleted-date parameter, which is why
            ' callers call ClearFilterParameters before setting keys when they want that default
            ' removed.
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

    ''' <summary>
    ''' The constants serve as DataRow column names, SQL column names and command parameter names at
    ''' once, so renaming one must keep all three uses in step.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id aliases the primary-key column, so GetPropertysFieldName maps the ID property to the
        ''' same column as ProductToPalletTypeFacilityToMaterialSetId.
        ''' </summary>
        Public Const Id As String = "ProductToPalletTypeFacilityToMaterialSetId"
        Public Const ProductToPalletTypeFacilityToMaterialSetId As String = "ProductToPalletTypeFacilityToMaterialSetId"
        Public Const ProductToPalletTypeId As String = "ProductToPalletTypeId"
        Public Const FacilityId As String = "FacilityId"
        Public Const PackagingMaterialSetId As String = "PackagingMaterialSetId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = "SELECT  " & FieldNames.ProductToPalletTypeFacilityToMaterialSetId & ", " & FieldNames.ProductToPalletTypeId & ", " & FieldNames.FacilityId & ", " & FieldNames.PackagingMaterialSetId & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & " FROM " & TABLE_NAME


        Public Shared Function ToArray() As String()
            ' The order matches the columns built in mDataTableInit and the SELECT lists, and
            ' InitDataRow and GetFieldNames both return this array.
            Return New String() {"ProductToPalletTypeFacilityToMaterialSetId", ProductToPalletTypeId, FacilityId, PackagingMaterialSetId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class

End Class
