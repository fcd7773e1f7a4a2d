Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.Reflection

''' <summary>
''' Business object for one CurrencyRate row held in mDataRow. Web and WCF clients route saves,
''' deletes and lists through DalvaVanProvider, and other clients run the SQL here.
''' </summary>
<DataContract> Public Class CurrencyRate
    Inherits Torvovia.Core.BaseBusinessClass

#Region "Constants"
    ''' <summary>
    ''' This constant is also the CurrencyId column name in the data row, the SQL parameters and the
    ''' filters, so changing it renames all of these together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "CurrencyId"       ' Field used for displaying on form
    Public Const ClassNameToText As String = "Currency Rate"
    Public Const TABLE_NAME As String = "[dbo].[CurrencyRate]"   ' Source table name

#End Region

    Public SkipDbUniquesness As Boolean


#Region "Error Constants"

    ' Error Messages
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region


#Region "Constants for the Fetch method"

    ' Fetch works by validating the FetchName value.

    ' To use Fetch to return collection of objects in table use: 
    '  Customers = Customer.Fetch()        'Retrieves Collection of Customers

    ' To use Fetch to return only one object in table use: 
    '   Customer = Customer.Fetch(ID)    'Retrieves one Customer

    ' ========================================================================================
    ' =============CONSTANTS NEEDED FOR SPECIFIC FETCH METHODS:================================
    ' ========================================================================================
    '   Use Constants for all fieldnames, parameter names, and SQL statements. Do Not use
    '   any hard-coding, as hard-coding will create subtle differences that will cause
    '   problems if there are typos, and they are not discovered for some time later.

    Private Const LIST_SQL As String = "SELECT CurrencyRateId, CurrencyId As [Currency] FROM [dbo].[CurrencyRate]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CurrencyId"

#End Region


#Region "Filter Arguments"

    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New CurrencyRate.FilterArguments
    End Function

    ''' <summary>
    ''' Maps property names to column names for filter expressions. A property missing here throws
    ''' NotSupportedException, so a new field must be added before it can be filtered on.
    ''' </summary>
    Public Shared Function [GetPropertysFieldName](ByVal m As MemberInfo) As String

        Select Case m.Name
            Case "ID" : Return "CurrencyRateId"
            Case DISPLAY_FIELDNAME : Return CurrencyRate.DISPLAY_FIELDNAME
            Case "StartDate" : Return "StartDate"
            Case "EndDate" : Return "EndDate"
            Case "Rate" : Return "Rate"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select


    End Function
#End Region


#Region "Properties & Methods For Use By UI Via Interface Override"


    ' These Must all Be Overridden to Change Their Default Behaviour


    ' Is the UI for this class enabled in its default state
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property


    ' Return a string to show the user, of this complete record
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get

            ' If all else fails use the ID.
            Dim sbWork As New System.Text.StringBuilder
            If sbWork.Length > 0 Then sbWork.Append(", ")
            ' The description is the CurrencyId number, not the currency's name.
            sbWork.Append(CurrencyId.ToString)
            Return sbWork.ToString
        End Get
    End Property


    ' This method is obsolete and will be removed, a better way is to use Filter Arguments
    ' where you call the big property in the child object that points to the parent object, and the
    ' radpropertykey has the ignorekey variable set.
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "CurrencyRateId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        ' Property Used when listing the contents of a table 
        Get
            Return "CurrencyRateId"
        End Get
    End Property


    Public Overrides ReadOnly Property DisplayMember() As String
        ' Property Used when listing the contents of a table 

        Get
            Return DISPLAY_FIELDNAME
        End Get

    End Property

    Public Overrides ReadOnly Property TableName() As String
        ' Property Used when listing the contents of a table 
        Get
            Return TABLE_NAME
        End Get
    End Property

    ' UniqueDescription is a property that is shared with other members of the
    ' collection, that is used to describe the object. For example for customer 
    ' this could be the customer name, where for ProductClasses, it could be the 
    ' ProductClass Description

    ' Be Sure to Override (new) this Property in EACH Subclass
    ' Note: It is possible to control this UniqueDescription on the Fly so that
    ' it is possible to change for example customer name, on the CallCollection object
    ' that is part of the parent call to uniquely identify it.

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated

        End Get
    End Property

    ' ======================== ROW ID ============================
    '
    ' Standard Procedure on how to return a row ID for a class
    ' ============================================================
    Public Overrides Property [ID]() As Object

        Get
            ' A DBNull ID reads as 0, the same as an unsaved record.
            If IsDBNull(mDataRow.Item("CurrencyRateId")) Then
                Return 0 ' return the default value
            Else
                Return mDataRow.Item("CurrencyRateId")
            End If
        End Get

        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("CurrencyRateId") = DBNull.Value
            Else
                mDataRow("CurrencyRateId") = Value
            End If

        End Set

    End Property

#End Region

#Region "Properties"

    '@DESCRIMINATOR-FIELD

    <System.ComponentModel.DisplayName("Currency")> _
    <RadPropertyKey(CurrencyRate.TABLE_NAME, "CurrencyId")> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Currency is required"), System.ComponentModel.DataAnnotations.UIHint("DDLCurrencys"), Torvovia.Interfaces.RadListFilter(True, (0))> _
    Public property CurrencyId() As integer 
        Get
            return CInt(mDataRow.Item(CurrencyRate.DISPLAY_FIELDNAME))
        End Get

        Set(value As integer)
            mDataRow(CurrencyRate.DISPLAY_FIELDNAME) = value
        End Set

    End Property

 
        ' Property for this object
    Private _currency As Currency
    Public ReadOnly Property Currency() As Currency
        Get
            ' The Currency is created once and reopened only when CurrencyId changes. A CurrencyId
            ' of -1 gives a blank new Currency.
            If _currency Is Nothing Then
                _currency = New Currency(mSysArgs, mDbTransaction)
                _currency.AddNew()
            End If

            With _currency
                If CInt(.ID) <> CurrencyId Then
                    If CurrencyId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(CurrencyId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing so the next access tries to
                            ' open it again.
                            _currency = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _currency
        End Get
    End Property


    <System.ComponentModel.DisplayName("Start Date")> _
    <RadPropertyKey(CurrencyRate.TABLE_NAME, "StartDate")> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Start Date is required")> _
    Public Property StartDate() As Date 
        Get
            Return CType(mDataRow.Item("StartDate"), Date)
        End Get

        Set(value As Date)
            mDataRow("StartDate") = value
        End Set

    End Property


    <System.ComponentModel.DisplayName("End Date")> _
    <RadPropertyKey(CurrencyRate.TABLE_NAME, "EndDate")> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="End Date is required")> _
    Public Property EndDate() As Date 
        Get
            Return CType(mDataRow.Item("EndDate"), Date)
        End Get

        Set(value As Date)
            mDataRow("EndDate") = value
        End Set

    End Property


    <System.ComponentModel.DisplayName("Rate")> _
    <RadPropertyKey(CurrencyRate.TABLE_NAME, "Rate")> _
    <System.ComponentModel.DataAnnotations.StringLength(12), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Rate is required")> _
    Public Property Rate() As Decimal 
        Get
            Return CDec(mDataRow.Item("Rate"))
        End Get

        Set(value As Decimal)
            mDataRow("Rate") = value
        End Set

    End Property


    <System.ComponentModel.DisplayName("Deleted Date")> _
    <RadPropertyKey(CurrencyRate.TABLE_NAME, "DeletedDate")> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date 
        Get
            Return CType(mDataRow.Item("DeletedDate"), Date)
        End Get

        Set(value As Date)
            ' An unset Date is stored as EmptyDateValue. Any other value, including a future
            ' end-of-day date, marks the record as deleted.
            If value = Nothing Then
                value = Torvovia.Interfaces.[Constants].EmptyDateValue
            End If

            RecordIsDeleted = (value <> Torvovia.Interfaces.[Constants].EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set

    End Property


    <System.ComponentModel.DisplayName("Created Date Time")> _
    <RadPropertyKey(CurrencyRate.TABLE_NAME, "CreatedDateTime")> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date 
        Get
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CType(mDataRow.Item("CreatedDateTime"), Date)
            End If
        End Get

    End Property


    <System.ComponentModel.DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(CurrencyRate.TABLE_NAME, "ConcurTimeStamp")> _
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get

            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If

        End Get
        Set(value As Byte())

            mDataRow("ConcurTimeStamp") = value

        End Set
    End Property

#End Region


    ' ****************************************************************
    ' ************************CLASS ROUTINES**************************

#Region "ISPNet Interface Functions"

#Region "AddNew, Clone & RecordExists"

    ' AddNew is used by the UI to Add a New Object
    Public Overrides Sub AddNew()

        ' Change Type to Create New DataRow
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()

        ' CreatedDateTime is not among the INSERT columns, so this value stays local until the
        ' record is reopened.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub

    ' Clone the record by setting its ID to zero
    ' then change Id = the new ValueMember.
    Public Overrides Sub Clone()
        ' An ID of zero and mbIsNew make the next save an INSERT. The copied ConcurTimeStamp does
        ' not matter because on insert that parameter is output only.
        mbIsNew = True
        OldId = 0
        mDataRow("CurrencyRateId") = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        ' Check for NULL values before converting types
        If IsDBNull(value) Then Return False

        ' Ok We can just use the filter by value function.
        Dim filterArgs As New CurrencyRate.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function


    ' This Method is Called if Instatiating New DataRow...
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance supplies a row carrying the column defaults from mDataTableInit.
        Dim tempBusObj As New CurrencyRate(mSysArgs, mDbTransaction)
        Dim templateDataRow As DataRow = tempBusObj.mDataTable.NewRow()
        InitDataRow(dataRow, templateDataRow, CurrencyRate.FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ' Return the fieldnames as an array
    Public Overrides Function GetFieldNames() As String()
        Return CurrencyRate.FieldNames.ToArray
    End Function

#End Region


#Region "OpenRecord and Open/Find by Value"

    ' This Method Opens the Record created by the SQL at the start of class
    ' or if it cannot find the record, creates a new record.
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult


        ' This is basicaly Find by ID
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        ' Open the Filter Arguments Class
        Dim filterArgs As New CurrencyRate.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)    ' OPEN FOR DefaultRecord
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#End Region


#Region "Update, Insert, Validate and IsTimeStampCurrent"

    ' Save the record to the database


    ' SaveRecord will insert the record if it is new, update it if it is "dirty"
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim bAuditAction As IObjectEvents.zalbeRexAction

        ' Before we start, check if the record is invalid so that
        ' no other users can Save it. (e.g.Deleted by Administrator it is 
        ' moved to the end of day, and deleted.


        Dim result As IMethodResult = New MethodResult
        Dim errors As List(Of Torvovia.Interfaces.IValidateRecordResult)

        If mbIsNew Then
            bAuditAction = IObjectEvents.zalbeRexAction.Add
        Else
            bAuditAction = IObjectEvents.zalbeRexAction.Update
        End If


        Select Case mSysArgs.ClientType
            ' Web and WCF clients hand the whole save to the data provider, and no local
            ' validation or audit runs here.
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WCF

                Dim localResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, localResult.ErrorMessage) Then

                    If broadCastEvents Then Broadcast(bAuditAction, ID)
                    localResult.Result = IMethodResult.MethodResultStatus.Success

                Else
                    localResult.Result = IMethodResult.MethodResultStatus.ProviderFailure

                End If
                Return localResult


            Case Else
                ReOpenRequired = False
                errors = ValidateRecord()
                'Call second type of validate method that requires database access
                ValidateRecordUsingDatabase(errors)

                ' Validation runs before the HasChanges test, so an unchanged record that is
                ' invalid still returns its errors.
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' Discard any changes to a record that has not changed.
                If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)


                Try

                    Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' Zero rows means the timestamp or ID no longer matched, so the caller must
                    ' reopen before saving again.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then

                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.DoesNotExist)

                    End If

                    ' Get and store a new TimeStamp for the current record
                    If mbIsNew Then mDataRow("CurrencyRateId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                    If "ConcurTimeStamp".Length > 0 Then
                        ' The new timestamp must be kept. Without it the next save would send the
                        ' old value, match no row and fail as a concurrency conflict.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                    End If


                    Me.SaveRecordAudit(bAuditAction)

                    mDataRow.AcceptChanges()

                    If broadCastEvents Then Broadcast(bAuditAction, ID)

                    ' OldId becomes the saved ID so the next update's WhereId targets this row,
                    ' including one that was just inserted.
                    OldId = ID
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.Success

                Catch ex As Exception
                    ' Any failure becomes a failed result. mbIsNew and OldId keep their earlier
                    ' values, so a retry is still an insert or an update of the same row.
                    result = New MethodResult("Error Saving Currency Rate", ex)
                End Try

                Return result

        End Select

    End Function


#Region "CheckboxList records:"
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        ' 1. Always Check that the ParentID has been passed
        '   Should no longer be required because of App Path in ApplyUpdate()


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WCF

                Dim localResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, localResult.ErrorMessage) Then
                    localResult.Result = IMethodResult.MethodResultStatus.Success

                Else
                    localResult.Result = IMethodResult.MethodResultStatus.ProviderFailure

                End If
                Return localResult

            Case Else
                Dim iParentId As Int32 = CInt(parentId)


                ' 2. Save all the checkedValues that are not yet present
                Dim filterArgs As New CurrencyRate.FilterArguments
                With filterArgs
                    For i As Int32 = 0 To checkedValues.Length - 1
                        Dim checkedId As Int32 = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        .CurrencyId("=") = iParentId
                        .Id("=") = checkedId

                        If Not RecordExists(filterArgs) Then
                            'Call AddNew Method and then add any required parentId and id values

                            AddNew()
                            CurrencyId = iParentId

                            Dim result As IMethodResult = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                        End If
                    Next

                    ' 3. Delete all UnChecked values
                    For j As Int32 = 0 To unCheckedValues.Length - 1
                        Dim unCheckedId As Int32 = CInt(unCheckedValues(j))
                        .ClearFilterParameters()
                        .CurrencyId("=") = iParentId
                        .Id("=") = unCheckedId

                        If RecordExists(filterArgs) Then
                            EnforceDelete = True        ' We want to delete it! Don't we!

                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                        End If
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select

    End Function

#End Region



    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            return MyBase.HasChanges()

        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim dbCommand As DbCommand
        If mbIsNew Then
            dbCommand = CreateInsertDbCommand(myDb)
        Else ' existing record
            dbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)
        Return dbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sbInsertSQL As New System.Text.StringBuilder()

        sbInsertSQL.Append("INSERT INTO " & TABLE_NAME & "(")

        sbInsertSQL.Append(CurrencyRate.DISPLAY_FIELDNAME)
        sbInsertSQL.Append(", StartDate")
        sbInsertSQL.Append(", EndDate")
        sbInsertSQL.Append(", Rate")
        sbInsertSQL.Append(", DeletedDate")
        sbInsertSQL.Append(") VALUES(")        
        sbInsertSQL.Append(" @CurrencyId")
        sbInsertSQL.Append(", @StartDate")
        sbInsertSQL.Append(", @EndDate")
        sbInsertSQL.Append(", @Rate")
        sbInsertSQL.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity created in this batch's scope. The new ID and its
        ' timestamp are read back in the same round trip.
        sbInsertSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE CurrencyRateId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sbInsertSQL.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sbUpdateSQL As New StringBuilder()

        sbUpdateSQL.Append("UPDATE " & TABLE_NAME & " SET ")
        sbUpdateSQL.Append(SaveRecordUpdateSQLGet())
        ' The update only matches while the stored timestamp still equals the one read with the
        ' record. If another save came first, no row is affected and SaveRecord returns
        ' DoesNotExist with ReOpenRequired set.
        sbUpdateSQL.Append(" WHERE CurrencyRateId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sbUpdateSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE CurrencyRateId=@WhereId")

        Dim cmd As DbCommand = myDb.GetSqlStringCommand(sbUpdateSQL.ToString)
        ' WhereId uses OldId, not ID, so the row that was opened is the one updated.
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
        Return cmd

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        ' Parameter names must match the @ names in the INSERT and UPDATE text. This one relies on
        ' DISPLAY_FIELDNAME being "CurrencyId".
        myDb.AddInParameter(myDbCommand, CurrencyRate.DISPLAY_FIELDNAME, DbType.Int32, CurrencyId)
        myDb.AddInParameter(myDbCommand, "StartDate", DbType.DateTime, StartDate)
        myDb.AddInParameter(myDbCommand, "EndDate", DbType.DateTime, EndDate)
        myDb.AddInParameter(myDbCommand, "Rate", DbType.Decimal, Rate)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        Dim SqlCmd As SqlClient.SqlCommand = DirectCast(myDbCommand, SqlClient.SqlCommand)
        ' The command is cast to SqlCommand, so this only works with the SQL Server client. On
        ' insert the timestamp is output only. On update it is sent to match the WHERE clause and
        ' then overwritten by the trailing SELECT.
        Dim TimeStampParm As SqlClient.SqlParameter = SqlCmd.Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            TimeStampParm.Direction = ParameterDirection.Output
        Else
            TimeStampParm.Direction = ParameterDirection.InputOutput
            TimeStampParm.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub


    '      ******************** VALIDATE RECORD ***************************
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        ' Validate Record is used to Validate the Data in each field 
        ' So that it is in the correct format before saving, it should not
        ' check codes that require a database connection for look up
        ' only simple validation on the values and their correct format
        ' and presence for Required Fields

        Dim errors As New List(Of IValidateRecordResult)


        If Me.CurrencyId = 0 Then
            errors.Add(New ValidateRecordResult(CurrencyRate.DISPLAY_FIELDNAME, "Currency must be specified."))
        End If

        If Me.StartDate = Torvovia.Interfaces.[Constants].EmptyDateValue Then
            errors.Add(New ValidateRecordResult("StartDate", "Start Date must be specified."))
        End If

        If Me.EndDate = Torvovia.Interfaces.[Constants].EmptyDateValue Then
            errors.Add(New ValidateRecordResult("EndDate", "End Date must be specified."))
        End If

        ' Zero counts as not specified. Negative rates pass this check.
        If Me.Rate = 0D Then
            errors.Add(New ValidateRecordResult("Rate", "Rate must be specified."))
        End If

        ' The overlap query only runs when the range itself is valid, so an inverted range reports
        ' one error and makes no database call.
        If EndDate <= StartDate Then
            errors.Add(New ValidateRecordResult("EndDate", "End date must be later than start date."))
        Else
            If CurrencyRateOverlap() Then 
                errors.Add(New ValidateRecordResult("EndDate", "The entered dates overlap an existing currency rate."))

            End If
        End If

        Return errors
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Runs after ValidateRecord so a stale record is reported as a validation error before any
        ' SQL is sent.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean

        If "ConcurTimeStamp".Length = 0 Then Return True

        ' Open the Filter Arguments Class
        Dim filterArgs As New CurrencyRate.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' The check uses OldId and the timestamp held since the record was opened or last
            ' saved.
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp

        End With

        '   Use a Count on the record to check if the record exists.
        Return IsTimeStampCurrent(filterArgs)

    End Function


#End Region


#Region "Delete Record"

    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' Equals only matches a boxed Integer zero. A zero of another numeric type goes on to
        ' OpenRecord instead.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " & record where CurrencyRateId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WCF
                Dim localResult As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, localResult.ErrorMessage) Then

                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    localResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    localResult.Result = IMethodResult.MethodResultStatus.ProviderFailure
                End If
                Return localResult


            Case Else
                'Plainly, third-party Apps will want to Open the RecordID they want to delete here before using DeleteRecordOK
                Dim result As IMethodResult
                Try
                    'Open the original object based on the value being passed in:
                    result = Me.OpenRecord(value)

                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                    'Rule 1: If Currency Rate Record has been Deleted and is being processed by EndOfDay, then it Must be deleted
                    '- otherwise skip below
                    If DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    ' ignoreWarnings is passed as True here whatever the caller asked, so warnings
                    ' never stop this delete.
                    result = Me.DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                    ' Children are removed before the row itself so their foreign keys do not
                    ' block the delete.
                    result = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)

                        Using cmd As DbCommand = CreateDeleteDbCommand(filterArgs)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                        End Using

                    End With

                    ' Mark this record as deleted.
                    RecordIsDeleted = True

                    Me.DeleteRecordAudit()


                    ' The broadcast carries the value passed in, which is the ID that was deleted.
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception

                    ' For a Foreign Key Constraint, return a message
                    If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Currency Rate' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
    End Function

    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failure)
        Dim sAction As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WCF
                ' The provider writes its error and warning text into result.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then

                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failure
                End If

                Return result

            Case Else

                ' No local check fills ErrorMessage or WarningMessage, so this branch always ends
                ' in Success.
                sAction = ClassNameAsWords

                ' Return any errors
                If Len(result.ErrorMessage) > 0 Then Return result

                ' Skip the warning if allowed
                If ignoreWarnings Then
                    result = New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Return result
                End If

                ' Return any warnings.
                If Len(result.WarningMessage) > 0 Then Return result

                result.Result = IMethodResult.MethodResultStatus.Success
                Return result
        End Select

    End Function


    '   ************* DeleteRecordsByFilter ******************
    'This method Is Not Called By The Framework

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As  IMethodResult


        ' The helper object is created without mDbTransaction.
        Return DeleteRecordsByIds(New CurrencyRate(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

#End Region


    ' ====================================================================================
    ' ================ Delete Child records on a DeletedParentRecord =====================

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New CurrencyRate.FilterArguments

        ' Only the constructor's default DeletedDate parameter is applied. Nothing is broadcast
        ' and warnings are not ignored.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As  IMethodResult

        ' This method is intended to be overridden in child classes


        Try
            'Call other delete routines here for collection objects that
            'access records that have this record as a foreign key.

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Currency Rate", ex)
        End Try


    End Function


    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New CurrencyRate.FilterArguments
        ' An enforced delete starts from cleared parameters.
        If EnforceDelete Then
            ' Clear Filter Arguments.
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function
    Public Function DeleteRecordsByCurrencyId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.CurrencyId("=")= value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#Region "ReActivateRecord"
    ' ============================================================================
    ' ============REACTIVATE RECORD FUNCTIONS=====================================
    ' ============================================================================
    ' This command is called prior to attempting to save a record that has just been
    ' recovered from the database using OpenRecord, It handles Deleted records that
    ' are following the EndOfDay routine. It will cancel the EndOfDay delete time by
    ' Changing it by one minute earlier.
    '
    ' By calling this routine, the original transaction time is retained, except if
    ' the deleted time is before this then it is reset to one minute. This allows
    ' EndOfDayProcessing to pick up the record on its second pass.
    '
    ' For the minor cost of slowing down the speed by getting the DeletedDate of
    ' the record from the database twice in every save record, it is safer to use
    ' this methodology in normal operations of the CurrencyRate
    ' object.
    '
    ' Note: By Definition: A Save Function checks that all normal rules of the 
    '       CurrencyRate object are still adhered to. EndOfDay sets a secondary 
    '       deleted date, which basically Changes the state of the object from
    '       Inactive to Active so that the EndOfDay process can Change it back
    '       to Inactive. This routine returns it to normal.
    '
    ' This Deleted Date is Set by some code or button in the UI not by the deleted code
    '
    ' End of Day Delete: is set to the end of day date when the user runs End of Day.
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        Dim newDeleteDate As Date

        ' Skip when the table has no deleted date column
        If "DeletedDate".Length = 0 Then Exit Sub

        ' === Procedure 1. Check that the end of day date Is still in the future

        ' Open a NewCurrencyRate object
        Dim newObject As New CurrencyRate(mSysArgs, mDbTransaction)
        ' Get the DeletedDate of the current record on the database
        '   Call OpenRecord to Open the record from the database and reset the 
        '   DeletedDate to the last saved value
        Dim result As IMethodResult = newObject.OpenRecord(value)
        ' Failures throw ApplicationException instead of returning a result.
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)

        ' Next reset its deleted date back to empty but save the original delete date first for later use
        newDeleteDate = newObject.DeletedDate.AddMinutes(-1)
        newObject.DeletedDate = Torvovia.Interfaces.[Constants].EmptyDateValue

        ' Save the record again
        result = newObject.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)

        ' Clean Up
        ReActivateChildRecords(value, newDeleteDate)
    End Sub
    ' ============================================================================
    ' ============ REACTIVATE CHILD RECORD FUNCTIONS VIA SQL =====================
    ' ============================================================================
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

        ' If you can pack up a parent object, you can pack up its child objects too.
        'Call other ReActivate routines here for collection objects that
        'access records that have this record as a foreign key.


    End Sub

#End Region

#Region "List and Fetch"

    Public Function CurrencyRates() As IQueryable(Of CurrencyRate)
        Return CurrencyRates(New CurrencyRate.FilterArguments)
    End Function
    Private Function CurrencyRates(filterArgs As IFilterArguments) As IQueryable(Of CurrencyRate)

        Dim items As New List(Of CurrencyRate)
        Dim item As CurrencyRate
        Dim datTable As DataTable
        Dim selectSql, orderSql As String

        ' No ORDER BY is applied, so rows come back in whatever order the database returns.
        selectSql = "SELECT  CurrencyRateId, CurrencyId, StartDate, EndDate, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CurrencyRate]"
        orderSql = String.Empty

        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, orderSql)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row As DataRow In datTable.Rows
            item = New CurrencyRate(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            items.Add(item)
        Next

        ' The result is a queryable over an in-memory array, so LINQ applied to it runs in memory,
        ' not in SQL.
        Return items.ToArray.AsQueryable

    End Function

#Region "List As Properties & Methods For Use By UI Via Interface Override"


    ' These All Pre Exist in the object and can be Overridden if changed from
    ' their default behaviour

    ' Function Used when listing the contents of a table as a datatable for display
    ' This is the function that should be used to generate the SQL to feed the ListAsDataTable()
    ' function. This function is also used to generate the SQL for other functions
    ' DisplayMember, ValueMember, IsFieldInList


    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New CurrencyRate.FilterArguments)

    End Function

    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WCF
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)


            Case Else


                ' Fetch most commonly required usage of the Currency Rate List. 
                ' This listing is used use to bind to comboboxes on the UI by users
                ' to display items in the list associated with the object
                Dim selectSql, orderBySql, distinctSql As String


                ' Only the empty argument is handled. Any other value throws.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        distinctSql = ""

                    Case Else

                        ' Override the default processing by creating a new FetchName
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

                End Select


                Dim whereSql As String = CreateWhereFromArrayList(filterArgs)

                ' RUN THE LIST, and return a datatable to the UI.
                Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, orderBySql, distinctSql)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable

        Return FetchListForComboControl(New CurrencyRate.FilterArguments)

    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable


        Dim strSQLList As String
        Dim strSQLSort As String
        Dim strSQLUnSort As String

            '. Sorts CAN include multiple entries, just use a space between them
            '   If you change Sort Values, make sure you COPY the sort to the UnSorted value

            ' .Sort the List by a value other than the value member


        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSQLUnSort = ""
                strSQLSort = ""
                ' The LEFT OUTER JOIN keeps rates whose currency row is missing and shows a NULL
                ' description. FetchList uses an INNER JOIN and drops them.
                strSQLList = "SELECT  [dbo].[CurrencyRate].CurrencyRateId As [ID], [dbo].[Currency].CurrencyDescription AS [Currency] FROM " & TABLE_NAME & "  LEFT OUTER JOIN [dbo].[Currency] ON [dbo].[CurrencyRate].CurrencyId = [dbo].[Currency].CurrencyId"
                strSQLSort = " ORDER BY dbo.Currency.CurrencyDescription ASC"


            Case Else

                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        ' Now Handle the Where Clauses
        Dim whereSql As String = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, strSQLList, whereSql, strSQLSort, strSQLUnSort)

    End Function


    ' This Method is used By The Dialog Interface to HELP the  routine list unique values
    ' in a list, to ignore certain records as set by hte logic in the SQL Lists used to show them to the user
    ' It shows the user the available selections. The base method uses the fieldnames
    ' Note that if you override you should not return a property for the ignorevalues in the 
    ' Defaultvalue part of the radpropertykey for proper cascading drop lists.
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean


        Dim mappedFieldNames As String() = New String() {}


        'You Need to Use Either Fieldnames (Typically the DisplayField)
        '  or Update the ACCOMPANIYING SQL PROVIDED in the Field List of either
        '  in the FetchList Routines in the List for Combo Control and the FetchList 
        '  (used by Infopanels), OR Both

        ' using fieldnames
        mappedFieldNames = GetMappedFieldNames(mappedFieldNames)

        Return IsRecordUniqueInDataTable(datTable, row, mappedFieldNames)


    End Function


    ' .For Performance reasons the FetchList (used by infopanels) are handled seperatley from
    ' the List for Combo control. Depending the the ExcludeNull and whether a Join is required
    ' they may be the same, or they may be the different, but in most cases it easy 
    ' to make them the same. 
    '   However beware there may be performance issues when ExcludeNull is set to false
    ' In some tables with a large number of interrelated tables, more than a few may 
    ' make a massive difference in time to process the FetchList (used by infopanels). 
    ' This OVERLOADED method is dedicated to this role (fetching lists for Infopanels)
    ' Other sites if require can call methods with their own sql or filter arguments.
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

        Dim orderbySql As String = String.Empty
        Return FetchList(filterArgs, orderbySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' .Like the listForCombo, the FetchList Sql can get modified quite a bit to work over a range
        '  of requirements. 

        If filterArgs Is Nothing Then filterArgs = New CurrencyRate.FilterArguments

        Dim strSQLList As String

        Dim groupBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The INNER JOIN leaves out rates with no matching Currency row.
                strSQLList = "SELECT " & _
                       "[dbo].[CurrencyRate].CurrencyRateId AS [ID], " & _
                       "[dbo].[Currency].CurrencyId, " & _
                       "[dbo].[Currency].CurrencyDescription AS [Currency], " & _
                       "[dbo].[CurrencyRate].StartDate AS [Start Date], " & _
                       "[dbo].[CurrencyRate].EndDate AS [End Date], " & _
                       "[dbo].[CurrencyRate].Rate AS [Rate], " & _
                       "[dbo].[CurrencyRate].DeletedDate AS [Deleted Date], " & _
                       "[dbo].[CurrencyRate].ConcurTimeStamp AS [Concur Time Stamp] " & _
                       "FROM " & TABLE_NAME & "  " & _
                       "INNER JOIN dbo.[Currency] ON [dbo].[CurrencyRate].[CurrencyId] = dbo.[Currency].[CurrencyId]"
                groupBySql = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        ' COMMON CODE BETWEEN THE LISTS

        'The filterargs are used to build the where Statement
        Dim whereSql As String = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, strSQLList, whereSql, orderBySql, groupBySql)

    End Function

#End Region


#End Region

#Region "Fetch Data Set"

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WCF
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)


            Case Else
                Select Case fetchName
                    ' Add other Data Set Names here
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

                End Select


        End Select
    End Function
#End Region


#Region "Perform Generic Operation"
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WCF
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)


            Case Else

                Select Case methodName
                    ' Add other Perform Methods here
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select


        End Select
    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WCF
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)


            Case Else

                Select Case fetchName
                    ' Add other Perform Methods here
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select

        End Select
    End Function
#End Region


#Region "List As Objects, or Linq (LambaExpressions"

    ' Return a list of objects that meet the criteria.
    ' The ListAs returns a strongly typed collection

    Public Function ListAsCurrencyRates() As List(Of CurrencyRate)
        ' This passes Nothing rather than a new FilterArguments, so the default DeletedDate
        ' parameter added by that constructor is not included.
        Return ListAsCurrencyRates(Nothing)
    End Function

    Private Function ListAsCurrencyRates(filterArgs As IFilterArguments) As List(Of CurrencyRate)

        Dim items As New List(Of CurrencyRate)
        Dim item As CurrencyRate
        Dim datTable As DataTable
        Dim selectSql, orderSql As String

        selectSql = "SELECT  CurrencyRateId, CurrencyId, StartDate, EndDate, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CurrencyRate]"
        orderSql = String.Empty

        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, orderSql)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row As DataRow In datTable.Rows
            item = New CurrencyRate(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            items.Add(item)
        Next

        Return items

    End Function

#End Region

#Region "By ForeignKey Methods:"


#Region "By ForeignKey Methods for Foreign Relationship to the [dbo].[Currency].CurrencyId Table:"

    Public Function CurrencyRatesByCurrencyId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of CurrencyRate)


        'Open filterArgs for CurrencyRate object
        Dim filterArgs As New CurrencyRate.FilterArguments

        With filterArgs
            'Filter for New Records that are (or not (not)) deleted
            .DeletedDate(">=") = deletedDate 'Allows also for EndOfDay New record Processing.
            .CurrencyId("=") = value
        End With

        Return CurrencyRates(filterArgs)

    End Function

    Public Function ListAsDataTableByCurrencyId(ByVal value As Integer, deletedDate As Date) As DataTable


        'Open filterArgs for CurrencyRate object
        Dim filterArgs As New CurrencyRate.FilterArguments

        With filterArgs
            'Filter for New Records that are (or not (not)) deleted
            .DeletedDate(">=") = deletedDate 'Allows also for EndOfDay New record Processing.
            .CurrencyId("=") = value
        End With

        Return ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsCurrencyRatesByCurrencyId(ByVal value As Integer, deletedDate As Date) As List(Of CurrencyRate)


        'Open filterArgs for CurrencyRate object
        Dim filterArgs As New CurrencyRate.FilterArguments

        With filterArgs
            'Filter for New Records that are (or not (not)) deleted
            .DeletedDate(">=") = deletedDate 'Allows also for EndOfDay New record Processing.
            .CurrencyId("=") = value
        End With

        Return ListAsCurrencyRates(filterArgs)

    End Function

    Public Function FetchListForComboControlByCurrencyId(ByVal value As Integer, deletedDate As Date) As DataTable


        'Open filterArgs for CurrencyRate object
        Dim filterArgs As New CurrencyRate.FilterArguments

        With filterArgs
            'Filter for New Records that are (or not (not)) deleted
            .DeletedDate(">=") = deletedDate 'Allows also for EndOfDay New record Processing.
            .CurrencyId("=") = value
        End With

        Return FetchListForComboControl(filterArgs)

    End Function


#End Region


#Region "By ForeignKey Methods for Foreign Relationship to the [dbo].[CurrencyRate].DeletedDate Table:"

    Public Function CurrencyRatesByDeletedDate(ByVal value As Date) As IQueryable(Of CurrencyRate)


        'Open filterArgs for CurrencyRate object
        Dim filterArgs As New CurrencyRate.FilterArguments

        With filterArgs
            'Filter for New Records that are (or not (not)) deleted
            .DeletedDate(">=") = value 'Allows also for EndOfDay New record Processing.
        End With

        Return CurrencyRates(filterArgs)

    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable


        'Open filterArgs for CurrencyRate object
        Dim filterArgs As New CurrencyRate.FilterArguments

        With filterArgs
            'Filter for New Records that are (or not (not)) deleted
            .DeletedDate(">=") = value 'Allows also for EndOfDay New record Processing.
        End With

        Return ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsCurrencyRatesByDeletedDate(ByVal value As Date) As List(Of CurrencyRate)


        'Open filterArgs for CurrencyRate object
        Dim filterArgs As New CurrencyRate.FilterArguments

        With filterArgs
            'Filter for New Records that are (or not (not)) deleted
            .DeletedDate(">=") = value 'Allows also for EndOfDay New record Processing.
        End With

        Return ListAsCurrencyRates(filterArgs)

    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable


        'Open filterArgs for CurrencyRate object
        Dim filterArgs As New CurrencyRate.FilterArguments

        With filterArgs
            'Filter for New Records that are (or not (not)) deleted
            .DeletedDate(">=") = value 'Allows also for EndOfDay New record Processing.
        End With

        Return FetchListForComboControl(filterArgs)

    End Function


#End Region


#End Region


    Public Function RecordCountByCurrencyId(ByVal value As Integer, deletedDate As Date) As Integer


        'Open filterArgs for CurrencyRate object
        Dim filterArgs As New CurrencyRate.FilterArguments

        With filterArgs
            'Filter for New Records that are (or not (not)) deleted
            .DeletedDate(">=") = deletedDate 'Allows also for EndOfDay New record Processing.
            .CurrencyId("=") = value
        End With

        Return RecordCount(filterArgs)

    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer


        'Open filterArgs for CurrencyRate object
        Dim filterArgs As New CurrencyRate.FilterArguments

        With filterArgs
            'Filter for New Records that are (or not (not)) deleted
            .DeletedDate(">=") = value 'Allows also for EndOfDay New record Processing.
        End With

        Return RecordCount(filterArgs)

    End Function


#End Region


#Region "New, NewCommon"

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

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText

        ' Sets on the object whether it uses a "deletedDate" column
        UsesDeletedDate = True

    End Sub


#End Region


#Region "GetOpenRecordSelect"
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  CurrencyRateId, CurrencyId, StartDate, EndDate, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CurrencyRate]"
    End Function

#End Region


#Region "Record Data"
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' The order matters. OldId is taken from the loaded ID so the next update targets it,
            ' and an ID of zero marks the record as new. RecordIsDeleted is recomputed because
            ' writing the row directly bypasses the DeletedDate setter. A DBNull ID in the
            ' dictionary makes CInt throw.
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow("CurrencyRateId")) = 0
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.[Constants].EmptyDateValue)
        End Set
    End Property
#End Region


#Region "Data Table Initialization"
    ' ===========================================================
    ' ============ DATATABLE INITIALIZATION DLL PART ============
    ' ===========================================================
    ' Field Definitions for the database

    Protected Overrides Sub mDataTableInit()

        Dim myDataColumn As DataColumn

        mDataTable = New DataTable

        ' No table locks should go here.

        With mDataTable
            myDataColumn = New DataColumn("CurrencyRateId", GetType(Integer))
            myDataColumn.DefaultValue = 0
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn(CurrencyRate.DISPLAY_FIELDNAME, GetType(Integer))
            ' -1 means no currency chosen, and the Currency property treats it that way.
            myDataColumn.DefaultValue = -1
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn("StartDate", GetType(DateTime))
            ' Both defaults are set when the table is built. StartDate is that day, and EndDate is
            ' far in the future so a new rate is open-ended until changed.
            myDataColumn.DefaultValue = Date.Today
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn("EndDate", GetType(DateTime))
            myDataColumn.DefaultValue = New DateTime(2099, 12, 31, 0, 0, 0, 0)
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn("Rate", GetType(Decimal))
            ' A zero rate fails ValidateRecord, so the caller must set Rate.
            myDataColumn.DefaultValue = 0
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn("DeletedDate", GetType(DateTime))
            myDataColumn.DefaultValue = Torvovia.Interfaces.[Constants].EmptyDateValue
            .Columns.Add(myDataColumn)

            ' There is no default, so the value stays DBNull until AddNew sets it. The getter
            ' turns DBNull into Nothing.
            myDataColumn = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(myDataColumn)

            myDataColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            myDataColumn.DefaultValue = Nothing
            .Columns.Add(myDataColumn)

        End With

    End Sub

#End Region

#Region "Class Specifics Functions:"

    Private Function CurrencyRateOverlap() As Boolean
        ' A separate instance is used so this record's own row is not replaced. It queries inside
        ' the same transaction. Only rates of the same currency whose DeletedDate is at or after
        ' the current time are compared, so rates deleted earlier never block a new period.
        Dim rates As List(Of CurrencyRate) = New CurrencyRate(mSysArgs, mDbTransaction).ListAsCurrencyRatesByCurrencyId(CurrencyId, Now)
        For Each item As CurrencyRate In rates

            ' Any overlap is a conflict. 
            If CInt(ID) = CInt(item.ID) Then Continue For
            If CInt(item.ID) = -1 Then Continue For

            ' Both periods are closed ranges and overlap when each one starts on or before the
            ' other ends. With an existing rate from day 1 to day 10, a new rate from day 10 to
            ' day 20 is rejected because day 10 is shared, so the next period must start after the
            ' previous one's EndDate.
            If StartDate <= item.EndDate And item.StartDate <= EndDate Then Return True
        Next
        Return False
    End Function

#End Region


#Region "Class Filter Arguments"

    Public Class FilterArguments
        Inherits BaseFilterArguments

         Public Property [Id](Optional arithOperator As String = "=") As Int32
             Get
                 Return GetFilterValue(Of Int32)(CurrencyRate.TABLE_NAME, "CurrencyRateId", 0)
             End Get
             Set(value As Int32)
                 SetFilter(CurrencyRate.TABLE_NAME, "CurrencyRateId", DbType.Int32, value, arithOperator)
             End Set
        End Property

        Public Property [CurrencyId](Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(CurrencyRate.TABLE_NAME, CurrencyRate.DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Int32)
                    SetFilter(CurrencyRate.TABLE_NAME, CurrencyRate.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [StartDate](Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(CurrencyRate.TABLE_NAME, "StartDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(CurrencyRate.TABLE_NAME, "StartDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub [StartDateRangeSet](fromDate As Date, toDate As Date)
            SetDateRange(CurrencyRate.TABLE_NAME, "StartDate" , fromDate, toDate)
        End Sub

        Public Property [EndDate](Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(CurrencyRate.TABLE_NAME, "EndDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(CurrencyRate.TABLE_NAME, "EndDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub [EndDateRangeSet](fromDate As Date, toDate As Date)
            SetDateRange(CurrencyRate.TABLE_NAME, "EndDate" , fromDate, toDate)
        End Sub

        Public Property [Rate](Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(CurrencyRate.TABLE_NAME, "Rate", 0D)
            End Get
            Set(value As Decimal)
                SetFilter(CurrencyRate.TABLE_NAME, "Rate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property [DeletedDate](Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(CurrencyRate.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(CurrencyRate.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub [DeletedDateRangeSet](fromDate As Date, toDate As Date)
            SetDateRange(CurrencyRate.TABLE_NAME, "DeletedDate" , fromDate, toDate)
        End Sub

        Public Property [CreatedDateTime](Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(CurrencyRate.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As Date)
                SetFilter(CurrencyRate.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub [CreatedDateTimeRangeSet](fromDate As Date, toDate As Date)
            SetDateRange(CurrencyRate.TABLE_NAME, "CreatedDateTime" , fromDate, toDate)
        End Sub

        Public Property [ConcurTimeStamp](Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(CurrencyRate.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(CurrencyRate.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            ' Every new instance starts with the base's default DeletedDate parameter, so list and
            ' delete calls built from a fresh instance carry it.
            MyBase.AddDefaultDeletedDateParameter(CurrencyRate.TABLE_NAME, CurrencyRate.FieldNames.DeletedDate)
        End Sub
    End Class

#End Region

#Region "Class Field Names"
    Public Class FieldNames
        Public Const Id As String = "CurrencyRateId"
        Public Const CurrencyRateId As String = "CurrencyRateId"
        Public Const CurrencyId As String = "CurrencyId"
        Public Const StartDate As String = "StartDate"
        Public Const EndDate As String = "EndDate"
        Public Const Rate As String = "Rate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = "SELECT  CurrencyRateId, CurrencyId, StartDate, EndDate, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CurrencyRate]"

        Public Shared Function ToArray() As String()
            ' VB array bounds are inclusive, so names(7) holds eight names. They are in the same
            ' order as the SELECT columns that InitDataRow and GetFieldNames rely on.
            Dim names(7) As String


            names(0) = "CurrencyRateId"
            names(1) = "CurrencyId"
            names(2) = StartDate
            names(3) = EndDate
            names(4) = Rate
            names(5) = DeletedDate
            names(6) = CreatedDateTime
            names(7) = ConcurTimeStamp

            Return names
        End Function

    End Class

#End Region

End Class
