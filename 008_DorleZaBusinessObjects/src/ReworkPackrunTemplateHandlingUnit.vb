' Maps one row of the ReworkPackrunTemplateHandlingUnit table, a link between a rework pack-run
' template and a handling unit, onto an in-memory DataRow whose schema mDataTableInit defines, and
' exposes its columns as typed properties. Callers must first give the object a row through
' AddNew, OpenRecord or RecordData, because every field property reads mDataRow directly. Saving
' runs validation, a timestamp check and a parameterised INSERT or UPDATE, then reads the new id
' and timestamp back into the row. The nested FilterArguments class builds the filters that the
' open, exists, list, count and delete methods pass to the base class. Each FilterArguments starts
' with a default deleted-date parameter.
Option Explicit On
Option Strict On
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports System.Runtime.Serialization

''' <summary>
''' Link record between a rework pack-run template and a handling unit. Rows are soft-deleted
''' through DeletedDate. For Winform and Webform clients every save, delete, list and generic
''' operation goes to mSysArgs.DalvaVanProvider. Any other client type runs the SQL in this class
''' directly against SQL Server.
''' </summary>
<DataContract()> _
Public Class ReworkPackrunTemplateHandlingUnit
    Inherits Torvovia.Core.BaseBusinessClass


#Region " Constants "
    ''' <summary>
    ''' Serves both as the display member for combo lists and as the real column name of the
    ''' template foreign key. GetPropertysFieldName, the FilterArguments.ReworkPackrunTemplateId
    ''' filter, the DataTable column and the validation error all use it, so changing the value
    ''' changes all of them together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ReworkPackrunTemplateId"
    Public Const ClassNameToText As String = "Rework Packrun Template Handling Unit"
    Public Const TABLE_NAME As String = "[dbo].[ReworkPackrunTemplateHandlingUnit]"
    ''' <summary>
    ''' Reported by ValidateRecordUsingDatabase against the ConcurTimeStamp field when
    ''' IsTimeStampCurrent finds that the stored timestamp no longer matches the one this object
    ''' holds.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Used only by the direct-SQL default scenario of ListAsDataTable. The template id is aliased
    ''' to the display caption, and LIST_SQL_ORDER_BY is appended to sort by that id.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ReworkPackrunTemplateHandlingUnitId, ReworkPackrunTemplateId As [Rework Packrun Template] FROM [dbo].[ReworkPackrunTemplateHandlingUnit]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ReworkPackrunTemplateId"
#End Region

#Region " Member Variables "
    ''' <summary>
    ''' Caches for the lazy ReworkPackrunTemplate and HandlingUnit properties. Each cache is created
    ''' once, then reopened only when its ID no longer equals the matching foreign key in mDataRow.
    ''' </summary>
    Dim _reworkPackrunTemplate As ReworkPackrunTemplate
    Dim _handlingUnit As HandlingUnit
    Public SkipDbUniquesness As Boolean

#End Region

#Region " Constructors "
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
    ''' Any transaction passed here is handed to the base class. The lazy related objects,
    ''' InitDataRow, ReActivateRecord and the list methods then pass mDbTransaction on, so their
    ''' reads run inside the same transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base setup first, so these two assignments override whatever the base put in place.
    ''' UsesDeletedDate marks the class as one whose rows carry a DeletedDate value.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText

        UsesDeletedDate = True
    End Sub
#End Region

#Region " Methods "

    ''' <summary>
    ''' Lets base-class code obtain a filter object that knows this table's columns and already
    ''' carries the default deleted-date parameter from the FilterArguments constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property's reflected name into the column to use in a filter expression. For
    ''' example, a member named "ID" gives "ReworkPackrunTemplateHandlingUnitId", while
    ''' "ReworkPackrunTemplateId" passes through unchanged because it equals DISPLAY_FIELDNAME. Any
    ''' property outside these seven, such as the navigation properties ReworkPackrunTemplate or
    ''' HandlingUnit, throws NotSupportedException instead of producing an unknown column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim fieldName As String
        Dim propertyName As String = m.Name
        Select Case propertyName
            Case "ID"
                fieldName = FieldNames.ReworkPackrunTemplateHandlingUnitId
            Case DISPLAY_FIELDNAME
                fieldName = DISPLAY_FIELDNAME
            Case "HandlingUnitId"
                fieldName = FieldNames.HandlingUnitId
            Case "IsInwards"
                fieldName = FieldNames.IsInwards
            Case "DeletedDate"
                fieldName = FieldNames.DeletedDate
            Case "CreatedDateTime"
                fieldName = FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                fieldName = FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
        End Select
        Return fieldName
    End Function

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function


    ''' <summary>
    ''' The getter converts the current row to a dictionary through the Data helper. The setter
    ''' copies a dictionary into the row, creating one with NewData if none exists yet, and then
    ''' rebuilds the state that SaveRecord depends on: OldId, mbIsNew and RecordIsDeleted.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                Me.NewData()
            End If

            Data.RecordDataToDataRow(value, mDataRow)

            'Reinitialise variables       
            OldId = ID
            ' An incoming id of 0 marks the record as new, so the next SaveRecord inserts it. A
            ' dictionary carrying id 42 sets OldId to 42 and makes the next save an UPDATE ...
            ' WHERE ReworkPackrunTemplateHandlingUnitId = 42.
            mbIsNew = CInt(mDataRow.Item("ReworkPackrunTemplateHandlingUnitId")) = 0

            RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property


    ''' <summary>
    ''' Column names and types match FieldNames.OpenRecordSelect, so rows read by that SELECT and
    ''' rows made locally share one shape. The default values below decide what a fresh row holds
    ''' before any property is set.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        ' Initialises the Data Table to be like the table for which this class is to work on
        Dim col As DataColumn
        mDataTable = New DataTable
        With mDataTable

            col = New DataColumn("ReworkPackrunTemplateHandlingUnitId", GetType(Integer))
            ' A template id of 0 is what ValidateRecord reports as "Rework Packrun Template must
            ' be specified".
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(ReworkPackrunTemplateHandlingUnit.DISPLAY_FIELDNAME, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("HandlingUnitId", GetType(Integer))
            ' A default of -1 rather than 0: the HandlingUnit property treats -1 as "no handling
            ' unit" and hands back a blank new HandlingUnit instead of trying to open one.
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("IsInwards", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            ' Has no default, so it stays DBNull until AddNew stamps it. The CreatedDateTime
            ' property turns DBNull into an empty Date, and the INSERT built by
            ' CreateInsertDbCommand does not include this column.
            col = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(col)

            ' Holds the row version read from the database. SaveRecordDbCommandCreateAddParameters
            ' sends it back on UPDATE, and the INSERT and UPDATE statements both return the new
            ' value.
            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
        End With
    End Sub

    ''' <summary>
    ''' Column-name constants shared by the SQL builders, the filters and the DataTable. Id and
    ''' ReworkPackrunTemplateHandlingUnitId hold the same name.
    ''' </summary>
    Public Class FieldNames
        ' ReworkPackrunTemplateHandlingUnit
        Public Const Id As String = "ReworkPackrunTemplateHandlingUnitId"
        Public Const ReworkPackrunTemplateHandlingUnitId As String = "ReworkPackrunTemplateHandlingUnitId"
        Public Const ReworkPackrunTemplateId As String = "ReworkPackrunTemplateId"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const IsInwards As String = "IsInwards"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ' Open Record Select
        Public Const OpenRecordSelect As String = "SELECT  ReworkPackrunTemplateHandlingUnitId, ReworkPackrunTemplateId, HandlingUnitId, IsInwards, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ReworkPackrunTemplateHandlingUnit]"

        ' Array of all field names and constants
        Public Shared Function ToArray() As String()
            ' Lists each of the seven columns once, leaving out the duplicate Id alias.
            ' GetFieldNames and InitDataRow both use this array, so a column added to the table
            ' must be added here as well as in mDataTableInit and OpenRecordSelect.
            Return New String() {FieldNames.ReworkPackrunTemplateHandlingUnitId, FieldNames.ReworkPackrunTemplateId, FieldNames.HandlingUnitId, FieldNames.IsInwards, _
                                  FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function
    End Class

#End Region

#Region " Add New "
    ''' <summary>
    ''' Replaces any loaded row with a fresh one built from the column defaults and resets the
    ''' new/old-id state, so the next SaveRecord inserts. CreatedDateTime takes the local clock at
    ''' the moment AddNew runs.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow.Item(FieldNames.CreatedDateTime) = Now
        mDataRow.Item(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field of the current row and zeroes only the key and OldId, so the next
    ''' SaveRecord inserts a copy. The old ConcurTimeStamp stays in the row but is not sent on
    ''' insert, because that parameter is output-only then.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow.Item("ReworkPackrunTemplateHandlingUnitId") = 0
    End Sub
#End Region

#Region " Record Exists "
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull is treated as "no such record" without a query. Any other value goes through CInt, so
    ''' a non-numeric value raises a cast error. The Id filter is set after ClearFilterParameters so
    ''' it survives the clear.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region

#Region " Init Data Row "
    ''' <summary>
    ''' Builds a throwaway instance only to get a row carrying this class's column defaults, then
    ''' lets the base overload use it with the seven field names from FieldNames.ToArray to
    ''' initialise the caller's row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim objForDatRow As New ReworkPackrunTemplateHandlingUnit(mSysArgs, mDbTransaction)
        ' Get a row object for this class so we can create the colums that it has

        Dim datRowDefault As DataRow = objForDatRow.mDataTable.NewRow()

        InitDataRow(dataRow, datRowDefault, FieldNames.ToArray())

    End Sub

#End Region

    ''' <summary>
    ''' Delegates to the generic base lookup with Integer as the id type, so callers get a plain
    ''' Integer key.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#Region "Field Names"
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function
#End Region


#Region " Open Record "
    ''' <summary>
    ''' CInt turns Nothing into 0, so both Nothing and 0 return UnSet without touching the database.
    ''' Any other value becomes an Id filter and goes to OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' Check the specified Value
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.UnSet, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens a Record Based on FilterArguments passed
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#End Region

#Region " Save Record "

#Region "SaveRecord"
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The event type is fixed from mbIsNew before the save, because a successful insert sets
    ''' mbIsNew to False and the broadcast would otherwise report Update for a new row.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult
        Dim revisedValidations As List(Of IValidateRecordResult)

        'We initialise the enum here as i dont want to initialise for each iteration
        Dim RadEvent As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            RadEvent = IObjectEvents.zalbeRexAction.Create
        Else
            RadEvent = IObjectEvents.zalbeRexAction.Update
        End If

        Select Case mSysArgs.ClientType

            ' Winform and Webform clients hand the whole save to the provider. Local validation,
            ' the HasChanges shortcut and the audit record are not run on this path, and the event
            ' is broadcast only when the provider reports success.
            Case ISystemArguments.ClientTypeIndex.Winform, ISystemArguments.ClientTypeIndex.Webform

                Dim finalResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, finalResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(RadEvent, Me.ID)
                    End If
                    finalResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    finalResult.Result = IMethodResult.MethodResultStatus.Failed
                End If

                Return finalResult

        End Select

        ' Cleared at the start so that only a concurrency failure in this call leaves
        ' ReOpenRequired set for the caller to see.
        ReOpenRequired = False

        'validate first 
        revisedValidations = ValidateRecord()

        'validation Using the Database
        ValidateRecordUsingDatabase(revisedValidations)

        ' Validation errors, including the concurrency check, are returned before anything is
        ' written. A valid record with no changes returns Success without a database round trip.
        If revisedValidations.Count > 0 Then
            Return New MethodResult(revisedValidations)

        ElseIf Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Try
            Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' For an update, zero rows affected means the WHERE on id and timestamp matched
            ' nothing. Another user saved the row after it was opened, or the row is gone, so the
            ' caller gets FailConcurrency and is told to reopen.
            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.FailConcurrency)
            End If
            If mbIsNew Then
                ' After an insert, the ReturnId output parameter carries SCOPE_IDENTITY from the
                ' INSERT's second statement. It is copied into the row so that ID, the audit
                ' record and the broadcast see the real key.
                mDataRow.Item("ReworkPackrunTemplateHandlingUnitId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If

            ' Stores the timestamp the database now holds. Without this, the next update from the
            ' same object would send the old value and fail the concurrency WHERE.
            If FieldNames.ConcurTimeStamp.Length > 0 Then
                mDataRow.Item(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, FieldNames.ConcurTimeStamp)
            End If
            'Save audit record
            SaveRecordAudit(RadEvent)
            ' The row is marked unchanged only after the audit record has been written from it.
            mDataRow.AcceptChanges()

            'Raise any Change broadcast events
            If broadCastEvents Then
                Broadcast(RadEvent, Me.ID)
            End If

            ' OldId becomes the saved key, so the next update's @WhereId and the
            ' IsTimeStampCurrent check target this row. mbIsNew is cleared, so the next save takes
            ' the UPDATE path.
            OldId = ID
            mbIsNew = False
            result.Result = IMethodResult.MethodResultStatus.Success

        Catch ex As Exception
            ' Any exception from building or running the command, reading the outputs or writing
            ' the audit record becomes a failed result carrying the exception, instead of
            ' propagating to the caller.
            result = New MethodResult("Error Saving " & ClassNameToText, ex)
        End Try

        Return result
    End Function
#End Region

#Region "SaveCheckedListData"
    ''' <summary>
    ''' Syncs the link rows for one template with a checked list: checked ids gain a link row if
    ''' they lack one, and unchecked ids lose theirs. The method uses Me as its working record, so
    ''' whatever row was loaded is replaced. It stops at the first failure, and the changes already
    ''' made stay unless the caller's transaction is rolled back.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        ' This is used in conjunction with a List Control (CheckedListbox, ComboboxCheckedlistbox, MultiSelectListBox)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winform, ISystemArguments.ClientTypeIndex.Webform

                Dim finalResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, finalResult.ErrorMessage) Then
                    finalResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    finalResult.Result = IMethodResult.MethodResultStatus.Failed
                End If

                Return finalResult

        End Select

        ' parentId is the template id. Each element of the checked and unchecked arrays is taken
        ' as an Integer handling-unit id.
        Dim tid As Integer = CInt(parentId)
        Dim filterArgs As New FilterArguments
        Dim fp As FilterArguments = filterArgs
        Dim result As IMethodResult

        ' Example: parentId 5 and checkedValues {10, 11}. For 10, the filter becomes template = 5
        ' and handling unit = 10. If no such row exists, AddNew creates one with 5 and 10, and
        ' SaveRecord(False) inserts it without broadcasting. The same happens for 11.
        For Each id As Integer In checkedValues
            fp.ClearFilterParameters()
            fp.ReworkPackrunTemplateId("=") = tid
            fp.HandlingUnitId("=") = id
            ' fp and filterArgs name the same object, so the conditions set through fp are the
            ' ones RecordExists and the delete call see.
            If Not RecordExists(filterArgs) Then
                Me.AddNew()
                Me.ReworkPackrunTemplateId = tid
                Me.HandlingUnitId = id
                result = SaveRecord(False) 'To avoid excess events
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    Return result
                End If
            End If
        Next

        For Each id As Integer In unCheckedValues
            fp.ClearFilterParameters()
            fp.ReworkPackrunTemplateId("=") = tid
            fp.HandlingUnitId("=") = id
            If RecordExists(filterArgs) Then
                ' EnforceDelete stays True on this object after the method returns. It changes how
                ' GetDeleteFilterArguments and DeleteRecord behave on later calls.
                Me.EnforceDelete = True
                ' Deletes the matching link rows with no broadcast and with warnings ignored,
                ' matching the silent inserts above.
                result = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    Return result
                End If
            End If
        Next
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

#End Region

#Region " Save Record DB Commands "
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
    ''' <summary>
    ''' Overloaded function This returns the correct call to SQL using the paramters 
    ''' for Update or Insert
    ''' By default for this class it will use the Overloaded Create Insert and update 
    ''' functions if you want to change this functionality
    ''' Override this function.
    ''' </summary>
    ''' <param name="mydb"></param>
    ''' <param name="bIsInsert"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef mydb As Database, ByVal bIsInsert As Boolean) As DbCommand
        ' The INSERT or UPDATE choice follows mbIsNew rather than bIsInsert. SaveRecord passes
        ' mbIsNew as bIsInsert, so the SQL and the timestamp parameter direction agree.
        Dim myCommand As DbCommand
        If mbIsNew Then
            myCommand = CreateInsertDbCommand(mydb)
        Else
            myCommand = CreateUpdateDbCommand(mydb)
        End If
        SaveRecordDbCommandCreateAddParameters(mydb, myCommand, bIsInsert)
        Return myCommand
    End Function
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sqlSB As New StringBuilder
        sqlSB.Append("INSERT INTO [dbo].[ReworkPackrunTemplateHandlingUnit](")
        sqlSB.Append(FieldNames.ReworkPackrunTemplateId)
        sqlSB.Append(", " & FieldNames.HandlingUnitId)
        sqlSB.Append(", " & FieldNames.IsInwards)
        sqlSB.Append(", " & FieldNames.DeletedDate)
        sqlSB.Append(") VALUES(")
        sqlSB.Append(" @" & FieldNames.ReworkPackrunTemplateId)
        sqlSB.Append(", @" & FieldNames.HandlingUnitId)
        sqlSB.Append(", @" & FieldNames.IsInwards)
        sqlSB.Append(", @" & FieldNames.DeletedDate)
        sqlSB.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @" & FieldNames.ConcurTimeStamp _
                    & " = " & FieldNames.ConcurTimeStamp & " FROM [dbo].[ReworkPackrunTemplateHandlingUnit] WHERE " _
                    & FieldNames.ReworkPackrunTemplateHandlingUnitId & "= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sqlSB.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from the base class. The WHERE needs both the loaded key and the loaded
    ''' timestamp, so an update only lands if nobody changed the row since it was read. Example:
    ''' with OldId 42 and a timestamp since changed by another save, no row matches and SaveRecord
    ''' returns FailConcurrency.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sqlSB As New StringBuilder
        sqlSB.Append("UPDATE [dbo].[ReworkPackrunTemplateHandlingUnit] SET ")
        sqlSB.Append(SaveRecordUpdateSQLGet())
        sqlSB.Append(" WHERE " & FieldNames.ReworkPackrunTemplateHandlingUnitId & " = @WhereId AND " & FieldNames.ConcurTimeStamp & " = @" & FieldNames.ConcurTimeStamp)
        sqlSB.Append("; SELECT @ReturnId=@WhereId" _
                    & ", @" & FieldNames.ConcurTimeStamp & " = " & FieldNames.ConcurTimeStamp & " FROM [dbo].[ReworkPackrunTemplateHandlingUnit] WHERE " _
                    & FieldNames.ReworkPackrunTemplateHandlingUnitId & "=@WhereId")
        Dim cmd As DbCommand = myDb.GetSqlStringCommand(sqlSB.ToString)
        ' WhereId comes from OldId, not the current ID, so changing the ID property on a loaded
        ' record does not redirect the update to another row.
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
        Return cmd
    End Function

    ''' <summary>
    ''' Parameter names equal the column names, matching the @ placeholders in both statements. The
    ''' timestamp parameter needs SqlCommand, so this works only when the command comes from the SQL
    ''' Server provider; another command type would fail the cast.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef mydb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        mydb.AddInParameter(myDbCommand, FieldNames.ReworkPackrunTemplateId, DbType.Int32, ReworkPackrunTemplateId)
        mydb.AddInParameter(myDbCommand, FieldNames.HandlingUnitId, DbType.Int32, HandlingUnitId)
        mydb.AddInParameter(myDbCommand, FieldNames.IsInwards, DbType.Boolean, IsInwards)
        mydb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        ' Create ConcurTimeStamp Parameter
        Dim concurParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add( _
                                        "@" & FieldNames.ConcurTimeStamp, _
                                        System.Data.SqlDbType.Binary, 14)
        ' On insert, the timestamp is output only. On update, it is InputOutput: the loaded value
        ' feeds the WHERE comparison, and the database's new value comes back through the same
        ' parameter.
        If bIsInsert Then
            concurParam.Direction = ParameterDirection.Output
        Else
            concurParam.Direction = ParameterDirection.InputOutput
            concurParam.Value = ConcurTimeStamp
        End If
        'AddReturnId Parameter used by Insert and Update
        mydb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#End Region

#Region " Validate Record "
    ''' <summary>
    ''' Checks only in-memory values, without a query. Each of the two foreign keys equal to 0 adds
    ''' one error keyed by its field name, so a record with both at 0 returns two errors.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim errors As New List(Of IValidateRecordResult)

        ' First, check that the values passed in are valid, if they are not, there is no
        ' point in hitting the database, so let's return to caller
        If Me.ReworkPackrunTemplateId = 0 Then
            errors.Add(New ValidateRecordResult(ReworkPackrunTemplateHandlingUnit.DISPLAY_FIELDNAME, ("Rework Packrun Template must be specified.")))
        End If

        If Me.HandlingUnitId = 0 Then
            errors.Add(New ValidateRecordResult(ReworkPackrunTemplateHandlingUnit.FieldNames.HandlingUnitId, ("Handling Unit must be specified.")))
        End If


        Return errors
    End Function

    ''' <summary>
    ''' Overridable so subclasses can append database-backed checks to the same list. Here it adds
    ''' the concurrency error when IsTimeStampCurrent returns False.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Check the record has not already been written to by another user while we were editing this copy
        If Not Me.IsTimeStampCurrent Then
            errors.Add(New ValidateRecordResult(ReworkPackrunTemplateHandlingUnit.FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub
#End Region

#Region " Is Time Stamp Current "
    ''' <summary>
    ''' Checks if another user has committed changes to the record since I created a new/opened the current record
    ''' </summary>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' Builds a filter on the loaded key (OldId) and the timestamp this object holds, and lets
        ' the base class decide whether such a row still exists.
        If ReworkPackrunTemplateHandlingUnit.FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return MyBase.IsTimeStampCurrent(filterArgs)

    End Function

#End Region

#Region " Delete Record "
    ''' <summary>
    ''' This will Delete the Record  (Accepts 0 or (ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarning As Boolean))
    ''' </summary>
    ''' <returns>IMethod Result</returns>
    ''' <remarks>Set BroadCastEvents to false if you do not want to sedn an event once done this is useful for
    ''' Child Classes that are being processed via a Update/Create of various classes and the code does not want to
    ''' be bothered by alerts... The Default is True
    ''' </remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' A zero key is rejected with UnSet before any client-type routing or database work.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.UnSet, "Unable to delete " & Me.ClassNameAsWords & " & record where " & ReworkPackrunTemplateHandlingUnit.FieldNames.ReworkPackrunTemplateHandlingUnitId & " has not been specified.")
        End If
        Select Case mSysArgs.ClientType

            ' The provider path receives EnforceDelete and ignoreWarnings too, and broadcasts the
            ' delete only when the provider reports success.
            Case ISystemArguments.ClientTypeIndex.Winform, ISystemArguments.ClientTypeIndex.Webform

                Dim finalResult As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, finalResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    finalResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    finalResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return finalResult


        End Select

        Try
            Dim actResult As IMethodResult

            ' Loads the target row into Me, replacing whatever row this object held. The checks
            ' below read DeletedDate from this reload.
            actResult = OpenRecord(value)

            ' A row whose DeletedDate is already earlier than the server's date counts as deleted,
            ' and the call returns Success without changing anything, unless EnforceDelete is set.
            ' And binds tighter than AndAlso, so the server date is fetched only when the open
            ' succeeded.
            If actResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            If actResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return actResult
            End If

            ' The delete check is always run with warnings ignored here, whatever ignoreWarnings
            ' was passed. Only errors can stop the delete at this point.
            actResult = DeleteRecordOK(value, True)


            If actResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return actResult
            End If

            ' Children are handled before the row's own delete command, so a failure there leaves
            ' the row in place.
            actResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)


            If actResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return actResult
            End If
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            ' The delete statement comes from the base class's CreateDeleteDbCommand for this Id
            ' filter, and its rows-affected count is not checked.
            Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using

            ' The deleted flag, the audit record and the broadcast all follow the command, so none
            ' of them happen if the command throws.
            RecordIsDeleted = True
            DeleteRecordAudit()

            'Raise the Deleted Event
            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            ' A SqlException with this Number gets its message through the foreign-key message
            ' builder. Every other failure gets the generic delete message.
            If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' On the provider path, a refusal is returned as UnSet with the provider's error or warning
    ''' text. On the direct path, the result is decided only by the messages the result object
    ''' starts with: an error returns the result, ignoreWarnings returns Success, a warning returns
    ''' the result, and otherwise the result becomes Success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.UnSet)

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Winform, ISystemArguments.ClientTypeIndex.Webform

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.UnSet
                End If

                Return result


        End Select

        Dim dispName As String = ClassNameAsWords
        If Len(result.ErrorMessage) > 0 Then
            Return result
        Else
            If ignoreWarnings Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            If Len(result.WarningMessage) > 0 Then
                Return result
            Else
                result.Result = IMethodResult.MethodResultStatus.Success
                Return result
            End If
        End If
    End Function


    ''' <summary>
    ''' This will Delete the Record based on the Value passed (if Validation permits)
    ''' </summary>
    ''' <returns>IMethod Result</returns>
    ''' <remarks>Set BroadCastEvents to false if you do not want to sedn an event once done this is useful for
    ''' Child Classes that are being processed via a Update/Create of various classes and the code does not want to
    ''' be bothered by alerts... The Default is True
    ''' </remarks>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Hands the base implementation a new instance built from mSysArgs alone, alongside the
        ' ids and flags.
        Return MyBase.DeleteRecordsByIds(New ReworkPackrunTemplateHandlingUnit(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

#End Region

#Region " Delete All Records "
    ''' <summary>
    ''' Uses a fresh FilterArguments with no column filter, so the rows affected are bounded only by
    ''' the default deleted-date parameter its constructor adds. It runs with no broadcast and
    ''' without ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments

        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

#End Region

#Region " Delete Children "
    ''' <summary>
    ''' This function is called by 'DeleteRecord'
    ''' which by design is called for Children
    ''' </summary>
    ''' <param name="value">Id of the record being deleted</param>
    ''' <returns>MethodResult</returns>
    ''' <remarks>NOTE: Current design, Rec Not deleted if at least one Child is not delete. 
    ''' Also NO RECORD is deleted if Failure to delete all records </remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' This table has no child records, so the result is always Success. DeleteRecord still
        ' calls it before the row's own delete, which makes this the place to add child handling.
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for " + ClassNameToText, ex)
        End Try

    End Function

#End Region

#Region " Delete Records By Id "

    ''' <summary>
    ''' With EnforceDelete set, the filter's preset parameters are cleared, so the caller's single
    ''' column condition is not combined with the constructor's default deleted-date parameter.
    ''' Without it, that default stays in the filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If Me.EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Example: value 5 deletes every link row of template 5 that the filter matches, through the
    ''' base DeleteRecordsByFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByReworkPackrunTemplateId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ReworkPackrunTemplateId = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same pattern as the template variant, keyed on the handling-unit column instead.
    ''' </summary>
    Public Function DeleteRecordsByHandlingUnitId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.HandlingUnitId = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region "ReActivateRecord"

    ''' <summary>
    ''' Used for IsDeletable (ClassNames) Only Mappings
    ''' This is extremely difficult to code in such a way that can deal with every possible combination.
    ''' Best to test thoroughly if you are going to use this
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' Works on a separate instance, so the caller's loaded row is untouched. Open and save
        ' failures are raised as ApplicationException rather than returned.
        If Not FieldNames.DeletedDate.Length = 0 Then

            Dim tidyUp As New ReworkPackrunTemplateHandlingUnit(mSysArgs, mDbTransaction)

            Dim result As IMethodResult = tidyUp.OpenRecord(value)

            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(result.ErrorMessage)
            End If
            ' The deleted date is captured before it is cleared, one minute earlier. Example: a
            ' row deleted at 10:30 passes 10:29 to ReActivateChildRecords, which can then match
            ' children deleted at or after that moment.
            Dim currentParentDeletedDate As Date = tidyUp.DeletedDate.AddMinutes(-1)

            tidyUp.DeletedDate = Constants.EmptyDateValue
            'This is to save on events as the record/s reenabled should refresh the list 
            result = tidyUp.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(result.ErrorMessage)
            End If
            ReActivateChildRecords(value, currentParentDeletedDate)
        End If
    End Sub

    ''' <summary>
    ''' When Implementing IsDeletable (ClassNames) Only Mappings
    ''' Need to be included.
    ''' </summary>
    ''' <param name="value">Parent Id</param>
    ''' <param name="originalDeletedDate">Parent's Original DeleteDate</param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        'Re activate Child Records or Classes Involved in IsDeletable (ClassNames) Associations
        'This is easier in Base Class
        'Class members which are complex types must be added in Child Class

    End Sub

#End Region

#Region "List As "
    ''' <summary>
    ''' Always runs the SELECT directly, whatever the client type, because this path has no provider
    ''' switch. A new FilterArguments means only the constructor's default deleted-date parameter
    ''' limits the rows.
    ''' </summary>
    Public Function ReworkPackrunTemplateHandlingUnits() As IQueryable(Of ReworkPackrunTemplateHandlingUnit)
        Return ReworkPackrunTemplateHandlingUnits(New FilterArguments)
    End Function

#Region " List Query "

    ''' <summary>
    ''' The WHERE text is built by Data.CreateCommand from filterArgs. Each row becomes a full
    ''' business object sharing this object's system arguments and transaction. The array is wrapped
    ''' with AsQueryable, so queries on the result run in memory, not in SQL.
    ''' </summary>
    Private Function ReworkPackrunTemplateHandlingUnits(ByVal filterArgs As IFilterArguments) As IQueryable(Of ReworkPackrunTemplateHandlingUnit)

        Dim datObjects As New List(Of ReworkPackrunTemplateHandlingUnit)
        Dim dat As DataTable
        Dim rdoReworkPackrunTemplateHandlingUnits As ReworkPackrunTemplateHandlingUnit
        Dim listSql As String = FieldNames.OpenRecordSelect
        Dim whereSql As String = String.Empty

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSql, whereSql)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each datRow As DataRow In dat.Rows
            rdoReworkPackrunTemplateHandlingUnits = New ReworkPackrunTemplateHandlingUnit(mSysArgs, mDbTransaction)
            rdoReworkPackrunTemplateHandlingUnits.OpenRecordByDataRow(datRow)
            datObjects.Add(rdoReworkPackrunTemplateHandlingUnits)
        Next
        Return datObjects.ToArray().AsQueryable
    End Function

    ''' <summary>
    ''' Uses a fresh filter, so only the default deleted-date parameter applies.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Only the default scenario (an empty OptionalStringArgument) is handled locally; any other
    ''' scenario throws SystemException. The provider path forwards the filter untouched and does
    ''' not check the scenario here.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim listSql As String
        Dim orderBy As String
        Dim groupBySql As String
        Dim whereSql As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winform, ISystemArguments.ClientTypeIndex.Webform
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim scenario As String = filterArgs.OptionalStringArgument
                Select Case scenario
                    Case ""         ' Default List
                        listSql = LIST_SQL
                        orderBy = LIST_SQL_ORDER_BY
                        groupBySql = ""

                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' Now let's complete the where clause
                whereSql = Data.CreateWhereFromArrayList(filterArgs)

                Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSql, whereSql, orderBy, groupBySql)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select
    End Function
#End Region

#End Region

#Region " Fetch List For Combo Control "

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Runs the direct SQL for every client type; there is no provider switch here. The LEFT OUTER
    ''' JOIN keeps link rows whose template row is missing, with a null description. The first empty
    ''' orderBySql is replaced, so rows are sorted by template description.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim listSql As String
        Dim orderBySql As String
        Dim whereClause As String
        Dim groupBysql As String

        Dim scenario As String = filterArgs.OptionalStringArgument

        Select Case scenario
            Case ""         ' Default List
                groupBysql = ""
                orderBySql = ""
                listSql = "SELECT  [dbo].[ReworkPackrunTemplateHandlingUnit].ReworkPackrunTemplateHandlingUnitId As [ID], [dbo].[ReworkPackrunTemplate].ReworkPackrunTemplateDescription AS [Rework Packrun Template] FROM [dbo].[ReworkPackrunTemplateHandlingUnit] " _
                            & " LEFT OUTER JOIN [dbo].[ReworkPackrunTemplate] ON [dbo].[ReworkPackrunTemplateHandlingUnit].ReworkPackrunTemplateId = [dbo].[ReworkPackrunTemplate].ReworkPackrunTemplateId"
                orderBySql = " ORDER BY dbo.ReworkPackrunTemplate.ReworkPackrunTemplateDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' Now let's complete the where clause
        whereClause = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, listSql, whereClause, orderBySql, groupBysql)

    End Function


#End Region

#Region " Test Unique "
    ''' <summary>
    ''' Starts from an empty field list and lets GetMappedFieldNames fill it. Uniqueness is then
    ''' tested only against the rows already in the given DataTable, not the database.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim fields As String() = New String() {}
        fields = Me.GetMappedFieldNames(fields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fields)
    End Function

#End Region

#Region " Fetch List "
    ''' <summary>
    ''' Calls the overload with an empty ORDER BY, so row order is left to the database.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced with a new FilterArguments, so the default deleted-date
    ''' parameter still applies. Both joins are INNER, so unlike the combo list, link rows whose
    ''' template or handling unit row is missing do not appear.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim listSql As String
        Dim groupBySql As String
        Dim whereSql As String

        Dim scenario As String = filterArgs.OptionalStringArgument
        Select Case scenario
            Case ""         ' Default List
                listSql = "SELECT [dbo].[ReworkPackrunTemplateHandlingUnit].ReworkPackrunTemplateHandlingUnitId AS [ID], [dbo].[ReworkPackrunTemplate].ReworkPackrunTemplateId, [dbo].[ReworkPackrunTemplate].ReworkPackrunTemplateDescription AS [Rework Packrun Template], [dbo].[HandlingUnit].HandlingUnitId, [dbo].[HandlingUnit].HandlingUnitDescription AS [Handling Unit], [dbo].[ReworkPackrunTemplateHandlingUnit].IsInwards AS [Is Inwards], [dbo].[ReworkPackrunTemplateHandlingUnit].DeletedDate AS [Deleted Date], [dbo].[ReworkPackrunTemplateHandlingUnit].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ReworkPackrunTemplateHandlingUnit] " _
                            & " INNER JOIN dbo.[ReworkPackrunTemplate] ON [dbo].[ReworkPackrunTemplateHandlingUnit].[ReworkPackrunTemplateId] = dbo.[ReworkPackrunTemplate].[ReworkPackrunTemplateId] INNER JOIN dbo.[HandlingUnit] ON [dbo].[ReworkPackrunTemplateHandlingUnit].[HandlingUnitId] = dbo.[HandlingUnit].[HandlingUnitId]"
                groupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' Now let's complete the where clause
        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, listSql, whereSql, orderBySql, groupBySql)

    End Function

#Region " Generic Functions "

    ''' <summary>
    ''' Only the provider path can supply named datasets. The direct path throws SystemException for
    ''' every fetchName.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winform, ISystemArguments.ClientTypeIndex.Webform
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Dim methodName As String = fetchName
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    ''' <summary>
    ''' On the direct path, every method name fails with False and an explanatory errmsg instead of
    ''' throwing.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winform, ISystemArguments.ClientTypeIndex.Webform
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Dim fetchName As String = methodName
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Same routing as the string overload, for operations whose data comes as a DataSet.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winform, ISystemArguments.ClientTypeIndex.Webform
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Dim methodName As String = fetchName
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

#End Region


#End Region

#Region "List As Functions"
    ''' <summary>
    ''' Passes Nothing rather than a new FilterArguments, so no constructor-added deleted-date
    ''' parameter goes into this query. In that respect it differs from
    ''' ReworkPackrunTemplateHandlingUnits().
    ''' </summary>
    Public Function ListAsReworkPackrunTemplateHandlingUnits() As List(Of ReworkPackrunTemplateHandlingUnit)
        Return ListAsReworkPackrunTemplateHandlingUnits(Nothing)
    End Function

    ''' <summary>
    ''' List As (BusinessObjects)... If you want to get a list of records for various
    ''' classes then this is the code you will be calling.
    ''' </summary>
    ''' <param name="filterArgs">Filter arguments for the records to list</param>
    ''' <returns>A list of Classes with Properties popullated for that Class</returns>
    Private Function ListAsReworkPackrunTemplateHandlingUnits(ByVal filterArgs As IFilterArguments) As List(Of ReworkPackrunTemplateHandlingUnit)
        Dim l As New List(Of ReworkPackrunTemplateHandlingUnit)

        Dim dat As DataTable
        Dim listSql As String = FieldNames.OpenRecordSelect
        Dim whereSql As String = String.Empty

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSql, whereSql)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each datRow As DataRow In dat.Rows
            Dim rad As New ReworkPackrunTemplateHandlingUnit(mSysArgs, mDbTransaction)
            rad.OpenRecordByDataRow(datRow)
            l.Add(rad)
        Next

        Return l
    End Function

#Region "Index : ReworkPackrunTemplateId, DeletedDate"
    ''' <summary>
    ''' Example: value 7 and a deletedDate d ask for link rows of template 7 whose DeletedDate is at
    ''' least d. The template id uses the default "=" operator.
    ''' </summary>
    Public Function ReworkPackrunTemplateHandlingUnitsByReworkPackrunTemplateId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of ReworkPackrunTemplateHandlingUnit)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ReworkPackrunTemplateId = value
        End With
        Return ReworkPackrunTemplateHandlingUnits(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter as the IQueryable variant, routed through ListAsDataTable, so Winform and
    ''' Webform clients get it from the provider.
    ''' </summary>
    Public Function ListAsDataTableByReworkPackrunTemplateId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ReworkPackrunTemplateId = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter, returned as a list of loaded business objects.
    ''' </summary>
    Public Function ListAsReworkPackrunTemplateHandlingUnitsByReworkPackrunTemplateId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of ReworkPackrunTemplateHandlingUnit)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ReworkPackrunTemplateId = value
        End With
        Return ListAsReworkPackrunTemplateHandlingUnits(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter, fed to the combo query with its template-description column and sort.
    ''' </summary>
    Public Function FetchListForComboControlByReworkPackrunTemplateId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ReworkPackrunTemplateId = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region "Index : HandlingUnitId, DeletedDate"
    ''' <summary>
    ''' Handling-unit counterpart of the template index methods: the unit id is matched with "=" and
    ''' DeletedDate with "&gt;=".
    ''' </summary>
    Public Function ReworkPackrunTemplateHandlingUnitsByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of ReworkPackrunTemplateHandlingUnit)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .HandlingUnitId = value
        End With
        Return ReworkPackrunTemplateHandlingUnits(filterArgs)
    End Function

    Public Function ListAsDataTableByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .HandlingUnitId = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsReworkPackrunTemplateHandlingUnitsByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of ReworkPackrunTemplateHandlingUnit)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .HandlingUnitId = value
        End With
        Return ListAsReworkPackrunTemplateHandlingUnits(filterArgs)
    End Function

    Public Function FetchListForComboControlByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .HandlingUnitId = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region "Index : DeletedDate"
    ''' <summary>
    ''' Filters on DeletedDate alone, returning rows whose DeletedDate is on or after value.
    ''' </summary>
    Public Function ReworkPackrunTemplateHandlingUnitsByDeletedDate(ByVal value As DateTime) As IQueryable(Of ReworkPackrunTemplateHandlingUnit)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ReworkPackrunTemplateHandlingUnits(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsReworkPackrunTemplateHandlingUnitsByDeletedDate(ByVal value As DateTime) As List(Of ReworkPackrunTemplateHandlingUnit)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsReworkPackrunTemplateHandlingUnits(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region " Record Count "
    ''' <summary>
    ''' Counts through the base RecordCount with the same template and deleted-date filter as the
    ''' matching list methods, so a count and its list agree.
    ''' </summary>
    Public Function RecordCountByReworkPackrunTemplateId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ReworkPackrunTemplateId = value
        End With
        Return RecordCount(filterArgs)
    End Function
    ''' <summary>
    ''' Counts rows with the handling-unit and deleted-date filter used by the handling-unit list
    ''' methods.
    ''' </summary>
    Public Function RecordCountByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .HandlingUnitId = value
        End With
        Return RecordCount(filterArgs)
    End Function
    ''' <summary>
    ''' Counts rows by DeletedDate alone.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

#End Region

#End Region

#Region " Properties "

    ''' <summary>
    ''' Always False for this class.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Displays the record by its UniqueDescription, which is just the template id.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' Unique Concatenation of Table Primary Key fields, excluding non-key Foreign keys
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder is always empty at this check, so no separator is added. Example: a
            ' template id of 5 gives "5".
            Dim sDes As New StringBuilder
            If sDes.Length > 0 Then sDes.Append(", ")

            sDes.Append(ReworkPackrunTemplateId.ToString())
            Return sDes.ToString
        End Get
    End Property

    ''' <summary>
    ''' This is for the sub select when entering data via Grids.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' If this class was a parent table you would combine a set of fields to use
    ''' in the Get Item function FindMember(criteria1, criteria2, criteria3)
    ''' Blank will mean the first record will be selected and this indicates that it is a 
    ''' child table and the Parent should be navigated to.
    ''' </remarks>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            ' Blank marks this as a child table whose grid lookups go through its parent, as the
            ' remarks above describe.
            Return ""
        End Get
    End Property

    ''' <summary>Primary Key Field Name String</summary>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "ReworkPackrunTemplateHandlingUnitId"
        End Get
    End Property

    ''' <summary>Primary Key Field Name for Combo Lists</summary>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "ReworkPackrunTemplateHandlingUnitId"
        End Get
    End Property

    ''' <summary>Primary Display Field Name for Combo Lists</summary>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return ReworkPackrunTemplateHandlingUnit.DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>Table Name</summary>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return ReworkPackrunTemplateHandlingUnit.TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region " Field Properties "
    ''' <summary>
    ''' This Property Gets or Sets the Primary Key Value
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, the same value that marks a record as new.
            If IsDBNull(mDataRow.Item("ReworkPackrunTemplateHandlingUnitId")) Then
                Return 0
                ' Null Value
            Else
                Return mDataRow.Item("ReworkPackrunTemplateHandlingUnitId")
                ' Return the Value
            End If

        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull both store DBNull. Setting ID does not change OldId, so an update
            ' still targets the row that was loaded.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow.Item("ReworkPackrunTemplateHandlingUnitId") = DBNull.Value
            Else
                mDataRow.Item("ReworkPackrunTemplateHandlingUnitId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the ReworkPackrunTemplateId Property
    ''' </summary>
    <DisplayName("Rework Packrun Template"), RadPropertyKey("[dbo].[ReworkPackrunTemplateHandlingUnit]", "ReworkPackrunTemplateId"), [Required](ErrorMessage:="Rework Packrun Template is required"), UIHint("DDLReworkPackrunTemplates"), RadListFilterAttribute(True, 0)> _
    Public Property ReworkPackrunTemplateId() As Integer
        Get
            ' Reads the column straight from mDataRow, so a row must exist first. The value set
            ' here is what ValidateRecord checks and what the ReworkPackrunTemplate property
            ' compares against.
            Return CInt(mDataRow.Item(FieldNames.ReworkPackrunTemplateId))
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item(FieldNames.ReworkPackrunTemplateId) = value
        End Set
    End Property

    ''' <summary>
    ''' Gets the ReworkPackrunTemplate Property
    ''' </summary>
    Public ReadOnly Property ReworkPackrunTemplate() As ReworkPackrunTemplate
        Get
            ' The cache is created once with a blank record. A -1 foreign key gives a blank
            ' record. Any other mismatch reopens the cache. Example: a foreign key of 5 with a
            ' cached ID of 3 calls OpenRecord(5). If the open fails, the cache is dropped before
            ' throwing, so the next read starts again.
            If _reworkPackrunTemplate Is Nothing Then
                _reworkPackrunTemplate = New ReworkPackrunTemplate(mSysArgs, mDbTransaction)
                _reworkPackrunTemplate.AddNew()
            End If
            With _reworkPackrunTemplate
                If CInt(.ID) <> ReworkPackrunTemplateId Then
                    If ReworkPackrunTemplateId = -1 Then
                        .AddNew()
                    Else
                        Dim actResult As IMethodResult = .OpenRecord(ReworkPackrunTemplateId)
                        If actResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _reworkPackrunTemplate = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & actResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _reworkPackrunTemplate
        End Get
    End Property
    ''' <summary>
    ''' Gets or Sets the HandlingUnitId Property
    ''' </summary>
    <DisplayName("Handling Unit"), RadPropertyKey("[dbo].[ReworkPackrunTemplateHandlingUnit]", "HandlingUnitId"), [Required](ErrorMessage:="Handling Unit is required"), UIHint("DDLHandlingUnits"), RadListFilterAttribute(True, 0)> _
    Public Property HandlingUnitId() As Integer
        Get
            Return CInt(mDataRow.Item(FieldNames.HandlingUnitId))
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item(FieldNames.HandlingUnitId) = value
        End Set
    End Property

    ''' <summary>
    ''' Gets the HandlingUnit Property
    ''' </summary>
    Public ReadOnly Property HandlingUnit() As HandlingUnit
        Get
            ' Same lazy pattern as ReworkPackrunTemplate. Here -1 is also the column default, so a
            ' fresh row yields a blank HandlingUnit without a query.
            If _handlingUnit Is Nothing Then
                _handlingUnit = New HandlingUnit(mSysArgs, mDbTransaction)
                _handlingUnit.AddNew()
            End If
            With _handlingUnit
                If CInt(.ID) <> HandlingUnitId Then
                    If HandlingUnitId = -1 Then
                        .AddNew()
                    Else
                        Dim actResult As IMethodResult = .OpenRecord(HandlingUnitId)
                        If actResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _handlingUnit = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & actResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _handlingUnit
        End Get
    End Property
    ''' <summary>
    ''' Gets or Sets the IsInwards Property
    ''' </summary>
    <DisplayName("Is Inwards"), RadPropertyKey("[dbo].[ReworkPackrunTemplateHandlingUnit]", "IsInwards"), UIHint("CheckBox")> _
    Public Property IsInwards() As Boolean
        Get
            ' CBool reads the stored flag; the column defaults to False.
            Return CBool(mDataRow.Item(FieldNames.IsInwards))
        End Get
        Set(ByVal value As Boolean)
            mDataRow.Item(FieldNames.IsInwards) = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the DeletedDate Property
    ''' </summary>
    <DisplayName("Deleted Date"), RadPropertyKey("[dbo].[ReworkPackrunTemplateHandlingUnit]", "DeletedDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow.Item(FieldNames.DeletedDate))
        End Get
        Set(ByVal value As Date)
            ' The default Date (Nothing) is normalised to EmptyDateValue, and RecordIsDeleted is
            ' kept in step. Example: setting Nothing stores EmptyDateValue and clears
            ' RecordIsDeleted, which is how ReActivateRecord undeletes a row.
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow.Item(FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' Gets the CreatedDateTime Property
    ''' </summary>
    <DisplayName("Created Date Time"), RadPropertyKey("[dbo].[ReworkPackrunTemplateHandlingUnit]", "CreatedDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' Until AddNew stamps the value or a row is read from the database, the column is
            ' DBNull and this returns the default Date, 1 January of year 1.
            If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then
                Return CDate(Nothing)
            Else
                Return CDate(mDataRow.Item(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gets or Sets the ConcurTimeStamp Property
    ''' </summary>
    <DisplayName("Concur Time Stamp"), RadPropertyKey("[dbo].[ReworkPackrunTemplateHandlingUnit]", "ConcurTimeStamp"), UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull becomes Nothing, which is what a row holds before its first save returns a
            ' timestamp.
            If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow.Item(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow.Item(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

#End Region

#Region " Filter Arguments "

    ''' <summary>
    ''' Inherits BaseFilterArguments
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Gets or sets the Primary Key filter argument of type Integer
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Used by OpenRecord, RecordExists, DeleteRecord and IsTimeStampCurrent to target
                ' one row by key.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ReworkPackrunTemplateHandlingUnitId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ReworkPackrunTemplateHandlingUnitId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the ReworkPackrunTemplateId filter argument of type Integer
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property ReworkPackrunTemplateId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Stored under DISPLAY_FIELDNAME, which holds the same column name as
                ' FieldNames.ReworkPackrunTemplateId.
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the HandlingUnitId filter argument of type Integer
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.HandlingUnitId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the IsInwards filter argument of type Boolean
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property IsInwards(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.IsInwards, False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.IsInwards, DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the DeletedDate filter argument of type Date
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' The index methods set this with ">=" to keep rows deleted on or after a given
                ' date.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, #12:00:00 AM#)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on DeletedDate through the base SetDateRange, instead of the single
        ''' comparison used by the DeletedDate property.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Gets or sets the CreatedDateTime filter argument of type Date
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, #12:00:00 AM#)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range counterpart for CreatedDateTime, built the same way through SetDateRange.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Gets or sets the ConcurTimeStamp filter argument of type Byte()
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As Byte())
                ' Passed as DbType.Binary together with the record key by IsTimeStampCurrent.
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Constructor Sets the Default Deleted Date Parameter
        ''' </summary>
        ''' <remarks></remarks>
        Sub New()
            ' Every new filter starts with the default deleted-date parameter. Code that needs
            ' only its own conditions, such as RecordExists, OpenRecord and enforced deletes,
            ' calls ClearFilterParameters before setting them.
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class
#End Region

End Class
