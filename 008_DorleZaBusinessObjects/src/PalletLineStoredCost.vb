' Represents one row of [dbo].[PalletLineStoredCost] as a business object. The row is held in
' mDataRow, which mDataTableInit shapes, and each typed property reads or writes one of its
' columns; four parent objects are loaded lazily when asked for. Saving, deleting and listing
' branch on mSysArgs.ClientType. WinFormClient and WebServer hand the object to
' mSysArgs.DalvaVanProvider, and every other client type builds SQL here and runs it through Data
' on mDb inside mDbTransaction. Updates use optimistic concurrency: OldId names the row to change,
' and the ConcurTimeStamp read with it must still match. The nested FilterArguments collects the
' conditions that Data turns into WHERE clauses.
Imports DorleZa.DapperObjects
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports System.Data.Common
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Z.BulkOperations
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports Torvovia.CoolstoreMap

<DataContract>
Partial Public Class PalletLineStoredCost
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass
    Public Const DISPLAY_FIELDNAME = "PalletLineId"
    Public Const ClassNameToText As String = "Pallet Line Stored Cost"
    Public Const TABLE_NAME = "[dbo].[PalletLineStoredCost]"
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase under the ConcurTimeStamp key when the stored timestamp
    ''' no longer matches the one this object holds.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The local ListAsDataTable path uses this query with LIST_SQL_ORDER_BY appended, so list rows
    ''' carry only the key and the pallet line id under the [Pallet Line] caption.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PalletLineStoredCostId, PalletLineId As [Pallet Line] FROM [dbo].[PalletLineStoredCost]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PalletLineId"

#Region "Link Classes"

#End Region 'Link Classes

#Region "Parent Classes"
    ''' <summary>
    ''' Cached parent objects, created on first access by the matching read-only properties. They
    ''' are reloaded whenever the foreign-key column no longer equals the cached object's ID.
    ''' </summary>
    Private _palletLine As PalletLine
    Private _characteristicParent As CharacteristicParent
    Private _sundryCostType As SundryCostType
    Private _despatchProductSummary As DespatchProductSummary
#End Region 'Parent Classes

#Region "Bulk Operations"

    ''' <summary>
    ''' Returns the nested FilterArguments, so filters built through the base class start with that
    ''' constructor's default deleted-date parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function


    ''' <summary>
    ''' Maps a property name from a filter expression to its column name. ID maps to the primary-key
    ''' column, and each other supported name maps to itself. Any property not listed, including the
    ''' navigation properties such as PalletLine, throws NotSupportedException rather than producing
    ''' a bad column reference.
    ''' </summary>
    Public Shared Shadows Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "PalletLineStoredCostId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "CharacteristicParentId"
                Return "CharacteristicParentId"
            Case "Quantity"
                Return "Quantity"
            Case "Rate"
                Return "Rate"
            Case "UniqueParentId"
                Return "UniqueParentId"
            Case "SundryCostTypeId"
                Return "SundryCostTypeId"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "DespatchProductSummaryId"
                Return "DespatchProductSummaryId"
            Case "GstApplicable"
                Return "GstApplicable"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function



    Public Property SkipUniquenessValidation As Boolean
        Get
            Return _SkipUniquenessValidation
        End Get
        Set(ByVal value As Boolean)
            _SkipUniquenessValidation = value
        End Set
    End Property
    Private _SkipUniquenessValidation As Boolean

    Public Overloads Overrides Property OldId As Object
        Get
            Return MyBase.OldId
        End Get
        Set(ByVal value As Object)
            MyBase.OldId = value
        End Set
    End Property

    ''' <summary>
    ''' Satisfies the bulk-transaction interface by forwarding straight to the base lookup of a
    ''' property value with its fallback default.
    ''' </summary>
    Public Overloads Function GetPropertyValue(propertyName As String, defaultValue As Object) As Object Implements IBulkTransactionClass.GetPropertyValue
        Return MyBase.GetPropertyValue(propertyName, defaultValue)
    End Function

    Public Property LookupField As String Implements IBulkTransactionClass.LookupField

    ''' <summary>
    ''' Always true, marking this class as one whose changes are broadcast during bulk transactions.
    ''' </summary>
    Public ReadOnly Property BroadcastClass As Boolean Implements IBulkTransactionClass.BroadcastClass
        Get
            Return True
        End Get
    End Property

    Public Overrides Property ClassNameAsWords As String Implements IDataObject.ClassNameAsWords
        Get
            Return MyBase.ClassNameAsWords
        End Get
        Set(ByVal value As String)
            MyBase.ClassNameAsWords = value
        End Set
    End Property

    ''' <summary>
    ''' Lists the columns and database types exposed as lookup fields for bulk transactions.
    ''' Quantity, the two date columns, the timestamp and GstApplicable are left out, and a fresh
    ''' dictionary is built on every call.
    ''' </summary>
    Public Function LookupFields() As Dictionary(Of String, DbType) Implements IBulkTransactionClass.LookupFields
        Dim oDict As New Dictionary(Of String, DbType)
        oDict.Add(DISPLAY_FIELDNAME, DbType.Int32)
        oDict.Add("CharacteristicParentId", DbType.Int32)
        oDict.Add("UniqueParentId", DbType.Int32)
        oDict.Add("Rate", DbType.Decimal)
        oDict.Add("SundryCostTypeId", DbType.Int32)
        oDict.Add("DespatchProductSummaryId", DbType.Int32)
        Return oDict
    End Function

    ''' <summary>
    ''' Builds an empty table with the same schema as a new record's row, for callers to fill with
    ''' rows to insert in bulk. ConcurTimeStamp and CreatedDateTime are removed, matching
    ''' CreateInsertDbCommand, which also never supplies those two columns.
    ''' </summary>
    Public Function GetDataTableForBulkInsert() As DataTable Implements IBulkTransactionClass.GetDataTableForBulkInsert
        ' Clone copies only the schema and constraints, not rows, so the row created by
        ' CreateDataRow is not carried into the returned table.
        Dim dat As DataTable = Me.CreateDataRow.Table.Clone()
        dat.Columns.Remove("ConcurTimeStamp")
        dat.Columns.Remove("CreatedDateTime")
        Return dat
    End Function

    ''' <summary>
    ''' Issues one UPDATE over every row matched by args, setting each column named in
    ''' updateParameters to its value. Nothing is loaded or validated first, and no concurrency
    ''' check or broadcast is made. Any exception, including an unknown field name, is caught and
    ''' returned as a failed MethodResult instead of being thrown.
    ''' </summary>
    Public Function BulkUpdate(updateParameters As Dictionary(Of String, Object), args As IFilterArguments) As IMethodResult Implements IBulkTransactionClass.BulkUpdate
        Try

            Dim columnNames As String() = PalletLineStoredCost.FieldNames.ToArray
            Dim setUpdateParameterList As New List(Of String)
            Dim setUpdateValues As New List(Of Object)
            For Each x As KeyValuePair(Of String, Object) In updateParameters
                Dim key As String = x.Key
                ' Keys are matched case-insensitively against the known column list, and the
                ' list's own spelling is written into the SQL. Only real column names can reach
                ' the statement text, while the values travel as parameters.
                Dim columnName As String = Array.Find(columnNames, Function(f) String.Equals(f, key, StringComparison.OrdinalIgnoreCase))
                If columnName Is Nothing Then
                    Throw New ArgumentException("Unknown field '" & key & "' in update parameters.")
                End If
                ' Parameters are numbered by position. For example, keys "rate" and
                ' "GstApplicable" give "[Rate]=@UpdateValue0" and "[GstApplicable]=@UpdateValue1",
                ' joined by a comma.
                setUpdateParameterList.Add(String.Format("[{0}]=@UpdateValue{1}", columnName, setUpdateValues.Count))
                setUpdateValues.Add(x.Value)
            Next
            Dim sqlSetParams As String = String.Join(",", setUpdateParameterList)

            Dim UpdateSql As String = "UPDATE PalletLineStoredCost SET " & sqlSetParams
            ' The WHERE clause comes from the same filter arguments used for listing. The
            ' constructor's default deleted-date parameter therefore applies here too, unless the
            ' caller cleared it.
            Dim CmdWhere As String = Data.CreateWhereFromArrayList(args)
            Dim sProcedure As String = String.Empty
            Dim SortBySql As String = String.Empty


            Using cm As DbCommand = Data.CreateCommand(mDb, mDbTransaction, args, UpdateSql, CmdWhere, sProcedure, SortBySql)
                For i As Integer = 0 To setUpdateValues.Count - 1
                    Dim p As DbParameter = cm.CreateParameter()
                    p.ParameterName = "@UpdateValue" & i.ToString()
                    ' A Nothing value is sent as DBNull, so passing Nothing for a key sets that
                    ' column to NULL.
                    p.Value = If(setUpdateValues(i), DBNull.Value)
                    cm.Parameters.Add(p)
                Next
                ' Allows up to 300 seconds, since a single statement may touch many rows.
                cm.CommandTimeout = 300
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cm)
            End Using
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
    End Function

#End Region 'Bulk Operations

    'The 'GenericUIEnabled' is a property and can be implemented to deny any users access to the Menu Item in the Generic UI.
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function [ToString]() As String
        ' ToString and UniqueDescription both reduce to the pallet line id as text, so a record
        ' whose PalletLineId is 42 shows as "42" wherever it is listed.
        Return UniqueDescription
    End Function
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim oStr As New StringBuilder
            If oStr.Length > 0 Then oStr.Append(", ")
            oStr.Append(Me.PalletLineId.ToString)
            Return oStr.ToString
        End Get
    End Property

    ''' <summary>
    ''' Lookups and display both use the PalletLineId column, while ValueMember keeps the primary
    ''' key as the bound value.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "PalletLineStoredCostId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean Implements IDataObject.ObjectHasBeenUpdated
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#Region "Begin Generated Properties"
    'This region contains the code generated by the CodeSmith templates.
    'New properties can be added to either this region, or preferably another region in this file.
    <DisplayName("Pallet Line")>
    <RadPropertyKey("[dbo].[PalletLineStoredCost]", DISPLAY_FIELDNAME)>
    <Required(ErrorMessage:="Pallet Line is required")>
    <UIHint("DDLPalletLines")>
    <RadListFilterAttribute(True, 0)>
    Public Property PalletLineId As Integer
        Get
            ' CInt on a DBNull value throws, so this property and the other value properties below
            ' need the column to hold a value. New rows get one from the column defaults set in
            ' mDataTableInit.
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the PalletLine parent, loaded lazily and kept in sync with PalletLineId. The cached
    ''' object is reused while its ID matches, reset with AddNew when the id is -1, and otherwise
    ''' reloaded with OpenRecord.
    ''' </summary>
    Public ReadOnly Property PalletLine As PalletLine
        Get
            If _palletLine Is Nothing Then
                _palletLine = New PalletLine(mSysArgs, mDbTransaction)
                _palletLine.AddNew()
            End If

            With _palletLine
                If CType(.ID, Integer) <> PalletLineId Then
                    ' The PalletLineId column defaults to -1 in mDataTableInit. A record whose
                    ' parent was never set therefore yields a blank new PalletLine instead of a
                    ' failed lookup.
                    If PalletLineId = CType(-1, Integer) Then
                        .AddNew()
                    Else
                        Dim oResult As IMethodResult = .OpenRecord(PalletLineId)
                        If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next access builds a
                            ' fresh instance instead of reusing one left in a failed state.
                            _palletLine = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return Me._palletLine

        End Get
    End Property
    <DisplayName("Characteristic Parent")>
    <RadPropertyKey("[dbo].[PalletLineStoredCost]", "CharacteristicParentId")>
    <Required(ErrorMessage:="Characteristic Parent is required")>
    <UIHint("DDLCharacteristicParents")>
    <RadListFilterAttribute(True, 0)>
    Public Property CharacteristicParentId As Integer
        Get
            Return CInt(mDataRow("CharacteristicParentId"))
        End Get
        Set
            mDataRow("CharacteristicParentId") = Value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy pattern as PalletLine. The CharacteristicParentId column defaults to 0, not -1, so
    ''' the AddNew branch is reached only when -1 has been assigned explicitly.
    ''' </summary>
    Public ReadOnly Property CharacteristicParent As CharacteristicParent
        Get
            If _characteristicParent Is Nothing Then
                _characteristicParent = New CharacteristicParent(mSysArgs, mDbTransaction)
                _characteristicParent.AddNew()
            End If

            With _characteristicParent
                If CType(.ID, Integer) <> CharacteristicParentId Then
                    If CharacteristicParentId = CType(-1, Integer) Then
                        .AddNew()
                    Else
                        Dim oResult As IMethodResult = .OpenRecord(CharacteristicParentId)
                        If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _characteristicParent = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return Me._characteristicParent

        End Get
    End Property
    <DisplayName("Quantity")>
    <RadPropertyKey("[dbo].[PalletLineStoredCost]", "Quantity")>
    <StringLength(12)>
    <Required(ErrorMessage:="Quantity is required")>
    Public Property Quantity As Decimal
        Get
            Return CType(mDataRow("Quantity"), Decimal)
        End Get
        Set
            mDataRow("Quantity") = Value
        End Set
    End Property
    <DisplayName("Rate")>
    <RadPropertyKey("[dbo].[PalletLineStoredCost]", "Rate")>
    <StringLength(12)>
    <Required(ErrorMessage:="Rate is required")>
    Public Property Rate As Decimal
        Get
            Return CType(mDataRow("Rate"), Decimal)
        End Get
        Set
            mDataRow("Rate") = Value
        End Set
    End Property
    <DisplayName("Unique Parent")>
    <RadPropertyKey("[dbo].[PalletLineStoredCost]", "UniqueParentId")>
    <Required(ErrorMessage:="Unique Parent is required")>
    Public Property UniqueParentId As Integer
        Get
            Return CInt(mDataRow("UniqueParentId"))
        End Get
        Set
            mDataRow("UniqueParentId") = Value
        End Set
    End Property
    <DisplayName("Sundry Cost Type")>
    <RadPropertyKey("[dbo].[PalletLineStoredCost]", "SundryCostTypeId")>
    <Required(ErrorMessage:="Sundry Cost Type is required")>
    <UIHint("DDLSundryCostTypes")>
    <RadListFilterAttribute(True, 0)>
    Public Property SundryCostTypeId As Integer
        Get
            Return CInt(mDataRow("SundryCostTypeId"))
        End Get
        Set
            mDataRow("SundryCostTypeId") = Value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy pattern as PalletLine, with -1 as the SundryCostTypeId column default that selects
    ''' a blank parent.
    ''' </summary>
    Public ReadOnly Property SundryCostType As SundryCostType
        Get
            If _sundryCostType Is Nothing Then
                _sundryCostType = New SundryCostType(mSysArgs, mDbTransaction)
                _sundryCostType.AddNew()
            End If

            With _sundryCostType
                If CType(.ID, Integer) <> SundryCostTypeId Then
                    If SundryCostTypeId = CType(-1, Integer) Then
                        .AddNew()
                    Else
                        Dim oResult As IMethodResult = .OpenRecord(SundryCostTypeId)
                        If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _sundryCostType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return Me._sundryCostType

        End Get
    End Property
    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[PalletLineStoredCost]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Overloads Property DeletedDate As DateTime
        Get
            ' DeletedDate is never DBNull for rows made by AddNew, because AddNew and the column
            ' default both fill it with Constants.EmptyDateValue.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set
            ' An unset DateTime (Nothing) is stored as Constants.EmptyDateValue. RecordIsDeleted
            ' is then derived from the stored value, so it is true exactly when a real deletion
            ' date is present.
            If Value = Nothing Then Value = Constants.EmptyDateValue
            RecordIsDeleted = Value <> Constants.EmptyDateValue
            mDataRow("DeletedDate") = Value
        End Set
    End Property
    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[PalletLineStoredCost]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As DateTime
        Get
            ' The column has no default value, so a row filled from somewhere other than AddNew
            ' may hold DBNull here; DateTime.MinValue is returned in that case.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return DateTime.MinValue
            Return CDate(mDataRow("CreatedDateTime"))
        End Get

    End Property
    <DisplayName("Despatch Product Summary")>
    <RadPropertyKey("[dbo].[PalletLineStoredCost]", "DespatchProductSummaryId")>
    <Required(ErrorMessage:="Despatch Product Summary is required")>
    <UIHint("DDLDespatchProductSummarys")>
    <RadListFilterAttribute(True, 0)>
    Public Property DespatchProductSummaryId As Long
        Get
            Return CLng(mDataRow("DespatchProductSummaryId"))
        End Get
        Set
            mDataRow("DespatchProductSummaryId") = Value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy pattern as PalletLine, but the id is a Long, so both the comparison and the -1
    ''' sentinel are done as Long.
    ''' </summary>
    Public ReadOnly Property DespatchProductSummary As DespatchProductSummary
        Get
            If _despatchProductSummary Is Nothing Then
                _despatchProductSummary = New DespatchProductSummary(mSysArgs, mDbTransaction)
                _despatchProductSummary.AddNew()
            End If

            With _despatchProductSummary
                If CType(.ID, Long) <> DespatchProductSummaryId Then
                    If DespatchProductSummaryId = CType(-1, Long) Then
                        .AddNew()
                    Else
                        Dim oResult As IMethodResult = .OpenRecord(DespatchProductSummaryId)
                        If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _despatchProductSummary = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return Me._despatchProductSummary

        End Get
    End Property
    <DisplayName("Gst Applicable")>
    <RadPropertyKey("[dbo].[PalletLineStoredCost]", "GstApplicable")>
    <UIHint("CheckBox")>
    Public Property GstApplicable As Boolean
        Get
            ' CBool on DBNull throws, and the column default of False keeps new rows readable.
            Return CBool(mDataRow("GstApplicable"))
        End Get
        Set
            mDataRow("GstApplicable") = Value
        End Set
    End Property
#End Region 'End Generated Properties

#Region "AddNew"
    Public Overrides Sub AddNew()
        ' AddNew replaces the whole row, so any earlier edits are discarded. OldId is set to 0 and
        ' mbIsNew to True, so the next save issues an INSERT. CreatedDateTime takes the local
        ' clock here, and the insert statement never writes it.
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()

        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

#End Region 'AddNew

#Region "Clone"
    ''' <summary>
    ''' Keeps every column value but sets the key to 0, OldId to 0 and mbIsNew to True. The next
    ''' SaveRecord therefore inserts a copy as a new row instead of updating the original.
    ''' </summary>
    Public Overrides Sub Clone()
        Me.mbIsNew = True
        Me.OldId = 0

        mDataRow("PalletLineStoredCostId") = 0

    End Sub

#End Region 'Clone

#Region "Create Instance"
#End Region 'Create Instance

#Region "Record Exists"
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' DBNull means no record; any other value is converted with CLng and looked up by primary key
    ''' through the filter overload.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim oArgs As New FilterArguments
        With oArgs
            .ClearFilterParameters()
            .Id = CLng(value)
        End With
        Return RecordExists(oArgs)
    End Function

#End Region 'Record Exists

#Region "InitDataRow"
    ''' <summary>
    ''' Creates a fresh instance only to obtain a row that carries this class's column defaults. It
    ''' then lets the base overload apply that row and the full field list to the caller's row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim newDataRow As DataRow = New PalletLineStoredCost(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, newDataRow, FieldNames.ToArray)
    End Sub
#End Region 'InitDataRow

#Region "GetIdByCode"

    ''' <summary>
    ''' Passes Long as the id type to the base lookup by code, matching the 64-bit primary-key
    ''' column.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Long
        Return MyBase.GetIdByCode(Of Long)(value)
    End Function
#End Region 'GetIdByCode

#Region "GetFieldNames"
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
#End Region 'GetFieldNames

#Region "OpenRecord"

    ''' <summary>
    ''' An id of 0 returns FailWithRecoveryPossible without touching the database; that is the value
    ''' a new or cloned record carries. Any other value must convert with CLng and is looked up by
    ''' primary key.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If CLng(value) = 0 Then ' look like it never set the Id value
            Return New MethodResult(IMethodResult.MethodResultStatus.FailWithRecoveryPossible, "Unable to open record where Id has not been specified.")
        End If
        Dim oArgs As New FilterArguments
        With oArgs
            .ClearFilterParameters()
            .Id = CLng(value)
        End With
        Return OpenRecordByFilterArguments(oArgs)
    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#End Region 'OpenRecord

#Region "SaveRecord"

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord
    End Function

    ''' <summary>
    ''' Saves the current row and optionally broadcasts an AddNew or Update event. The result is a
    ''' MethodResult: a validation or concurrency failure comes back as a status, not as an
    ''' exception.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim oMRes As IMethodResult = New MethodResult
        Dim broadcastAction As IObjectEvents.zalbeRexAction
        ' The action is chosen before saving because a successful local save clears mbIsNew.
        ' Reading it afterwards would report every insert as an update.
        If mbIsNew Then broadcastAction = IObjectEvents.zalbeRexAction.AddNew Else broadcastAction = IObjectEvents.zalbeRexAction.Update

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinFormClient, ISystemArguments.ClientTypeIndex.WebServer
                Dim oMResult As MethodResult = New MethodResult()
                ' Remote client types skip local validation and SQL entirely. The provider fills
                ' the error message, and only the broadcast is done here on success.
                Dim bOK As Boolean = mSysArgs.DalvaVanProvider.SaveRecordData(Me, oMResult.ErrorMessage)
                If bOK Then
                    If broadCastEvents Then
                        Me.Broadcast(broadcastAction, Me.ID)
                    End If
                    oMResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    oMResult.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return oMResult

            Case Else

                ' Cleared up front so the flag reflects only this attempt. It is set again below
                ' when the update matches no row.
                Me.ReOpenRequired = False
                ' Field validation runs first, and the database timestamp check appends to the
                ' same list. The caller therefore receives every problem in one result, and
                ' nothing is written while any remain.
                Dim errs As List(Of IValidateRecordResult) = Me.ValidateRecord
                Me.ValidateRecordUsingDatabase(errs)
                If errs.Count > 0 Then
                    Return New MethodResult(errs)
                End If

                ' An unchanged row returns success without running SQL, auditing or broadcasting.
                If Not Me.HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Try
                    ' mbIsNew is passed as the insert flag. The command choice and the timestamp
                    ' parameter direction therefore always agree.
                    Dim cmd As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim rowsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)

                    ' Zero rows means the UPDATE's WHERE found no row whose id and ConcurTimeStamp
                    ' both match, because another save changed or removed it. The caller is told
                    ' to reopen instead of overwriting.
                    If rowsAffected = 0 Then
                        Me.ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.FailReOpenRequired)
                    End If

                    ' For inserts, the identity value returned through the ReturnId output
                    ' parameter becomes this object's key.
                    If mbIsNew Then mDataRow("PalletLineStoredCostId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                    ' The literal is non-empty, so this always copies back the timestamp that the
                    ' statement selected after writing. Without it, the next update's timestamp
                    ' check would fail against this object's own save.
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                    End If

                    ' Auditing runs before AcceptChanges, while the row still carries its pending
                    ' changes.
                    Me.SaveRecordAudit(broadcastAction)

                    ' Marks the row as unchanged, so a repeat SaveRecord without edits takes the
                    ' no-changes shortcut.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Me.Broadcast(broadcastAction, Me.ID)
                    End If

                    ' OldId is updated last so later updates target the saved key. For an insert
                    ' it changes from 0 to the new identity.
                    Me.OldId = ID
                    mbIsNew = False
                    oMRes.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    oMRes = New MethodResult("Error Saving Pallet Line Stored Cost", ex)
                End Try
                Return oMRes
        End Select

    End Function

    ''' <summary>
    ''' Applies a checked-list edit under the parent identified by parentId. Remote client types
    ''' delegate to the provider. Locally, the checked values are processed first and then the
    ''' unchecked ones, and the first failing save or delete is returned immediately, leaving
    ''' earlier changes in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinFormClient, ISystemArguments.ClientTypeIndex.WebServer
                Dim oMResult As MethodResult = New MethodResult()
                Dim bOK As Boolean = mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, oMResult.ErrorMessage)
                If bOK Then
                    oMResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    oMResult.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return oMResult

            Case Else

                Dim oArgs As FilterArguments
                Dim myPId As Integer = CType(parentId, Integer)
                oArgs = New FilterArguments()
                With oArgs

                    ' For each checked value the filter is cleared and RecordExists is asked. When
                    ' it reports no match, a record is started with AddNew and saved without
                    ' broadcasting.
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim childId As Integer = CType(checkedValues(i), Integer)

                        .ClearFilterParameters()

                        If Not Me.RecordExists(oArgs) Then
                            Me.AddNew()
                            Dim oMResult As IMethodResult = Me.SaveRecord(False)
                            If oMResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return oMResult
                            End If
                        End If
                    Next i
                    ' Each unchecked value is treated as a primary key. If that record exists it
                    ' is deleted with EnforceDelete on, and no broadcast is made.
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim childId As Integer = CType(unCheckedValues(i), Integer)

                        .ClearFilterParameters()
                        .Id = childId

                        If Me.RecordExists(oArgs) Then
                            ' EnforceDelete stays True on this object after the loop, so later
                            ' deletes through the same instance also run enforced.
                            Me.EnforceDelete = True
                            Dim oMResult As IMethodResult = Me.DeleteRecordsByFilterArguments(oArgs, False, True)
                            If oMResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return oMResult
                            End If

                        End If

                    Next i

                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Select
    End Function

    ''' <summary>
    ''' Picks INSERT or UPDATE from mbIsNew and then adds the shared value parameters. The two
    ''' commands use the same parameter names, so one method fills either.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim cmd As System.Data.Common.DbCommand
        If mbIsNew Then
            cmd = Me.CreateInsertDbCommand(myDb)
        Else
            cmd = Me.CreateUpdateDbCommand(myDb)
        End If
        Me.SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function

    ''' <summary>
    ''' The column list and VALUES list must stay in the same order. CreatedDateTime and
    ''' ConcurTimeStamp are omitted, so the database supplies both for a new row.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sql As New StringBuilder
        sql.Append("INSERT INTO [dbo].[PalletLineStoredCost](")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", CharacteristicParentId")
        sql.Append(", Quantity")
        sql.Append(", Rate")
        sql.Append(", UniqueParentId")
        sql.Append(", SundryCostTypeId")
        sql.Append(", DeletedDate")
        sql.Append(", DespatchProductSummaryId")
        sql.Append(", GstApplicable")
        sql.Append(") VALUES(")
        sql.Append(" @PalletLineId")
        sql.Append(", @CharacteristicParentId")
        sql.Append(", @Quantity")
        sql.Append(", @Rate")
        sql.Append(", @UniqueParentId")
        sql.Append(", @SundryCostTypeId")
        sql.Append(", @DeletedDate")
        sql.Append(", @DespatchProductSummaryId")
        sql.Append(", @GstApplicable")
        ' The trailing SELECT in the same batch returns the new identity and the row's new
        ' timestamp through output parameters; SaveRecord reads both.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PalletLineStoredCost] WHERE PalletLineStoredCostId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from the base class. The WHERE requires both the original key (OldId) and
    ''' the timestamp this object last read, which is what turns a concurrent change into zero
    ''' affected rows.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sql As New StringBuilder
        sql.Append("UPDATE [dbo].[PalletLineStoredCost] SET ")
        sql.Append(Me.SaveRecordUpdateSQLGet)
        sql.Append(" WHERE PalletLineStoredCostId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Re-reads the timestamp after the update so SaveRecord can store the value the database
        ' now holds.
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PalletLineStoredCost] WHERE PalletLineStoredCostId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' OldId, not ID, selects the row, so a key edited in memory still updates the row that was
        ' opened.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int64, Me.OldId)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Adds one input parameter per writable column. The values come from the typed properties, so
    ''' a DBNull column throws here before any SQL runs.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.PalletLineId)
        myDb.AddInParameter(myDbCommand, "CharacteristicParentId", DbType.Int32, Me.CharacteristicParentId)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Decimal, Me.Quantity)
        myDb.AddInParameter(myDbCommand, "Rate", DbType.Decimal, Me.Rate)
        myDb.AddInParameter(myDbCommand, "UniqueParentId", DbType.Int32, Me.UniqueParentId)
        myDb.AddInParameter(myDbCommand, "SundryCostTypeId", DbType.Int32, Me.SundryCostTypeId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "DespatchProductSummaryId", DbType.Int64, Me.DespatchProductSummaryId)
        myDb.AddInParameter(myDbCommand, "GstApplicable", DbType.Boolean, Me.GstApplicable)

        Dim oTimeStampParam As System.Data.SqlClient.SqlParameter
        ' The timestamp parameter is created through the SqlClient types directly. The command
        ' must therefore be a SqlCommand, and any other provider's command fails this cast.
        oTimeStampParam = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert only receives the new timestamp. An update sends the current one for the WHERE
        ' match and receives the replacement in the same parameter.
        If bIsInsert Then
            oTimeStampParam.Direction = ParameterDirection.Output
        Else
            oTimeStampParam.Direction = ParameterDirection.InputOutput
            oTimeStampParam.Value = Me.ConcurTimeStamp
        End If
        ' Both statements set ReturnId: the identity after an insert, and the unchanged key after
        ' an update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Adds one concurrency error when the stored timestamp differs from the one held here.
    ''' SaveRecord then returns the error as a validation failure before attempting the write.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If Not Me.IsTimeStampCurrent Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The literal is non-empty, so the check always proceeds. It filters on OldId and the held
        ' timestamp and lets the base overload decide whether a matching row exists.
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim oArgs As New FilterArguments
        With oArgs
            .ClearFilterParameters()
            .Id = CLng(Me.OldId)
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(oArgs)
    End Function
#End Region 'SaveRecord

#Region "DeleteRecord"

    ''' <summary>
    ''' Deletes one record by primary key. Remote client types delegate to the provider. Locally the
    ''' steps run in order: open the record, check deletability, delete children, run the DELETE,
    ''' flag and audit, then broadcast. Each step stops the sequence on failure.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        'This function makes no attempt to delete child records. If required this needs to be done first prior to calling this function to delete the parent record.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.FailWithRecoveryPossible, "Unable to delete " & Me.ClassNameAsWords & " & record where PalletLineStoredCostId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinFormClient, ISystemArguments.ClientTypeIndex.WebServer
                Dim oMResult As IMethodResult = New MethodResult()
                ' EnforceDelete is passed along, so the provider receives the same forced-delete
                ' choice as the local path.
                Dim bOK As Boolean = mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, oMResult.ErrorMessage)
                If bOK Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    oMResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    oMResult.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return oMResult
            Case Else

                Try
                    Dim oMResult As IMethodResult = Me.OpenRecord(value)
                    ' When the record opens and its DeletedDate is earlier than the server's date,
                    ' success is returned without running any SQL unless EnforceDelete is set.
                    If oMResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If oMResult.Result <> IMethodResult.MethodResultStatus.Success Then Return oMResult

                    ' Called with ignoreWarnings True whatever the caller passed, so only errors,
                    ' not warnings, can stop the delete here.
                    oMResult = Me.DeleteRecordOK(value, True)
                    If oMResult.Result <> IMethodResult.MethodResultStatus.Success Then Return oMResult

                    ' DeleteChildren always succeeds for this class, and the step is kept so the
                    ' ordering holds if children are added.
                    oMResult = Me.DeleteChildren(CLng(value), broadCastEvents, ignoreWarnings)
                    If oMResult.Result <> IMethodResult.MethodResultStatus.Success Then Return oMResult

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = CLng(value)
                    End With

                    ' The filter names only the primary key, and the base class builds the DELETE
                    ' statement from it.
                    Using cmd As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                    End Using

                    ' The in-memory flag and the audit entry are set only after the DELETE
                    ' statement has run without throwing.
                    Me.RecordIsDeleted = True
                    Me.DeleteRecordAudit()

                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' SQL exceptions with this error number go through the foreign-key message
                    ' builder. All other exceptions report the raw message.
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Pallet Line Stored Cost' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select

    End Function

    ''' <summary>
    ''' Reports whether a record may be deleted. The result starts as FailWithRecoveryPossible and
    ''' is returned unchanged whenever an error message, or an unignored warning, is present. Remote
    ''' client types let the provider fill both messages.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim oMRes As New MethodResult(IMethodResult.MethodResultStatus.FailWithRecoveryPossible)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinFormClient, ISystemArguments.ClientTypeIndex.WebServer
                Dim bOK As Boolean = mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, oMRes.ErrorMessage, oMRes.WarningMessage, ignoreWarnings)
                If bOK Then
                    oMRes.Result = IMethodResult.MethodResultStatus.Success
                Else
                    oMRes.Result = IMethodResult.MethodResultStatus.FailWithRecoveryPossible
                End If
                Return oMRes
            Case Else

                Dim strClassName As String = Me.ClassNameAsWords()
                ' The local path fills no messages itself. These checks only pass along whatever
                ' the result already carries.
                If Len(oMRes.ErrorMessage) > 0 Then
                    Return oMRes
                End If
                If ignoreWarnings = True Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Else
                    If Len(oMRes.WarningMessage) > 0 Then
                        Return oMRes
                    End If
                End If
                oMRes.Result = IMethodResult.MethodResultStatus.Success
                Return oMRes
        End Select
    End Function

    ''' <summary>
    ''' Hands a fresh instance built from mSysArgs alone to the base routine, which processes the
    ''' listed ids.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' use this function to 'Delete Part Records'.
        ' - 'Delete Part Records' are not logically deleted but Physically removed.
        Return Me.DeleteRecordsByIds(New PalletLineStoredCost(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' A new FilterArguments still carries its constructor's default deleted-date parameter, and
    ''' that is the only condition passed to the base delete. No broadcast is made, and warnings are
    ''' not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim oArgs As New FilterArguments

        Return Me.DeleteRecordsByFilterArguments(oArgs, False, False)
    End Function
    ''' <summary>
    ''' No child tables are handled, so this returns success. The Try only wraps that result into a
    ''' failed MethodResult if constructing it throws.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Pallet Line Stored Cost", ex)
        End Try
    End Function
    ''' <summary>
    ''' Builds the filter for the foreign-key deletes below. When EnforceDelete is set, the
    ''' constructor's default deleted-date parameter is cleared before the caller adds its key
    ''' condition.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim args As New FilterArguments
        If Me.EnforceDelete Then
            args.ClearFilterParameters()
        End If
        Return args
    End Function

    ''' <summary>
    ''' Deletes every record for one pallet line through the base filtered delete. The other
    ''' DeleteRecordsBy methods follow the same pattern for their own foreign key.
    ''' </summary>
    Public Function DeleteRecordsByPalletLineId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = Me.GetDeleteFilterArguments
        args.PalletLineId = value
        Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByCharacteristicParentId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = Me.GetDeleteFilterArguments
        args.CharacteristicParentId = value
        Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsBySundryCostTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = Me.GetDeleteFilterArguments
        args.SundryCostTypeId = value
        Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Takes a Long because DespatchProductSummaryId is a 64-bit column, unlike the other foreign
    ''' keys.
    ''' </summary>
    Public Function DeleteRecordsByDespatchProductSummaryId(value As Long, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = Me.GetDeleteFilterArguments
        args.DespatchProductSummaryId = value
        Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region 'DeleteRecord

#Region "ReActivateRecord"

    ''' <summary>
    ''' Undeletes one record through a separate instance, so this object's own row is left
    ''' untouched. Any open or save failure is thrown as InvalidOperationException instead of being
    ''' returned.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length <> 0 Then
            Dim o As New PalletLineStoredCost(mSysArgs, mDbTransaction)
            Dim oMResult As IMethodResult = o.OpenRecord(value)
            If oMResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(oMResult.ErrorMessage)
            End If
            ' The cut-off is the old deletion time minus one minute. A record deleted at 10:30
            ' gives 10:29, which is handed to ReActivateChildRecords so children removed with it
            ' can be matched.
            Dim newDeletedDate As DateTime = o.DeletedDate.AddMinutes(-1)
            ' Setting the empty date also clears RecordIsDeleted through the DeletedDate setter
            ' before the save.
            o.DeletedDate = Constants.EmptyDateValue
            oMResult = o.SaveRecord()
            If oMResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(oMResult.ErrorMessage)
            End If
            Me.ReActivateChildRecords(value, newDeletedDate)
        End If
    End Sub

    ''' <summary>
    ''' No child records exist for this class, so nothing is reactivated.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)

    End Sub
#End Region 'ReActivateRecord

#Region "List Method"
    ''' <summary>
    ''' Always runs the column-by-column select locally, whatever the client type. Each result row
    ''' is loaded into its own instance that shares this object's system arguments and transaction,
    ''' and no order is imposed.
    ''' </summary>
    Public Function ListByFilterArguments(filterArgs As IFilterArguments) As List(Of PalletLineStoredCost)
        Dim myList As New List(Of PalletLineStoredCost)
        Dim sSQL As String = "SELECT  PalletLineStoredCostId, PalletLineId, CharacteristicParentId, Quantity, Rate, UniqueParentId, SundryCostTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp, DespatchProductSummaryId, GstApplicable FROM [dbo].[PalletLineStoredCost]"
        Dim sOrderBy As String = String.Empty

        Dim dat As DataTable
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBy)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each row As DataRow In dat.Rows
            Dim o As New PalletLineStoredCost(mSysArgs, mDbTransaction)
            o.OpenRecordByDataRow(row)

            myList.Add(o)
        Next
        Return myList
    End Function
#End Region 'List Method

#Region "List Modern"
    ''' <summary>
    ''' Starts from a new FilterArguments, so its default deleted-date parameter applies.
    ''' </summary>
    Public Function PalletLineStoredCosts() As IQueryable(Of PalletLineStoredCost)
        Return PalletLineStoredCosts(New FilterArguments)
    End Function

    Private Function PalletLineStoredCosts(filterArgs As IFilterArguments) As IQueryable(Of PalletLineStoredCost)
        Dim myList As New List(Of PalletLineStoredCost)
        Dim sSQL As String = "SELECT  PalletLineStoredCostId, PalletLineId, CharacteristicParentId, Quantity, Rate, UniqueParentId, SundryCostTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp, DespatchProductSummaryId, GstApplicable FROM [dbo].[PalletLineStoredCost]"
        Dim sOrderBy As String = String.Empty


        Dim dat As DataTable
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBy)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each row As DataRow In dat.Rows
            Dim o As New PalletLineStoredCost(mSysArgs, mDbTransaction)
            o.OpenRecordByDataRow(row)

            myList.Add(o)
        Next

        ' The list is fully loaded before AsQueryable. Any further LINQ on the result runs in
        ' memory over these objects, not in SQL.
        Return myList.ToArray.AsQueryable
    End Function

#End Region 'List Modern

#Region "List"

    ''' <summary>
    ''' Delegates with a new FilterArguments, so the default deleted-date parameter applies.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function



    ' Use this function to 'Fetch' Data for a Combo Control.
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is accepted. VB string Select Case treats Nothing as
    ''' equal to "", so an unset argument takes that branch, and any other value throws
    ''' NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

        Dim Sql As String
        Dim OrderBySql, CmdWhere, sPreCmdWhere As String
        Dim ColumnDataTypesToExclude As String = filterArgs.OptionalStringArgument

        Select Case ColumnDataTypesToExclude
            Case ""
                sPreCmdWhere = ""
                OrderBySql = ""
                ' LEFT OUTER JOIN keeps rows whose pallet line is missing. The displayed text is
                ' the pallet line id, ordered ascending.
                Sql = "SELECT  [dbo].[PalletLineStoredCost].PalletLineStoredCostId As [ID], [dbo].[PalletLine].PalletLineId AS [Pallet Line] FROM [dbo].[PalletLineStoredCost]  LEFT OUTER JOIN [dbo].[PalletLine] ON [dbo].[PalletLineStoredCost].PalletLineId = [dbo].[PalletLine].PalletLineId"
                OrderBySql = " ORDER BY dbo.PalletLine.PalletLineId ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        CmdWhere = Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchListForComboControl(filterArgs, Sql, CmdWhere, OrderBySql, sPreCmdWhere)
    End Function

    ''' <summary>
    ''' Gets the mapped field names from the base, starting from an empty array, and asks Data
    ''' whether row's values for those fields occur only once in datTable.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

        Dim mappedFieldNames(-1) As String
        mappedFieldNames = Me.GetMappedFieldNames(mappedFieldNames)

        Return Data.IsRecordUniqueInDataTable(datTable, row, mappedFieldNames)

    End Function

    ' Use this function to 'Fetch' a List of Data
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim SortOrderBy As String = String.Empty
        Return Me.FetchList(filterArgs, SortOrderBy)
    End Function

    ' Use this function to 'Fetch' a List of Data
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        Dim Sql As String
        Dim defaultOrderBySql, CmdWhere, sPreCmdWhere As String

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments()
        End If

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' INNER JOINs on all four parents mean a record whose PalletLine,
                ' CharacteristicParent, SundryCostType or DespatchProductSummary row is missing
                ' does not appear. The description columns take the captions shown in grids.
                Sql = "SELECT [dbo].[PalletLineStoredCost].PalletLineStoredCostId AS [ID], dbo.PalletLine.PalletLineId, dbo.PalletLine.PalletLineId AS [Pallet Line], dbo.CharacteristicParent.CharacteristicParentId, dbo.CharacteristicParent.CharacteristicParentDescription AS [Characteristic Parent], [dbo].[PalletLineStoredCost].Quantity AS [Quantity], [dbo].[PalletLineStoredCost].Rate AS [Rate], [dbo].[PalletLineStoredCost].UniqueParentId AS [Unique Parent], dbo.SundryCostType.SundryCostTypeId, dbo.SundryCostType.SundryCostTypeDescription AS [Sundry Cost Type], [dbo].[PalletLineStoredCost].DeletedDate AS [Deleted Date], [dbo].[PalletLineStoredCost].ConcurTimeStamp AS [Concur Time Stamp], dbo.DespatchProductSummary.DespatchProductSummaryId, dbo.DespatchProductSummary.DespatchID AS [Despatch Product Summary], [dbo].[PalletLineStoredCost].GstApplicable AS [Gst Applicable] FROM [dbo].[PalletLineStoredCost]  INNER JOIN dbo.PalletLine ON [dbo].[PalletLineStoredCost].[PalletLineId] = dbo.PalletLine.[PalletLineId] INNER JOIN dbo.CharacteristicParent ON [dbo].[PalletLineStoredCost].[CharacteristicParentId] = dbo.CharacteristicParent.[CharacteristicParentId] INNER JOIN dbo.SundryCostType ON [dbo].[PalletLineStoredCost].[SundryCostTypeId] = dbo.SundryCostType.[SundryCostTypeId] INNER JOIN dbo.DespatchProductSummary ON [dbo].[PalletLineStoredCost].[DespatchProductSummaryId] = dbo.DespatchProductSummary.[DespatchProductSummaryId]"
                sPreCmdWhere = ""
                defaultOrderBySql = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        CmdWhere = Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchList(filterArgs, Sql, CmdWhere, orderBySql, sPreCmdWhere)
    End Function


    ''' <summary>
    ''' Named data sets are available only through the provider. Any other client type throws
    ''' NotImplementedException naming the fetch.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinFormClient, ISystemArguments.ClientTypeIndex.WebServer
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
        End Select

    End Function

    ''' <summary>
    ''' Generic operations are available only through the provider. Other client types get False and
    ''' an explanatory message in errmsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinFormClient, ISystemArguments.ClientTypeIndex.WebServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                Return False
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinFormClient, ISystemArguments.ClientTypeIndex.WebServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                Return False
        End Select
    End Function
#End Region 'List

#Region "List As Objects"

    ' Construct a List of PalletLineStoredCost Records for Passed FilterArgs
    Public Function ListAsPalletLineStoredCosts() As List(Of PalletLineStoredCost)
        ' Passes Nothing as the filter, leaving Data.CreateCommand to build the select without a
        ' filter object.
        Return ListAsPalletLineStoredCosts(Nothing)
    End Function
    Private Function ListAsPalletLineStoredCosts(filterArgs As IFilterArguments) As List(Of PalletLineStoredCost)
        Dim myList As New List(Of PalletLineStoredCost)
        Dim sSQL As String = "SELECT  PalletLineStoredCostId, PalletLineId, CharacteristicParentId, Quantity, Rate, UniqueParentId, SundryCostTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp, DespatchProductSummaryId, GstApplicable FROM [dbo].[PalletLineStoredCost]"
        Dim sOrderBy As String = String.Empty


        Dim dat As DataTable
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBy)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each row As DataRow In dat.Rows
            Dim o As New PalletLineStoredCost(mSysArgs, mDbTransaction)
            o.OpenRecordByDataRow(row)

            myList.Add(o)
        Next
        Return myList
    End Function
    ''' <summary>
    ''' Lets the base fetch only the named properties. Each instance is loaded from a row that may
    ''' lack the other columns, so reading those properties can fail.
    ''' </summary>
    Public Function ListAsPalletLineStoredCostsWithProperties(filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of PalletLineStoredCost)
        Dim myList As New List(Of PalletLineStoredCost)
        Dim dat As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)
        For Each row As DataRow In dat.Rows
            Dim o As New PalletLineStoredCost(mSysArgs, mDbTransaction)
            o.OpenRecordByDataRow(row)
            myList.Add(o)
        Next
        Return myList
    End Function
#End Region 'List As Objects


#Region "Child Collection Methods"

    Public Function PalletLineStoredCostsByPalletLineId(value As Integer, deletedDate As DateTime) As IQueryable(Of PalletLineStoredCost)
        Dim oArgs As New FilterArguments
        With oArgs
            .DeletedDate(">=") = deletedDate
            .PalletLineId = value
        End With
        Return Me.PalletLineStoredCosts(oArgs)
    End Function
    Public Function ListAsDataTableByPalletLineId(value As Integer, deletedDate As DateTime) As DataTable
        Dim oArgs As New FilterArguments
        With oArgs
            .DeletedDate(">=") = deletedDate
            .PalletLineId = value
        End With
        Return Me.ListAsDataTable(oArgs)
    End Function
    Public Function ListAsPalletLineStoredCostsByPalletLineId(value As Integer, deletedDate As DateTime) As List(Of PalletLineStoredCost)
        Dim oArgs As New FilterArguments
        With oArgs
            .DeletedDate(">=") = deletedDate
            .PalletLineId = value
        End With
        Return Me.ListAsPalletLineStoredCosts(oArgs)
    End Function
    Public Function FetchListForComboControlByPalletLineId(value As Integer, deletedDate As DateTime) As DataTable
        Dim oArgs As New FilterArguments
        With oArgs
            .DeletedDate(">=") = deletedDate
            .PalletLineId = value
        End With
        Return Me.FetchListForComboControl(oArgs)
    End Function
    Public Function PalletLineStoredCostsByCharacteristicParentId(value As Integer, deletedDate As DateTime) As IQueryable(Of PalletLineStoredCost)
        Dim oArgs As New FilterArguments
        With oArgs
            .DeletedDate(">=") = deletedDate
            .CharacteristicParentId = value
        End With
        Return Me.PalletLineStoredCosts(oArgs)
    End Function
    Public Function ListAsDataTableByCharacteristicParentId(value As Integer, deletedDate As DateTime) As DataTable
        Dim oArgs As New FilterArguments
        With oArgs
            .DeletedDate(">=") = deletedDate
            .CharacteristicParentId = value
        End With
        Return Me.ListAsDataTable(oArgs)
    End Function
    Public Function ListAsPalletLineStoredCostsByCharacteristicParentId(value As Integer, deletedDate As DateTime) As List(Of PalletLineStoredCost)
        Dim oArgs As New FilterArguments
        With oArgs
            .DeletedDate(">=") = deletedDate
            .CharacteristicParentId = value
        End With
        Return Me.ListAsPalletLineStoredCosts(oArgs)
    End Function
    Public Function FetchListForComboControlByCharacteristicParentId(value As Integer, deletedDate As DateTime) As DataTable
        Dim oArgs As New FilterArguments
        With oArgs
            .DeletedDate(">=") = deletedDate
            .CharacteristicParentId = value
        End With
        Return Me.FetchListForComboControl(oArgs)
    End Function
    Public Function PalletLineStoredCostsBySundryCostTypeId(value As Integer, deletedDate As DateTime) As IQueryable(Of PalletLineStoredCost)
        Dim oArgs As New FilterArguments
        With oArgs
            .DeletedDate(">=") = deletedDate
            .SundryCostTypeId = value
        End With
        Return Me.PalletLineStoredCosts(oArgs)
    End Function
    Public Function ListAsDataTableBySundryCostTypeId(value As Integer, deletedDate As DateTime) As DataTable
        Dim oArgs As New FilterArguments
        With oArgs
            .DeletedDate(">=") = deletedDate
            .SundryCostTypeId = value
        End With
        Return Me.ListAsDataTable(oArgs)
    End Function
    Public Function ListAsPalletLineStoredCostsBySundryCostTypeId(value As Integer, deletedDate As DateTime) As List(Of PalletLineStoredCost)
        Dim oArgs As New FilterArguments
        With oArgs
            .DeletedDate(">=") = deletedDate
            .SundryCostTypeId = value
        End With
        Return Me.ListAsPalletLineStoredCosts(oArgs)
    End Function
    Public Function FetchListForComboControlBySundryCostTypeId(value As Integer, deletedDate As DateTime) As DataTable
        Dim oArgs As New FilterArguments
        With oArgs
            .DeletedDate(">=") = deletedDate
            .SundryCostTypeId = value
        End With
        Return Me.FetchListForComboControl(oArgs)
    End Function
    ''' <summary>
    ''' Filters on DeletedDate alone, using the same &gt;= comparison as the other helpers.
    ''' </summary>
    Public Function PalletLineStoredCostsByDeletedDate(value As DateTime) As IQueryable(Of PalletLineStoredCost)
        Dim oArgs As New FilterArguments
        With oArgs
            .DeletedDate(">=") = value
        End With
        Return Me.PalletLineStoredCosts(oArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable
        Dim oArgs As New FilterArguments
        With oArgs
            .DeletedDate(">=") = value
        End With
        Return Me.ListAsDataTable(oArgs)
    End Function
    Public Function ListAsPalletLineStoredCostsByDeletedDate(value As DateTime) As List(Of PalletLineStoredCost)
        Dim oArgs As New FilterArguments
        With oArgs
            .DeletedDate(">=") = value
        End With
        Return Me.ListAsPalletLineStoredCosts(oArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(value As DateTime) As DataTable
        Dim oArgs As New FilterArguments
        With oArgs
            .DeletedDate(">=") = value
        End With
        Return Me.FetchListForComboControl(oArgs)
    End Function
    Public Function PalletLineStoredCostsByDespatchProductSummaryId(value As Long, deletedDate As DateTime) As IQueryable(Of PalletLineStoredCost)
        Dim oArgs As New FilterArguments
        With oArgs
            .DeletedDate(">=") = deletedDate
            .DespatchProductSummaryId = value
        End With
        Return Me.PalletLineStoredCosts(oArgs)
    End Function
    Public Function ListAsDataTableByDespatchProductSummaryId(value As Long, deletedDate As DateTime) As DataTable
        Dim oArgs As New FilterArguments
        With oArgs
            .DeletedDate(">=") = deletedDate
            .DespatchProductSummaryId = value
        End With
        Return Me.ListAsDataTable(oArgs)
    End Function
    Public Function ListAsPalletLineStoredCostsByDespatchProductSummaryId(value As Long, deletedDate As DateTime) As List(Of PalletLineStoredCost)
        Dim oArgs As New FilterArguments
        With oArgs
            .DeletedDate(">=") = deletedDate
            .DespatchProductSummaryId = value
        End With
        Return Me.ListAsPalletLineStoredCosts(oArgs)
    End Function
    Public Function FetchListForComboControlByDespatchProductSummaryId(value As Long, deletedDate As DateTime) As DataTable
        Dim oArgs As New FilterArguments
        With oArgs
            .DeletedDate(">=") = deletedDate
            .DespatchProductSummaryId = value
        End With
        Return Me.FetchListForComboControl(oArgs)
    End Function
    ''' <summary>
    ''' Counts through the base RecordCount using the same filters as the matching list helpers, so
    ''' a count and its list agree.
    ''' </summary>
    Public Function RecordCountByPalletLineId(value As Integer, deletedDate As DateTime) As Integer
        Dim oArgs As New FilterArguments
        With oArgs
            .DeletedDate(">=") = deletedDate
            .PalletLineId = value
        End With
        Return Me.RecordCount(oArgs)
    End Function
    Public Function RecordCountByCharacteristicParentId(value As Integer, deletedDate As DateTime) As Integer
        Dim oArgs As New FilterArguments
        With oArgs
            .DeletedDate(">=") = deletedDate
            .CharacteristicParentId = value
        End With
        Return Me.RecordCount(oArgs)
    End Function
    Public Function RecordCountBySundryCostTypeId(value As Integer, deletedDate As DateTime) As Integer
        Dim oArgs As New FilterArguments
        With oArgs
            .DeletedDate(">=") = deletedDate
            .SundryCostTypeId = value
        End With
        Return Me.RecordCount(oArgs)
    End Function
    Public Function RecordCountByDeletedDate(value As DateTime) As Integer
        Dim oArgs As New FilterArguments
        With oArgs
            .DeletedDate(">=") = value
        End With
        Return Me.RecordCount(oArgs)
    End Function
    Public Function RecordCountByDespatchProductSummaryId(value As Long, deletedDate As DateTime) As Integer
        Dim oArgs As New FilterArguments
        With oArgs
            .DeletedDate(">=") = deletedDate
            .DespatchProductSummaryId = value
        End With
        Return Me.RecordCount(oArgs)
    End Function
#End Region 'Child Collection Methods

#Region "New Methods"
    ''' <summary>
    ''' Each constructor forwards to the base, which in turn calls NewCommon below.
    ''' </summary>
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
    ''' Sets the words used in messages and marks the class as using DeletedDate, so deletes and
    ''' filters use that column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' The same column list as FieldNames.OpenRecordSelect and the list queries. A new column must
    ''' be added to all of them.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  PalletLineStoredCostId, PalletLineId, CharacteristicParentId, Quantity, Rate, UniqueParentId, SundryCostTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp, DespatchProductSummaryId, GstApplicable FROM [dbo].[PalletLineStoredCost]"
    End Function


#End Region 'New Methods

#Region "RecordData"
    ''' <summary>
    ''' Exchanges the row as a dictionary, for example across the provider boundary. The getter
    ''' converts the current row. The setter creates a row if none exists, copies the values in, and
    ''' then rebuilds the derived state from the copied data.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            ' The derived state must follow the copy. OldId takes the incoming key, a key of 0
            ' marks the record as new, and a non-empty DeletedDate marks it deleted.
            Me.OldId = Me.ID
            mbIsNew = CLng(mDataRow("PalletLineStoredCostId")) = 0
            Me.RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

#End Region 'RecordData

#Region "DataTable Initialization"
    ''' <summary>
    ''' Defines the in-memory row schema, whose defaults every new row receives. The column order
    ''' matches FieldNames.ToArray.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable

        With mDataTable
            Dim oColumn As DataColumn

            oColumn = New DataColumn("PalletLineStoredCostId", GetType(Long))
            oColumn.DefaultValue = 0
            .Columns.Add(oColumn)
            ' -1 is the no-parent value that the lazy PalletLine property checks. SundryCostTypeId
            ' and DespatchProductSummaryId use the same default below.
            oColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            oColumn.DefaultValue = -1
            .Columns.Add(oColumn)
            oColumn = New DataColumn("CharacteristicParentId", GetType(Integer))
            oColumn.DefaultValue = 0
            .Columns.Add(oColumn)
            oColumn = New DataColumn("Quantity", GetType(Decimal))
            oColumn.DefaultValue = 0
            .Columns.Add(oColumn)
            oColumn = New DataColumn("Rate", GetType(Decimal))
            oColumn.DefaultValue = 0
            .Columns.Add(oColumn)
            oColumn = New DataColumn("UniqueParentId", GetType(Integer))
            oColumn.DefaultValue = 0
            .Columns.Add(oColumn)
            oColumn = New DataColumn("SundryCostTypeId", GetType(Integer))
            oColumn.DefaultValue = -1
            .Columns.Add(oColumn)

            oColumn = New DataColumn("DeletedDate", GetType(DateTime))
            oColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(oColumn)
            ' No default is set, so CreatedDateTime is DBNull until AddNew fills it or a loaded
            ' row supplies it.
            oColumn = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(oColumn)
            oColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            oColumn.DefaultValue = Nothing
            .Columns.Add(oColumn)
            oColumn = New DataColumn("DespatchProductSummaryId", GetType(Long))
            oColumn.DefaultValue = -1
            .Columns.Add(oColumn)
            oColumn = New DataColumn("GstApplicable", GetType(Boolean))
            oColumn.DefaultValue = False
            .Columns.Add(oColumn)
        End With

    End Sub

#End Region 'DataTable Initialization

#Region "Primitive Properties"
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "PalletLineStoredCostId"
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' A DBNull key reads as 0, the same value OpenRecord rejects and RecordData treats as new.
    ''' Setting Nothing stores DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("PalletLineStoredCostId")) Then Return 0
            Return mDataRow("PalletLineStoredCostId")
        End Get
        Set(ByVal Value As Object)
            If (Value Is Nothing) OrElse IsDBNull(Value) Then
                mDataRow("PalletLineStoredCostId") = DBNull.Value
            Else
                mDataRow("PalletLineStoredCostId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' DBNull reads as Nothing. A new record therefore has no timestamp until an insert returns
    ''' one.
    ''' </summary>
    Public Overrides Property ConcurTimeStamp As Byte() Implements IDataObject.ConcurTimeStamp
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return CType(mDataRow("ConcurTimeStamp"), Byte())
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
#End Region 'Primitive Properties


#Region "Validation"
    ''' <summary>
    ''' Collects one error per required column whose value is 0. Quantity and Rate must be non-zero,
    ''' and negatives pass. DespatchProductSummaryId and GstApplicable are not checked.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim validationErrors As New List(Of IValidateRecordResult)
        If Me.PalletLineId = 0 Then
            validationErrors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Pallet Line must be specified."))
        End If
        If Me.CharacteristicParentId = 0 Then
            validationErrors.Add(New ValidateRecordResult("CharacteristicParentId", "Characteristic Parent must be specified."))
        End If
        If Me.Quantity = 0 Then
            validationErrors.Add(New ValidateRecordResult("Quantity", "Quantity must be specified."))
        End If
        If Me.Rate = 0 Then
            validationErrors.Add(New ValidateRecordResult("Rate", "Rate must be specified."))
        End If
        If Me.UniqueParentId = 0 Then
            validationErrors.Add(New ValidateRecordResult("UniqueParentId", "Unique Parent must be specified."))
        End If
        If Me.SundryCostTypeId = 0 Then
            validationErrors.Add(New ValidateRecordResult("SundryCostTypeId", "Sundry Cost Type must be specified."))
        End If
        Return validationErrors
    End Function

#End Region 'Validation

#Region "ListAsDataTable"
    ''' <summary>
    ''' Remote client types take the list from the provider. Locally, only an empty
    ''' OptionalStringArgument is accepted, and the rows come from LIST_SQL ordered by PalletLineId,
    ''' filtered by the WHERE built from filterArgs.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinFormClient, ISystemArguments.ClientTypeIndex.WebServer
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Dim OrderBySql, CmdWhere, sPreCmdWhere As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""

                        OrderBySql = LIST_SQL_ORDER_BY

                        sPreCmdWhere = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                CmdWhere = Data.CreateWhereFromArrayList(filterArgs)

                Dim myDat As DataTable

                Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, LIST_SQL, CmdWhere, OrderBySql, sPreCmdWhere)
                    myDat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using

                Return myDat
        End Select
    End Function

#End Region 'ListAsDataTable


#Region "FilterArguments"
    ''' <summary>
    ''' Filter builder for this table. Each property stores a condition on one column through the
    ''' base SetFilter, and Data.CreateWhereFromArrayList later turns those conditions into the
    ''' WHERE clause.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        Public Sub New()
            ' Every new instance starts with the base's default DeletedDate condition. List, count
            ' and delete helpers therefore include it unless ClearFilterParameters is called.
            MyBase.AddDefaultDeletedDateParameter(PalletLineStoredCost.TABLE_NAME, "DeletedDate")
        End Sub

        ''' <summary>
        ''' The list-valued properties store a List(Of Integer) as one condition on a column. The
        ''' getters return an empty list when no condition is set.
        ''' </summary>
        Public Property DespatchProductSummaryIds(Optional arithOperator As String = "=") As List(Of Integer)
            Get
                Return Me.GetFilterValue(Of List(Of Integer))(PalletLineStoredCost.TABLE_NAME, "DespatchProductSummaryId", New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                SetFilter(PalletLineStoredCost.TABLE_NAME, "DespatchProductSummaryId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property UniqueParentIds(Optional arithOperator As String = "=") As List(Of Integer)
            Get
                Return Me.GetFilterValue(Of List(Of Integer))(PalletLineStoredCost.TABLE_NAME, "UniqueParentId", New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                SetFilter(PalletLineStoredCost.TABLE_NAME, "UniqueParentId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PalletLineIds(Optional arithOperator As String = "=") As List(Of Integer)
            Get
                Return Me.GetFilterValue(Of List(Of Integer))(PalletLineStoredCost.TABLE_NAME, PalletLineStoredCost.DISPLAY_FIELDNAME, New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                SetFilter(PalletLineStoredCost.TABLE_NAME, PalletLineStoredCost.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SundryCostTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Get
                Return Me.GetFilterValue(Of List(Of Integer))(PalletLineStoredCost.TABLE_NAME, "SundryCostTypeId", New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                SetFilter(PalletLineStoredCost.TABLE_NAME, "SundryCostTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The optional operator defaults to "=". For example, .Id("&gt;") = 100 stores a
        ''' greater-than condition on the primary key.
        ''' </summary>
        Public Overloads Property Id(Optional arithOperator As String = "=") As Long
            Get
                Return Me.GetFilterValue(Of Integer)(PalletLineStoredCost.TABLE_NAME, "PalletLineStoredCostId", 0)
            End Get
            Set(ByVal value As Long)
                SetFilter(PalletLineStoredCost.TABLE_NAME, "PalletLineStoredCostId", DbType.Int64, value, arithOperator)
            End Set
        End Property
        Public Overloads Property PalletLineId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(PalletLineStoredCost.TABLE_NAME, PalletLineStoredCost.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PalletLineStoredCost.TABLE_NAME, PalletLineStoredCost.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property CharacteristicParentId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(PalletLineStoredCost.TABLE_NAME, "CharacteristicParentId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PalletLineStoredCost.TABLE_NAME, "CharacteristicParentId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property Quantity(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(PalletLineStoredCost.TABLE_NAME, "Quantity", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(PalletLineStoredCost.TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Overloads Property Rate(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(PalletLineStoredCost.TABLE_NAME, "Rate", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(PalletLineStoredCost.TABLE_NAME, "Rate", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Overloads Property UniqueParentId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(PalletLineStoredCost.TABLE_NAME, "UniqueParentId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PalletLineStoredCost.TABLE_NAME, "UniqueParentId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property SundryCostTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(PalletLineStoredCost.TABLE_NAME, "SundryCostTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(PalletLineStoredCost.TABLE_NAME, "SundryCostTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Used by the child-collection helpers as .DeletedDate("&gt;=") = date. Reading it with no
        ''' condition set returns the default DateTime.
        ''' </summary>
        Public Overloads Property DeletedDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(PalletLineStoredCost.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(PalletLineStoredCost.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Stores a from/to range on DeletedDate through the base SetDateRange, as one condition on
        ''' that column.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            Me.SetDateRange(PalletLineStoredCost.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Overloads Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(PalletLineStoredCost.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(PalletLineStoredCost.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same range helper for CreatedDateTime, which is set only when AddNew runs.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            Me.SetDateRange(PalletLineStoredCost.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        Public Overloads Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(PalletLineStoredCost.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(PalletLineStoredCost.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Overloads Property DespatchProductSummaryId(Optional arithOperator As String = "=") As Long
            Get
                Return Me.GetFilterValue(Of Integer)(PalletLineStoredCost.TABLE_NAME, "DespatchProductSummaryId", 0)
            End Get
            Set(ByVal value As Long)
                SetFilter(PalletLineStoredCost.TABLE_NAME, "DespatchProductSummaryId", DbType.Int64, value, arithOperator)
            End Set
        End Property
        Public Overloads Property GstApplicable(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(PalletLineStoredCost.TABLE_NAME, "GstApplicable", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(PalletLineStoredCost.TABLE_NAME, "GstApplicable", DbType.Boolean, value, arithOperator)
            End Set
        End Property
    End Class
#End Region 'FilterArguments

#Region "FieldNames"
    ''' <summary>
    ''' Column-name constants. Id and PalletLineStoredCostId both name the primary key, and
    ''' OpenRecordSelect repeats the full select used for loading.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PalletLineStoredCostId"
        Public Const PalletLineStoredCostId As String = "PalletLineStoredCostId"
        Public Const PalletLineId As String = "PalletLineId"
        Public Const CharacteristicParentId As String = "CharacteristicParentId"
        Public Const Quantity As String = "Quantity"
        Public Const Rate As String = "Rate"
        Public Const UniqueParentId As String = "UniqueParentId"
        Public Const SundryCostTypeId As String = "SundryCostTypeId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const DespatchProductSummaryId As String = "DespatchProductSummaryId"
        Public Const GstApplicable As String = "GstApplicable"
        Public Const OpenRecordSelect As String = "SELECT  PalletLineStoredCostId, PalletLineId, CharacteristicParentId, Quantity, Rate, UniqueParentId, SundryCostTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp, DespatchProductSummaryId, GstApplicable FROM [dbo].[PalletLineStoredCost]"
        ''' <summary>
        ''' Returns all twelve columns in table order. BulkUpdate, InitDataRow and GetFieldNames
        ''' rely on this list, so a column missing here cannot be bulk-updated.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {"PalletLineStoredCostId", "PalletLineId", CharacteristicParentId, Quantity, Rate, UniqueParentId, SundryCostTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp, DespatchProductSummaryId, GstApplicable}
        End Function
    End Class
#End Region 'FieldNames

End Class 'End of Class definition
