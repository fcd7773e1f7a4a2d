' Keeps one OperationalCostTemplateLine row, which links a template to a sundry cost type and a
' vendor with a rate and a quantity, in the mDataRow held by the base business class, and reads,
' saves, soft-deletes and lists such rows. The column properties read and write mDataRow, whose
' columns and defaults come from mDataTableInit. OldId and mbIsNew decide whether the next
' SaveRecord inserts or updates, and ConcurTimeStamp carries the row version for optimistic
' concurrency. For the two web client types, the save, delete, list and generic-operation methods
' pass the work to mSysArgs.DalvaVanProvider instead of running SQL. The nested FilterArguments
' class builds the filters that the lookup, list, count and delete helpers pass to the base class,
' and the related template, cost type and vendor objects are loaded on demand and cached per
' instance.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Text
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces.Structures

''' <summary>
''' Business object for one template line, and an ICharacteristicParent, so characteristics can be
''' attached to a line and found again by its id. It inherits the row handling, filtering, auditing
''' and broadcasting it calls from BaseBusinessClass.
''' </summary>
<DataContract()> _
Public Class OperationalCostTemplateLine

	Inherits BaseBusinessClass
	Implements ICharacteristicParent
	
#Region " Property Filter Name Method "

	''' <summary>
	''' Lets the base class make a filter of the right type without knowing this class. The new
	''' filter's constructor has already added the default DeletedDate parameter.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New OperationalCostTemplateLine.FilterArguments
	End Function


	Public Const DISPLAY_FIELDNAME As String = "SundryCostTypeId"
	''' <summary>
	''' Copied into ClassNameAsWords by NewCommon and then used in the "Unable to open ..." and
	''' delete error messages.
	''' </summary>
	Public Const ClassNameToText As String = "Operational Cost Template Line"
	Public Const TABLE_NAME As String = "[dbo].[OperationalCostTemplateLine]"

	Public SkipDbUniquesness As Boolean

#Region " GetPropertysFieldName "

	''' <summary>
	''' Turns a property name taken from a filter expression into its column name. Only ID differs
	''' from its column, for example "ID" gives "OperationalCostTemplateLineId" and "Rate" gives
	''' "Rate". A property outside the nine listed, such as "UniqueDescription", throws
	''' NotSupportedException, so it cannot be used in a filter.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		Select Case m.Name
			Case "ID" : Return "OperationalCostTemplateLineId"
			Case "OperationalCostTemplateId" : Return "OperationalCostTemplateId"
			Case "SundryCostTypeId" : Return "SundryCostTypeId"
			Case "Rate" : Return "Rate"
			Case "DeletedDate" : Return "DeletedDate"
			Case "CreatedDateTime" : Return "CreatedDateTime"
			Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
			Case "VendorId" : Return "VendorId"
			Case "Quantity" : Return "Quantity"
			Case Else
				Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function

#End Region



#End Region

    ''' <summary>
    ''' The query runs again on every read. Any exception is passed on to the caller, so a
    ''' failed query is not mistaken for a line with no characteristics.
    ''' </summary>
    Public ReadOnly Property Characteristics As IEnumerable(Of OperationalCostCharacteristic)
        Get
            Try
                ' Each read builds a new characteristic object on this line's system arguments and
                ' transaction. It filters by the Template parent kind and this line's ID, and
                ' fetches only the dates, type and value columns.
                Dim cc As New OperationalCostCharacteristic(mSysArgs, mDbTransaction)
                Dim fa As New OperationalCostCharacteristic.FilterArguments
                With fa
                    ' The parent kind and the unique parent id together pick this line's
                    ' characteristics. A line that has not been saved still has ID 0, so its query
                    ' uses 0.
                    .CharacteristicParentId = CInt(CharacteristicParent.CharacteristicParentIndex.Template)
                    .UniqueParentId = CInt(ID)
                    Return cc.ListAsOperationalCostCharacteristicsWithProperties(fa, {OperationalCostCharacteristic.FieldNames.FromDate, OperationalCostCharacteristic.FieldNames.ToDate, OperationalCostCharacteristic.FieldNames.CharacteristicTypeId, OperationalCostCharacteristic.FieldNames.CharacteristicValue})
                End With
            Catch ex As Exception
                Throw
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Returns False for this type.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' UniqueDescription reads the related template, cost type and charge method, so ToString can
    ''' open records and can throw when one of them cannot be opened.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Key column name, the same one that ValueMember returns and that ID reads from mDataRow.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "OperationalCostTemplateLineId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "OperationalCostTemplateLineId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Passes straight to the base class. It is overridden here without any change.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#Region "Constructors"

	Public Sub New()
		' Parameterless constructor
		' Used when generically creating instances to obrain information about object
	End Sub

	''' <summary>
	''' Each constructor hands its arguments to the base class. The transaction passed in is later
	''' given to every related or helper object this instance creates.
	''' </summary>
	Public Sub New(ByVal sysArgs As ISystemArguments)
		MyBase.New(sysArgs)
	End Sub

	Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(transaction)
	End Sub

	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Sets the words used in this class's messages. UsesDeletedDate marks the table as
    ''' soft-deleting through DeletedDate rather than removing rows outright.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText

        UsesDeletedDate = True
    End Sub

#End Region

	''' <summary>
	''' Selects the nine columns in the same order as FieldNames.ToArray and mDataTableInit, so a
	''' fetched row fits the row built by this class.
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  OperationalCostTemplateLineId, OperationalCostTemplateId, SundryCostTypeId, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp, VendorId, Quantity FROM [dbo].[OperationalCostTemplateLine]"
	End Function


    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            ' Turns the current row into a column-to-value dictionary for callers that move
            ' records as data rather than as objects.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' A row is created first if none exists, so the dictionary always has a row to copy
            ' into.
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(Value, mDataRow)
            ' OldId is taken from the incoming data, so a later update targets the id that was
            ' loaded. An id of 0 marks the record as new, so the next save inserts it.
            OldId = ID
            mbIsNew = CInt(mDataRow("OperationalCostTemplateLineId")) = 0
			' The deleted flag is worked out from the data, for example a DeletedDate equal to
			' EmptyDateValue gives a live record.
			RecordIsDeleted = DeletedDate <> EmptyDateValue

        End Set
    End Property


#Region " mDataTableInit - Initialise a new empty row "

    ''' <summary>
    ''' Builds the empty table that new rows are created from. The defaults set the starting state
    ''' of an unsaved line.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()


        mDataTable = New DataTable
        With mDataTable.Columns

			Dim objColumn As DataColumn

			' An id of 0 means the row has not been saved. RecordData, ValidateRecord and
			' OpenRecord all rely on 0 meaning "no id".
			objColumn = New DataColumn("OperationalCostTemplateLineId", GetType(System.Int32))
			objColumn.DefaultValue = 0
			.Add(objColumn)


			objColumn = New DataColumn("OperationalCostTemplateId", GetType(System.Int32))
			objColumn.DefaultValue = 0
			.Add(objColumn)


			objColumn = New DataColumn("SundryCostTypeId", GetType(System.Int32))
			' A value of -1 makes the SundryCostType getter return a blank new object instead of
			' opening a record, so a new line can be shown before a cost type is chosen. The same
			' -1 is used for VendorId.
			objColumn.DefaultValue = -1
			.Add(objColumn)


			objColumn = New DataColumn("Rate", GetType(System.Decimal))
			' A rate of 0 fails ValidateRecord, so a rate has to be set before the first save.
			objColumn.DefaultValue = 0
			.Add(objColumn)


			objColumn = New DataColumn("DeletedDate", GetType(System.DateTime))
			' EmptyDateValue marks a live, not deleted, line. The DeletedDate setter and
			' RecordData compare against this value.
			objColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
			.Add(objColumn)


			' This column has no default. AddNew fills it with the local clock, and the
			' CreatedDateTime getter copes with DBNull for rows that have no value.
			objColumn = New DataColumn("CreatedDateTime", GetType(System.DateTime))
			.Add(objColumn)


			' The row version is empty until a save reads it back from the database.
			objColumn = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
			objColumn.DefaultValue = Nothing
			.Add(objColumn)


			objColumn = New DataColumn("VendorId", GetType(System.Int32))
			objColumn.DefaultValue = -1
			.Add(objColumn)


			' A quantity of 1 passes the zero check in ValidateRecord without the caller setting
			' it.
			objColumn = New DataColumn("Quantity", GetType(System.Decimal))
			objColumn.DefaultValue = 1
			.Add(objColumn)

        End With
    End Sub


    ''' <summary>
    ''' Starts a blank record in this instance. The flags are reset first, so the next SaveRecord
    ''' inserts rather than updates.
    ''' </summary>
    Public Overrides Sub AddNew()
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False

        mDataRow = CreateDataRow()

        ' The insert column list leaves CreatedDateTime out, so this local time is held in the row
        ' but is not written by the insert.
        mDataRow("CreatedDateTime") = Date.Now
		mDataRow("DeletedDate") = EmptyDateValue
    End Sub

#End Region

    ''' <summary>
    ''' Keeps every current value but clears the id and OldId, so the next SaveRecord inserts a copy
    ''' as a new line. The old ConcurTimeStamp is not sent on insert, because that parameter is
    ''' output-only there.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
		OldId = 0
		Me.mDataRow("OperationalCostTemplateLineId") = 0

	End Sub
#Region " RecordExists() - Record "
	''' <summary>
	''' Passes straight to the base class, which evaluates the filter.
	''' </summary>
	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function
#End Region

#Region " RecordExists() - ID "

	''' <summary>
	''' Looks up a line by id. DBNull gives False without a query. Nothing is not DBNull, so it
	''' reaches the Integer Id filter and is converted to 0.
	''' </summary>
	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		If Not IsDBNull(value) Then
            Dim fa As New OperationalCostTemplateLine.FilterArguments
            With fa
                .ClearFilterParameters()
                .Id = value
                Return Me.RecordExists(fa)
            End With
        Else
            Return False
        End If
    End Function

#End Region

#Region " InitDataRow "

    ''' <summary>
    ''' A new row from a fresh instance's table already carries every default from mDataTableInit.
    ''' The three-argument overload then uses it, with the column list, to fill the caller's row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' Create clone of structure of Datatable - Fills rows for you
        Dim dr As DataRow = New OperationalCostTemplateLine(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, dr, FieldNames.ToArray)
    End Sub
#End Region

#Region " GetIdByCode() "

    ''' <summary>
    ''' Passes the code to the base class's generic lookup with Integer as the id type.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

#End Region

#Region " GetFieldNames() "

	''' <summary>
	''' The same column list that FieldNames.ToArray gives, in table order.
	''' </summary>
	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray()
	End Function

#End Region

#Region " OpenRecord() using ID "

	''' <summary>
	''' CInt turns Nothing into 0, so both 0 and Nothing fail here without a query. DBNull or text
	''' that is not numeric makes CInt throw instead.
	''' </summary>
	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

		If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")

		' On success the found row replaces this instance's current row.
		Dim fa As New OperationalCostTemplateLine.FilterArguments
		With fa
			.ClearFilterParameters()
			.Id = value
			Return Me.OpenRecordByFilterArguments(fa)
		End With

	End Function


#End Region

#Region " OpenRecordByFilterArguments "

    ''' <summary>
    ''' Passes straight to the base class.
    ''' </summary>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


#End Region

#Region " SaveRecord() "

    ''' <summary>
    ''' The plain save broadcasts its change events.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return SaveRecord(True)

    End Function


    ''' <summary>
    ''' Writes the current row. The order is: pick Add or Edit, hand off to the provider for web
    ''' clients, validate, check the row version, skip if nothing changed, run the insert or update,
    ''' read back the id and version, audit, accept the row, broadcast, and finally mark the record
    ''' as saved. Any exception is returned as a failed MethodResult rather than thrown.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

		Dim mr As IMethodResult = New MethodResult

        Dim sa As IObjectEvents.zalbeRexAction
		' The action is picked before any other step, so the broadcast and the audit tell Add and
		' Edit apart by the state at the start of the save.
		If mbIsNew Then
			sa = sa.Add
		Else
			sa = sa.Edit
        End If

		' Web clients hand the whole save to DalvaVanProvider. The local validation, concurrency
		' check, HasChanges test and audit below do not run for them.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebClientIIS, ISystemArguments.ClientTypeIndex.WebClientAzure
				Dim toResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, toResult.ErrorMessage) Then
                    ' Events are broadcast only when the provider reports success.
                    If broadCastEvents Then Broadcast(sa, ID)
                    toResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    toResult.Result = IMethodResult.MethodResultStatus.WebRequestFailed
                End If
                Return toResult
        End Select

        ' Cleared on every local save, so it is set only when this save found the row changed
        ' underneath it.
        ReOpenRequired = False

        ' Field errors and the concurrency error are collected into one list and returned together
        ' before anything is written.
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then Return New MethodResult(errors)

        ' An unchanged record reports success without running any command.
        If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Try

            ' The second argument carries mbIsNew, so the SQL choice and the row-version parameter
            ' direction agree.
            Dim myCmd As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' The update's WHERE needs both the id and the stored version, so a count of 0 is read
            ' as another save having changed the row since it was loaded. The caller gets
            ' ReOpenRequired and nothing is copied back.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCmd) = 0 Then
				' Zero records affected - need to re-open record and update data
				ReOpenRequired = True
				Return New MethodResult(IMethodResult.MethodResultStatus.ReOpenRequired)
			End If

            ' mbIsNew is still True at this point, so only an insert copies the new identity out
            ' of the ReturnId output parameter.
            If mbIsNew Then mDataRow("OperationalCostTemplateLineId") = CInt(mDb.GetParameterValue(myCmd, "ReturnId"))
            ' The literal is never empty, so after each successful write the new row version is
            ' copied back, which the next update's WHERE needs.
            If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myCmd, "ConcurTimeStamp")

            SaveRecordAudit(sa)

            ' AcceptChanges marks the row's current values as its original ones, so the next
            ' HasChanges check starts from the saved state.
            mDataRow.AcceptChanges()

            If broadCastEvents Then Broadcast(sa, ID)

            ' The flags change only after every step above has succeeded. A save that failed
            ' earlier leaves them as they were.
            OldId = ID
            mbIsNew = False
            mr.Result = IMethodResult.MethodResultStatus.Success

        Catch ex As Exception
            ' Every exception from the write, audit or broadcast ends up here as a failed result
            ' carrying the exception.
            mr = New MethodResult("Error Saving Operational Cost Template Line", ex)

        End Try

        Return mr
    End Function

#End Region

	''' <summary>
	''' Brings the set of lines in line with a checked list. A line is added for each checked value
	''' that has none, and the line is deleted for each unchecked value that has one. The parent
	''' type name decides which side of the pair parentId fills, and each value in the lists fills
	''' the other side.
	''' </summary>
	Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebClientIIS, ISystemArguments.ClientTypeIndex.WebClientAzure
				Dim dtsResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, dtsResult.ErrorMessage) Then
                    dtsResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    dtsResult.Result = IMethodResult.MethodResultStatus.WebRequestFailed
                End If
				Return dtsResult
		End Select

        ' Both ids go through CInt, so a parent id or list value that is not numeric throws here
        ' rather than returning a result.
        Dim pId As Int32 = CInt(parentId)
        Dim valueId As Int32

        Dim fa As New OperationalCostTemplateLine.FilterArguments
        With fa
            ' An empty checked array skips this loop, and the same holds for the unchecked loop
            ' below.
            For n As Integer = 0 To checkedValues.Length - 1
                valueId = CInt(checkedValues(n))
                .ClearFilterParameters()
                Select Case parentObjectTypeName
                    ' For example, with parent "OperationalCostTemplate", parentId 7 and checked
                    ' value 3, the filter looks for the line with template 7 and cost type 3. With
                    ' parent "SundryCostType" the roles of the two ids are swapped.
                    Case "OperationalCostTemplate"
                        .OperationalCostTemplateId = pId
                        .SundryCostTypeId = valueId
                    Case "SundryCostType"
                        .SundryCostTypeId = pId
                        .OperationalCostTemplateId = valueId
                End Select
                If Not RecordExists(fa) Then
                    ' Me is reused for every new line. AddNew resets the row, so only the template
                    ' and cost type ids and the cost type's default rate are set and the other
                    ' columns keep their defaults.
                    Me.AddNew()
                    Me.OperationalCostTemplateId = .OperationalCostTemplateId
                    Me.SundryCostTypeId = .SundryCostTypeId
                    ' The SundryCostType getter opens the cost type to read its default rate. If
                    ' it cannot be opened, the getter throws and the exception leaves this method.
                    Me.Rate = Me.SundryCostType.DefaultRate
                    ' Saves without broadcasting. The first failed save is returned at once, and
                    ' lines saved before it are not removed by this method.
                    Dim tr As IMethodResult = Me.SaveRecord(False)
                    If tr.Result <> IMethodResult.MethodResultStatus.Success Then Return tr
                End If
            Next
            For n As Integer = 0 To unCheckedValues.Length - 1
                valueId = CInt(unCheckedValues(n))
                .ClearFilterParameters()
                Select Case parentObjectTypeName
                    Case "OperationalCostTemplate"
                        .OperationalCostTemplateId = pId
                        .SundryCostTypeId = valueId
                    Case "SundryCostType"
                        .SundryCostTypeId = pId
                        .OperationalCostTemplateId = valueId
                End Select
                If RecordExists(fa) Then
                    ' EnforceDelete is set on this instance and stays set after the method
                    ' returns.
                    EnforceDelete = True
                    ' The filter that found the line is reused to delete it, without broadcasting.
                    ' The first failed delete is returned at once.
                    Dim tr As IMethodResult = DeleteRecordsByFilterArguments(fa, False, True)
                    If tr.Result <> IMethodResult.MethodResultStatus.Success Then Return tr

                End If
            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#Region " SaveRecord Commands "

    ''' <summary>
    ''' The insert or update SQL is chosen by mbIsNew, and the parameters are then added to
    ''' whichever command was built.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myCmd As System.Data.Common.DbCommand
        If mbIsNew Then
            myCmd = CreateInsertDbCommand(myDb)
        Else
            myCmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myCmd, bIsInsert)
        Return myCmd
    End Function

    ''' <summary>
    ''' The identity key, CreatedDateTime and ConcurTimeStamp are left out of the column list. The
    ''' trailing SELECT reads the new identity and the version the database gave it into the two
    ''' output parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sql As New StringBuilder
        sql.Append("INSERT INTO [dbo].[OperationalCostTemplateLine](")
        sql.Append("OperationalCostTemplateId")
        sql.Append(", SundryCostTypeId")
        sql.Append(", Rate")
        sql.Append(", DeletedDate")
        sql.Append(", VendorId")
        sql.Append(", Quantity")
        sql.Append(") VALUES(")
        sql.Append(" @OperationalCostTemplateId")
        sql.Append(", @SundryCostTypeId")
        sql.Append(", @Rate")
        sql.Append(", @DeletedDate")
        sql.Append(", @VendorId")
        sql.Append(", @Quantity")
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OperationalCostTemplateLine] WHERE OperationalCostTemplateLineId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sql As New StringBuilder
        sql.Append("UPDATE [dbo].[OperationalCostTemplateLine] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        sql.Append(" WHERE OperationalCostTemplateLineId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OperationalCostTemplateLine] WHERE OperationalCostTemplateLineId=@WhereId")
        Dim myCmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' The update targets OldId rather than the current ID, so it still hits the row that was
        ' loaded even if ID has been changed in mDataRow.
        myDb.AddInParameter(myCmd, "WhereId", DbType.Int32, OldId)
        Return myCmd
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "OperationalCostTemplateId", DbType.Int32, OperationalCostTemplateId)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, SundryCostTypeId)
        myDb.AddInParameter(myDbCommand, "Rate", DbType.Decimal, Rate)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "VendorId", DbType.Int32, VendorId)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Decimal, Quantity)
        ' The cast to SqlCommand makes this code depend on the SQL Server client. A command from
        ' any other provider throws InvalidCastException here.
        Dim tsParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the version is only read back. On update the version that was loaded is also
        ' sent, for the WHERE comparison.
        If bIsInsert Then
            tsParam.Direction = ParameterDirection.Output
        Else
            tsParam.Direction = ParameterDirection.InputOutput
            tsParam.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#Region " New Line Methods "

#Region " ID - OperationalCostTemplateLineId"

	''' <summary>
	''' The id is held in mDataRow like the other columns. DBNull reads as 0, and Nothing or DBNull
	''' written to it are stored as DBNull.
	''' </summary>
	Public Overrides Property ID() As Object
		Get
            If IsDBNull(mDataRow("OperationalCostTemplateLineId")) Then Return 0
            Return mDataRow("OperationalCostTemplateLineId")
		End Get
		Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("OperationalCostTemplateLineId") = System.DBNull.Value
            Else
                mDataRow("OperationalCostTemplateLineId") = Value
            End If
        End Set
    End Property
#End Region


#Region " OperationalCostTemplateId - OperationalCostTemplateId - Int32"

	<RadPropertyKey("[dbo].[OperationalCostTemplateLine]", "OperationalCostTemplateId"), _
	Required(ErrorMessage:="Operational Cost Template is required"), _
	UIHint("DDLOperationalCostTemplates"), _
	RadListFilter(True, 0), _
	DisplayName("Operational Cost Template")> _
    Public Property OperationalCostTemplateId() As Int32
        Get
            ' CInt on the stored value. A DBNull here would throw, which the column default of 0
            ' prevents for rows built by this class.
            Return CInt(mDataRow("OperationalCostTemplateId"))
        End Get
        Set(ByVal Value As Int32)
            mDataRow("OperationalCostTemplateId") = Value
        End Set
    End Property


	''' <summary>
	''' Cached template for OperationalCostTemplateId. The getter reloads it whenever the cached ID
	''' no longer matches the column.
	''' </summary>
	Private _OperationalCostTemplate As OperationalCostTemplate
	Public ReadOnly Property OperationalCostTemplate() As OperationalCostTemplate
		Get
            ' The first read builds a blank object, so the ID comparison below has something to
            ' compare against.
            If _OperationalCostTemplate Is Nothing Then
                _OperationalCostTemplate = New OperationalCostTemplate(mSysArgs, mDbTransaction)
                _OperationalCostTemplate.AddNew()
            End If
			With _OperationalCostTemplate

				If CInt(.ID) <> OperationalCostTemplateId Then
					' A -1 foreign key gives a blank template without touching the database.
					If OperationalCostTemplateId = -1 Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(OperationalCostTemplateId)
						If result.Result <> IMethodResult.MethodResultStatus.Success Then
							' The cache is cleared before throwing, so the next read starts again
							' from a fresh object instead of a half-opened one.
							_OperationalCostTemplate = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
            Return _OperationalCostTemplate
		End Get
    End Property
#End Region

#Region " SundryCostTypeId - SundryCostTypeId - Int32"

    <RadPropertyKey("[dbo].[OperationalCostTemplateLine]", "SundryCostTypeId"), _
    Required(ErrorMessage:="Operational Cost Type is required"), _
    UIHint("DDLSundryCostTypes"), _
    RadListFilter(True, 0), _
    DisplayName("Operational Cost Type")> _
    Public Property SundryCostTypeId() As Int32
        Get
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As Int32)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Cached cost type. It follows the same rule as the template cache: reload on an ID mismatch,
    ''' a blank object for -1, and clear the cache and throw when opening fails.
    ''' </summary>
    Private _SundryCostType As SundryCostType
    Public ReadOnly Property SundryCostType() As SundryCostType
        Get
            If _SundryCostType Is Nothing Then
                _SundryCostType = New SundryCostType(mSysArgs, mDbTransaction)
                _SundryCostType.AddNew()
            End If
            With _SundryCostType

                If CInt(.ID) <> SundryCostTypeId Then
                    ' The -1 column default means a new line gets a blank cost type object rather
                    ' than a failed open.
                    If SundryCostTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(SundryCostTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _SundryCostType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _SundryCostType
        End Get
    End Property
#End Region

#Region " Rate - Rate - Decimal"

    <RadPropertyKey("[dbo].[OperationalCostTemplateLine]", "Rate"), _
    StringLength(12), _
    Required(ErrorMessage:="Rate is required"), _
    DisplayName("Rate")> _
    Public Property Rate() As Decimal
        Get
            ' CDec on the stored value. The column default of 0 keeps new rows from holding
            ' DBNull.
            Return CDec(mDataRow("Rate"))
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("Rate") = Value
        End Set
    End Property
#End Region

#Region " DeletedDate - DeletedDate - DateTime"

    <RadPropertyKey("[dbo].[OperationalCostTemplateLine]", "DeletedDate"), _
    DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), _
    DisplayName("Deleted Date")> _
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As Date)
            ' Date.MinValue is stored as EmptyDateValue, so both mean "not deleted". For example,
            ' assigning Date.MinValue stores EmptyDateValue and clears RecordIsDeleted, while any
            ' other date sets it.
            If Value = Date.MinValue Then Value = EmptyDateValue
            RecordIsDeleted = (Value <> EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property
#End Region

#Region " CreatedDateTime - CreatedDateTime - DateTime"

	<RadPropertyKey("[dbo].[OperationalCostTemplateLine]", "CreatedDateTime"), _
	DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), _
	DisplayName("Created Date Time")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' Rows that have not been filled in report Date.MinValue instead of throwing on
            ' DBNull.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Date.MinValue
            Return CDate(mDataRow("CreatedDateTime"))
        End Get
    End Property
#End Region

#Region " ConcurTimeStamp "

	<RadPropertyKey("[dbo].[OperationalCostTemplateLine]", "ConcurTimeStamp"), _
	UIHint("HiddenInput"), _
	DisplayName("Concur Time Stamp")> _
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			' Nothing until a save or a load supplies the database version.
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
			Return CType(mDataRow("ConcurTimeStamp"), Byte())
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

#End Region

#Region " VendorId - VendorId - Int32"

	<RadPropertyKey("[dbo].[OperationalCostTemplateLine]", "VendorId"), _
	Required(ErrorMessage:="Vendor is required"), _
	UIHint("DDLVendors"), _
	RadListFilter(True, 0), _
	DisplayName("Vendor")> _
    Public Property VendorId() As Int32
        Get
            Return CInt(mDataRow("VendorId"))
        End Get
        Set(ByVal Value As Int32)
            mDataRow("VendorId") = Value
        End Set
    End Property


	''' <summary>
	''' Cached vendor, with the same reload, -1 and clear-on-failure rules as the template and cost
	''' type caches.
	''' </summary>
	Private _Vendor As Vendor
	Public ReadOnly Property Vendor() As Vendor
		Get
            If _Vendor Is Nothing Then
                _Vendor = New Vendor(mSysArgs, mDbTransaction)
                _Vendor.AddNew()
            End If
			With _Vendor

				If CInt(.ID) <> VendorId Then
					' The -1 column default gives a new line a blank vendor object.
					If VendorId = -1 Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(VendorId)
						If result.Result <> IMethodResult.MethodResultStatus.Success Then
							_Vendor = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
            Return _Vendor
		End Get
    End Property
#End Region

#Region " Quantity - Quantity - Decimal"

	<RadPropertyKey("[dbo].[OperationalCostTemplateLine]", "Quantity"), _
	StringLength(12), _
	Required(ErrorMessage:="Quantity is required"), _
	DisplayName("Quantity")> _
    Public Property Quantity() As Decimal
        Get
            ' The column default of 1 keeps new rows from holding DBNull here.
            Return CDec(mDataRow("Quantity"))
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("Quantity") = Value
        End Set
    End Property
#End Region

#End Region

#Region " ValidateRecord() "

    ''' <summary>
    ''' Only zero counts as missing. The -1 defaults of SundryCostTypeId and VendorId pass these
    ''' tests, and a negative Rate or Quantity is accepted. Each failing field adds its own entry,
    ''' so several errors can come back at once.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)


        Dim valResults As New List(Of Torvovia.Interfaces.IValidateRecordResult)

        If OperationalCostTemplateId = 0 Then valResults.Add(New ValidateRecordResult("OperationalCostTemplateId", "Operational Cost Template must be specified."))
        If SundryCostTypeId = 0 Then valResults.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Operational Cost Type must be specified."))
        If Rate = 0 Then valResults.Add(New ValidateRecordResult("Rate", "Rate must be specified."))
        If VendorId = 0 Then valResults.Add(New ValidateRecordResult("VendorId", "Vendor must be specified."))
        If Quantity = 0 Then valResults.Add(New ValidateRecordResult("Quantity", "Quantity must be specified."))

        Return valResults
    End Function
#End Region
    ''' <summary>
    ''' The text added when the stored row version differs from the one held here.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Runs after ValidateRecord and adds to the same list, so a version mismatch is reported like
    ''' a field error and stops the save before any write.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))

    End Sub
    ''' <summary>
    ''' The literal is never empty, so the check always goes on to compare OldId and the held
    ''' version through the base overload.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim fa As New OperationalCostTemplateLine.FilterArguments
        With fa
            .ClearFilterParameters()
            ' OldId is used rather than ID, matching the id the update command targets.
            .Id = OldId
            .ConcurTimeStamp = Me.ConcurTimeStamp
            Return Me.IsTimeStampCurrent(fa)
        End With
    End Function

#Region " DeleteRecord() "

    ''' <summary>Delete's current record from database.</summary>
    ''' <remarks>Value - record id</remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' Only a boxed Integer 0 matches. For example, a Long 0 is a different type, so Equals(0)
        ' is False and the call goes on to OpenRecord, which fails there on CInt(value) = 0.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where OperationalCostTemplateLineId has not been specified.")

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClientIIS, ISystemArguments.ClientTypeIndex.WebClientAzure
                Dim toResult As New MethodResult
                ' The web path sends the EnforceDelete flag along with the request, and broadcasts
                ' only when the provider succeeds.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, toResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    toResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    toResult.Result = IMethodResult.MethodResultStatus.WebRequestFailed
                End If
                Return toResult
        End Select

        Try
            ' The record is loaded into this instance, replacing its current row, so the deleted
            ' date can be checked and the audit can describe it.
            Dim mrt As IMethodResult = OpenRecord(value)
            ' A line whose DeletedDate is already earlier than the server date is reported as
            ' deleted successfully without issuing a command, unless EnforceDelete is set. Because
            ' And is used rather than AndAlso, GetServerDate is called every time the open succeeded. This test runs
            ' only after OpenRecord succeeded.
            If mrt.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

            ' When the open failed, its result is returned as it is.
            If mrt.Result <> IMethodResult.MethodResultStatus.Success Then Return mrt

            ' Warnings are ignored here whatever ignoreWarnings says, because True is passed. On
            ' the local path DeleteRecordOK also sets EnforceDelete, which stays set on this
            ' instance.
            mrt = DeleteRecordOK(value, True)
            If mrt.Result <> IMethodResult.MethodResultStatus.Success Then Return mrt

            ' Children are removed before the line itself. The value goes through CInt, so a value
            ' that is not numeric throws and is caught below.
            mrt = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If mrt.Result <> IMethodResult.MethodResultStatus.Success Then Return mrt

            Dim fa As New OperationalCostTemplateLine.FilterArguments
            With fa
                .ClearFilterParameters()
                .Id = value
                ' The delete command is built by the base class from an id-only filter and is
                ' disposed when done. Its affected-row count is not checked.
                Using delCmd As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(fa)
                    Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, delCmd)
                End Using
            End With
            ' Only the in-memory flag is set here. What the base command does to the row is
            ' decided by CreateDeleteDbCommand.
            RecordIsDeleted = True

            DeleteRecordAudit()
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception

            ' Only a SqlException carrying this Number is turned into a foreign-key message.
            ' All other exceptions fall through to the general message.
            If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If

            Return New MethodResult("Error Deleting 'Operational Cost Template Line' Record: " & ex.Message, ex)

        End Try

    End Function
#End Region

#Region " DeleteRecordOK() "

    ''' <summary>
    ''' Decides whether a delete may go ahead. Web clients ask the provider, which can fill the
    ''' error and warning messages. The local path adds no checks of its own.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult

        Dim mr As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClientIIS, ISystemArguments.ClientTypeIndex.WebClientAzure
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return mr
        End Select

        Dim name As String = ClassNameAsWords

        ' The local path sets EnforceDelete on every call, and the flag stays set afterwards.
        EnforceDelete = True

        ' Nothing in the local path sets either message, so unless MethodResult starts with text
        ' in them, the result is Success.
        If Len(mr.ErrorMessage) > 0 Then Return mr
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        If Len(mr.WarningMessage) > 0 Then Return mr

        mr.Result = IMethodResult.MethodResultStatus.Success
        Return mr

    End Function

#End Region

#Region "Delete Methods"
    ''' <summary>
    ''' The work is done by the base overload, which is given a separate instance built with
    ''' mSysArgs only, so that instance is not given this object's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

        Return DeleteRecordsByIds(New OperationalCostTemplateLine(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function
    ''' <summary>
    ''' A new filter carries only its default DeletedDate parameter. The delete runs without
    ''' broadcasting and without ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult

        Dim fa As New OperationalCostTemplateLine.FilterArguments

        Return Me.DeleteRecordsByFilterArguments(fa, False, False)

    End Function
#End Region
#Region "Delete children Methods"

#Region " DeleteChildren() "

    ''' <summary>Deletes OperationalCostTemplateLine sub records.</summary>
    ''' <remarks></remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' The line has no child tables, so this returns Success. The Try keeps the same shape as
        ' classes that do delete children.
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Operational Cost Template Line", ex)
        End Try
    End Function

#End Region

#End Region

#Region "Delete ForeignKey() Methods"

	''' <summary>
	''' Shared by the foreign-key delete helpers. When EnforceDelete is set, ClearFilterParameters
	''' is called on a filter whose constructor has already added the default DeletedDate parameter.
	''' </summary>
	Private Function GetDeleteFilterArguments() As OperationalCostTemplateLine.FilterArguments
		Dim fa As New OperationalCostTemplateLine.FilterArguments
		If EnforceDelete Then fa.ClearFilterParameters()
		Return fa
	End Function


    ''' <summary>
    ''' Deletes every line matching the template id, through the base filter delete. The three
    ''' helpers differ only in which column they filter on.
    ''' </summary>
    Public Function DeleteRecordsByOperationalCostTemplateId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

		Dim fa As OperationalCostTemplateLine.FilterArguments = GetDeleteFilterArguments()
		With fa
			.OperationalCostTemplateId = value
			Return Me.DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings)
		End With
	End Function
    Public Function DeleteRecordsBySundryCostTypeId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim fa As OperationalCostTemplateLine.FilterArguments = GetDeleteFilterArguments()
        With fa
            .SundryCostTypeId = value
            Return Me.DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function
    Public Function DeleteRecordsByVendorId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

		Dim fa As OperationalCostTemplateLine.FilterArguments = GetDeleteFilterArguments()
		With fa
			.VendorId = value
			Return Me.DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings)
		End With
	End Function

#End Region

#Region " ReActivateRecord() "


	''' <summary>ReActivates a record based on record ID</summary>
	Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' The literal is never empty, so the reactivation always runs.
        If Not "DeletedDate".Length = 0 Then

            ' A separate instance does the work, so this object's own row and flags are left as
            ' they are.
            Dim ra As New OperationalCostTemplateLine(mSysArgs, mDbTransaction)
            Dim mrt As IMethodResult = ra.OpenRecord(value)
            If mrt.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(mrt.ErrorMessage)
            End If

            ' One minute before the old deleted date is passed on to ReActivateChildRecords. For
            ' example, a line deleted at 10:30 passes 10:29.
            Dim deletedDate As DateTime = ra.DeletedDate.AddMinutes(-1)
            ' Setting EmptyDateValue through the property also clears RecordIsDeleted on that
            ' instance before the save.
            ra.DeletedDate = EmptyDateValue

            ' A failed open or save is thrown as InvalidOperationException, so the caller sees no
            ' result object.
            mrt = ra.SaveRecord()
            If mrt.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(mrt.ErrorMessage)
            End If
            ReActivateChildRecords(value, deletedDate)
        End If
    End Sub

    ''' <summary>
    ''' The line has no child records, so there is nothing to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As DateTime)

    End Sub
#End Region

#Region " List "
    ''' <summary>
    ''' Lists lines with a new filter, which starts with only its default DeletedDate parameter.
    ''' </summary>
    Public Function OperationalCostTemplateLines() As System.Linq.IQueryable(Of OperationalCostTemplateLine)
		Return OperationalCostTemplateLines(New OperationalCostTemplateLine.FilterArguments())
    End Function


    ''' <summary>
    ''' Runs the select and opens one new instance per row. Each instance shares this object's
    ''' system arguments and transaction.
    ''' </summary>
    Private Function OperationalCostTemplateLines(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of OperationalCostTemplateLine)

        Dim pl As New List(Of OperationalCostTemplateLine)
        Dim dt As DataTable

        Dim sel As String = "SELECT  OperationalCostTemplateLineId, OperationalCostTemplateId, SundryCostTypeId, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp, VendorId, Quantity FROM [dbo].[OperationalCostTemplateLine]"
        Dim filter As String = String.Empty

        ' The WHERE text passed is empty. Any filtering from filterArgs is left to CreateCommand.
        Using dbCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sel, filter)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        Dim o As OperationalCostTemplateLine
        For Each dr As DataRow In dt.Rows
            o = New OperationalCostTemplateLine(mSysArgs, mDbTransaction)
            o.OpenRecordByDataRow(dr)
            pl.Add(o)
		Next

        ' The rows are already loaded into an array, so LINQ operators applied to the returned
        ' IQueryable run in memory, not as SQL.
        Return pl.ToArray.AsQueryable

    End Function

#Region "List as DataTable"

	''' <summary>
	''' Lists with a new filter, which starts with only its default DeletedDate parameter.
	''' </summary>
	Public Overrides Function ListAsDataTable() As DataTable
		Return ListAsDataTable(New OperationalCostTemplateLine.FilterArguments)
	End Function

	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Web clients list through DalvaVanProvider, and the SQL below is not used for them.
        Select Case mSysArgs.ClientType
            ' The web client types return the provider's table. Everything below runs only for
            ' other client types.
            Case ISystemArguments.ClientTypeIndex.WebClientAzure, ISystemArguments.ClientTypeIndex.WebClientIIS
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim strSQL_STATEMENT As String
        Dim strSQL_ORDER_BY As String
        Dim strSQL_GROUP_BY As String

        ' Only an empty OptionalStringArgument is handled. Any other value throws
        ' NotImplementedException before a query is built.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' LIST_SQL returns the id and the raw cost type id only, ordered by that number
                ' rather than by any description.
                strSQL_STATEMENT = LIST_SQL
                strSQL_ORDER_BY = LIST_SQL_ORDER_BY
                strSQL_GROUP_BY = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select


        ' The WHERE text is built from the filter's parameters and passed to CreateCommand with
        ' the select, order and group parts. The command is disposed once the table has been read.
        Dim strFilter As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Using dbCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQL_STATEMENT, strFilter, strSQL_ORDER_BY, strSQL_GROUP_BY)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

    End Function

#End Region

#Region "List ForComboDataTable"

    ''' <summary>
    ''' Fills a combo with a new filter, which starts with only its default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New OperationalCostTemplateLine.FilterArguments)
    End Function

    ''' <summary>
    ''' Builds an id-and-description list for a drop-down. Only an empty OptionalStringArgument is
    ''' handled, and any other value throws NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim selectFields As String
        Dim orderByFields As String
        Dim fromTable As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                fromTable = ""
                orderByFields = ""
                ' The LEFT OUTER JOIN keeps lines whose cost type id matches no SundryCostType
                ' row. Such lines appear with a null description and sort by that null.
                selectFields = "SELECT  [dbo].[OperationalCostTemplateLine].OperationalCostTemplateLineId As [ID], [dbo].[SundryCostType].SundryCostTypeDescription AS [Operational Cost Type] FROM [dbo].[OperationalCostTemplateLine]  LEFT OUTER JOIN [dbo].[SundryCostType] ON [dbo].[OperationalCostTemplateLine].SundryCostTypeId = [dbo].[SundryCostType].SundryCostTypeId"
                ' This replaces the empty order set two lines above, so the list is sorted by cost
                ' type description.
                orderByFields = " ORDER BY dbo.SundryCostType.SundryCostTypeDescription ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select



        Dim FilterFields As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)


        Return FetchListForComboControl(filterArgs, selectFields, FilterFields, orderByFields, fromTable)

    End Function

#End Region


    ''' <summary>
    ''' The mapped field names come from GetMappedFieldNames, starting from an empty array, and
    ''' decide which columns must be unique within the table.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim mp() As String = {}
        mp = GetMappedFieldNames(mp)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, mp)
    End Function


    ''' <summary>
    ''' Passes an empty order, which the overload below replaces with its own.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)

    End Function

#Region " FetchList - Replacement "


	''' <summary>
	''' A filter of Nothing becomes a new filter with the default DeletedDate parameter, so this
	''' overload accepts Nothing. Only an empty OptionalStringArgument is handled, and any other
	''' value throws NotImplementedException.
	''' </summary>
	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then filterArgs = New OperationalCostTemplateLine.FilterArguments
		Dim selectFields As String
        Dim fromTable As String
        Select Case filterArgs.OptionalStringArgument

            Case ""
                selectFields = "SELECT [dbo].[OperationalCostTemplateLine].OperationalCostTemplateLineId AS [ID], dbo.OperationalCostTemplate.OperationalCostTemplateId, dbo.OperationalCostTemplate.OperationalCostTemplateDescription AS [Operational Cost Template], dbo.SundryCostType.SundryCostTypeId, dbo.SundryCostType.SundryCostTypeDescription AS [Operational Cost Type], [dbo].[OperationalCostTemplateLine].Rate AS [Rate], [dbo].[OperationalCostTemplateLine].DeletedDate AS [Deleted Date], [dbo].[OperationalCostTemplateLine].ConcurTimeStamp AS [Concur Time Stamp], dbo.Vendor.VendorId, dbo.Vendor.VendorDescription AS [Vendor], [dbo].[OperationalCostTemplateLine].Quantity AS [Quantity], [dbo].[SundryCostType].AllowManualQuantity FROM [dbo].[OperationalCostTemplateLine]  INNER JOIN dbo.OperationalCostTemplate ON [dbo].[OperationalCostTemplateLine].[OperationalCostTemplateId] = dbo.OperationalCostTemplate.[OperationalCostTemplateId] INNER JOIN dbo.SundryCostType ON [dbo].[OperationalCostTemplateLine].[SundryCostTypeId] = dbo.SundryCostType.[SundryCostTypeId] INNER JOIN dbo.Vendor ON [dbo].[OperationalCostTemplateLine].[VendorId] = dbo.Vendor.[VendorId]"
                fromTable = ""

				' The inner joins leave out any line whose template, cost type or vendor id
				' matches no row. For example, a line still holding the VendorId default of -1 is
				' left out unless a Vendor row has that id. The vendor column returns the vendor
				' code.
				selectFields = "SELECT [dbo].[OperationalCostTemplateLine].OperationalCostTemplateLineId AS [ID], [dbo].[OperationalCostTemplate].OperationalCostTemplateId, [dbo].[OperationalCostTemplate].OperationalCostTemplateDescription AS [Operational Cost Template], [dbo].[SundryCostType].SundryCostTypeId, [dbo].[SundryCostType].SundryCostTypeCode AS [Operational Cost Type Code], [dbo].[SundryCostType].SundryCostTypeDescription AS [Operational Cost Type], [dbo].[OperationalCostTemplateLine].Rate AS [Rate], [dbo].[OperationalCostTemplateLine].DeletedDate AS [Deleted Date], [dbo].[OperationalCostTemplateLine].ConcurTimeStamp AS [Concur Time Stamp], dbo.Vendor.VendorCode AS [Vendor], [dbo].[OperationalCostTemplateLine].Quantity AS [Quantity], [dbo].[SundryCostType].AllowManualQuantity FROM [dbo].[OperationalCostTemplateLine]  INNER JOIN dbo.[OperationalCostTemplate] ON [dbo].[OperationalCostTemplateLine].[OperationalCostTemplateId] = dbo.[OperationalCostTemplate].[OperationalCostTemplateId] INNER JOIN dbo.[SundryCostType] ON [dbo].[OperationalCostTemplateLine].[SundryCostTypeId] = dbo.[SundryCostType].[SundryCostTypeId] INNER JOIN dbo.Vendor ON [dbo].[OperationalCostTemplateLine].[VendorId] = dbo.Vendor.[VendorId]"
                fromTable = ""
                ' The caller's orderBySql is replaced here, so the list is sorted by cost type
                ' code whatever order was passed in.
                orderBySql = " ORDER BY [dbo].[SundryCostType].SundryCostTypeCode ASC"
			Case Else
				Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
		End Select


        ' The filter becomes WHERE text, and the base FetchList joins it to the select and order
        ' parts.
        Dim FilterFields As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		Return FetchList(filterArgs, selectFields, FilterFields, orderBySql, fromTable) 

    End Function


#End Region


#Region " FetchDataSet "

	''' <summary>
	''' The web client types get the provider's DataSet. The empty Select Case means every other
	''' call throws NotImplementedException with the fetch name.
	''' </summary>
	Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebClientIIS, ISystemArguments.ClientTypeIndex.WebClientAzure
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
		End Select

		Select Case fetchName

		End Select

        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
	End Function

#End Region

#Region " PerformGenericOperation() - string "
	''' <summary>
	''' The web client types delegate to the provider. Locally the empty Select Case lets every
	''' method name fall through, so the call returns False with an error message.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebClientIIS, ISystemArguments.ClientTypeIndex.WebClientAzure
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
		End Select

		Select Case methodName

		End Select
		errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
		Return False
	End Function
#End Region

#Region " PerformGenericOperation() - DataSet"
	''' <summary>
	''' The DataSet overload follows the same pattern: the provider for web clients, otherwise False
	''' with an error message naming the fetch.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WebClientIIS, ISystemArguments.ClientTypeIndex.WebClientAzure
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
		End Select

		Select Case fetchName

		End Select
		errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
		Return False
	End Function
#End Region


#Region " Strongly Typed List Return Methods "
	' User can create more "Strongly Typed" - List by using these methods a template
	' Using an index field provides a performance increase on retrieval from large tables

    Public Function ListAsOperationalCostTemplateLines() As List(Of OperationalCostTemplateLine)
        ' Passes Nothing as the filter straight to CreateCommand, which gets no filter object at
        ' all.
        Return ListAsOperationalCostTemplateLines(Nothing)
    End Function

    ''' <summary>
    ''' Loads the lines into a List rather than an IQueryable. It otherwise works like
    ''' OperationalCostTemplateLines, building one instance per row.
    ''' </summary>
    Private Function ListAsOperationalCostTemplateLines(ByVal filterArgs As IFilterArguments) As List(Of OperationalCostTemplateLine)

        Dim pl As New List(Of OperationalCostTemplateLine)
        Dim dt As DataTable

        Dim sel As String = "SELECT  OperationalCostTemplateLineId, OperationalCostTemplateId, SundryCostTypeId, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp, VendorId, Quantity FROM [dbo].[OperationalCostTemplateLine]"
        Dim filter As String = String.Empty

        Using dbCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sel, filter)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        Dim o As OperationalCostTemplateLine
        For Each dr As DataRow In dt.Rows
            o = New OperationalCostTemplateLine(mSysArgs, mDbTransaction)
            o.OpenRecordByDataRow(dr)
            pl.Add(o)
		Next

        Return pl

    End Function

	''' <summary>
	''' Only the columns named in propertyList are fetched by the base class. Each row is opened
	''' into its own instance sharing this object's arguments and transaction.
	''' </summary>
	Public Function ListAsOperationalCostTemplateLinesWithProperties(filterArgs as IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of OperationalCostTemplateLine)

        Dim pl As New List(Of OperationalCostTemplateLine)
		Dim dt As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

        Dim o As OperationalCostTemplateLine
        For Each dr As DataRow In dt.Rows
            o = New OperationalCostTemplateLine(mSysArgs, mDbTransaction)
            o.OpenRecordByDataRow(dr)
            pl.Add(o)
		Next

        Return pl

    End Function
#End Region


#Region " List Return functions by field OperationalCostTemplateId "

	''' <summary>
	''' Each "By" helper sets DeletedDate with the default "=" operator plus one foreign key. For
	''' example, passing EmptyDateValue gives only the lines that are not deleted for that template.
	''' </summary>
	Public Function OperationalCostTemplateLinesByOperationalCostTemplateId(ByVal value As Int32, deletedDate As DateTime) As System.Linq.IQueryable(Of OperationalCostTemplateLine)

		Dim fa As New OperationalCostTemplateLine.FilterArguments
		With fa
			.DeletedDate = deletedDate
			.OperationalCostTemplateId = value
			Return Me.OperationalCostTemplateLines(fa)
		End With

	End Function

    ''' <summary>
    ''' Same filter as above, returned as the ListAsDataTable table, so for web clients it goes
    ''' through the provider.
    ''' </summary>
    Public Function ListAsDataTableByOperationalCostTemplateId(ByVal value As Int32, deletedDate As DateTime) As DataTable

        Dim fa As New OperationalCostTemplateLine.FilterArguments
        With fa
            .DeletedDate = deletedDate
            .OperationalCostTemplateId = value
            Return Me.ListAsDataTable(fa)
        End With

    End Function
	''' <summary>
	''' Same filter, returned as a List of loaded instances.
	''' </summary>
	Public Function ListAsOperationalCostTemplateLinesByOperationalCostTemplateId(ByVal value As Int32, deletedDate As DateTime) As List(Of OperationalCostTemplateLine)

		Dim fa As New OperationalCostTemplateLine.FilterArguments
		With fa
			.DeletedDate = deletedDate
			.OperationalCostTemplateId = value
			Return Me.ListAsOperationalCostTemplateLines(fa)
		End With

	End Function
	''' <summary>
	''' Same filter, returned as the combo table, sorted by cost type description.
	''' </summary>
	Public Function FetchListForComboControlByOperationalCostTemplateId(ByVal value As Int32, deletedDate As DateTime) As DataTable

		Dim fa As New OperationalCostTemplateLine.FilterArguments
		With fa
			.DeletedDate = deletedDate
			.OperationalCostTemplateId = value
			Return Me.FetchListForComboControl(fa)
		End With

	End Function

#End Region

#Region " List Return functions by field SundryCostTypeId "

	''' <summary>
	''' Lines for one cost type with the given DeletedDate. The other three By-cost-type helpers
	''' below use the same filter.
	''' </summary>
	Public Function OperationalCostTemplateLinesBySundryCostTypeId(ByVal value As Int32, deletedDate As DateTime) As System.Linq.IQueryable(Of OperationalCostTemplateLine)

		Dim fa As New OperationalCostTemplateLine.FilterArguments
		With fa
			.DeletedDate = deletedDate
			.SundryCostTypeId = value
			Return Me.OperationalCostTemplateLines(fa)
		End With

	End Function

    Public Function ListAsDataTableBySundryCostTypeId(ByVal value As Int32, deletedDate As DateTime) As DataTable

        Dim fa As New OperationalCostTemplateLine.FilterArguments
        With fa
            .DeletedDate = deletedDate
            .SundryCostTypeId = value
            Return Me.ListAsDataTable(fa)
        End With

    End Function
	Public Function ListAsOperationalCostTemplateLinesBySundryCostTypeId(ByVal value As Int32, deletedDate As DateTime) As List(Of OperationalCostTemplateLine)

		Dim fa As New OperationalCostTemplateLine.FilterArguments
		With fa
			.DeletedDate = deletedDate
			.SundryCostTypeId = value
			Return Me.ListAsOperationalCostTemplateLines(fa)
		End With

	End Function
	Public Function FetchListForComboControlBySundryCostTypeId(ByVal value As Int32, deletedDate As DateTime) As DataTable

		Dim fa As New OperationalCostTemplateLine.FilterArguments
		With fa
			.DeletedDate = deletedDate
			.SundryCostTypeId = value
			Return Me.FetchListForComboControl(fa)
		End With

	End Function

#End Region

#Region " List Return functions by field DeletedDate "

	''' <summary>
	''' Filters on the deleted date alone. For example, EmptyDateValue lists every line that is not
	''' deleted.
	''' </summary>
	Public Function OperationalCostTemplateLinesByDeletedDate(ByVal value As DateTime) As System.Linq.IQueryable(Of OperationalCostTemplateLine)

		Dim fa As New OperationalCostTemplateLine.FilterArguments
		With fa
			.DeletedDate = value
			Return Me.OperationalCostTemplateLines(fa)
		End With

	End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable

        Dim fa As New OperationalCostTemplateLine.FilterArguments
        With fa
            .DeletedDate = value
            Return Me.ListAsDataTable(fa)
        End With

    End Function
	Public Function ListAsOperationalCostTemplateLinesByDeletedDate(ByVal value As DateTime) As List(Of OperationalCostTemplateLine)

		Dim fa As New OperationalCostTemplateLine.FilterArguments
		With fa
			.DeletedDate = value
			Return Me.ListAsOperationalCostTemplateLines(fa)
		End With

	End Function
	Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable

		Dim fa As New OperationalCostTemplateLine.FilterArguments
		With fa
			.DeletedDate = value
			Return Me.FetchListForComboControl(fa)
		End With

	End Function

#End Region

#Region " List Return functions by field VendorId "

	''' <summary>
	''' Lines for one vendor with the given DeletedDate. The vendor helpers below use the same
	''' filter.
	''' </summary>
	Public Function OperationalCostTemplateLinesByVendorId(ByVal value As Int32, deletedDate As DateTime) As System.Linq.IQueryable(Of OperationalCostTemplateLine)

		Dim fa As New OperationalCostTemplateLine.FilterArguments
		With fa
			.DeletedDate = deletedDate
			.VendorId = value
			Return Me.OperationalCostTemplateLines(fa)
		End With

	End Function

    Public Function ListAsDataTableByVendorId(ByVal value As Int32, deletedDate As DateTime) As DataTable

        Dim fa As New OperationalCostTemplateLine.FilterArguments
        With fa
            .DeletedDate = deletedDate
            .VendorId = value
            Return Me.ListAsDataTable(fa)
        End With

    End Function
	Public Function ListAsOperationalCostTemplateLinesByVendorId(ByVal value As Int32, deletedDate As DateTime) As List(Of OperationalCostTemplateLine)

		Dim fa As New OperationalCostTemplateLine.FilterArguments
		With fa
			.DeletedDate = deletedDate
			.VendorId = value
			Return Me.ListAsOperationalCostTemplateLines(fa)
		End With

	End Function
	Public Function FetchListForComboControlByVendorId(ByVal value As Int32, deletedDate As DateTime) As DataTable

		Dim fa As New OperationalCostTemplateLine.FilterArguments
		With fa
			.DeletedDate = deletedDate
			.VendorId = value
			Return Me.FetchListForComboControl(fa)
		End With

	End Function

#End Region

#Region " Record Count Methods "

    ''' <summary>
    ''' Counts rather than lists, with the same filter pairs as the matching list helpers. The base
    ''' class's RecordCount runs the count.
    ''' </summary>
    Public Function RecordCountByOperationalCostTemplateId(ByVal value As Int32, deletedDate As DateTime) As Int32

		Dim fa As New OperationalCostTemplateLine.FilterArguments
		With fa
			.DeletedDate = deletedDate
			.OperationalCostTemplateId = value
			Return Me.RecordCount(fa)
		End With

	End Function
    Public Function RecordCountBySundryCostTypeId(ByVal value As Int32, deletedDate As DateTime) As Int32

		Dim fa As New OperationalCostTemplateLine.FilterArguments
		With fa
			.DeletedDate = deletedDate
			.SundryCostTypeId = value
			Return Me.RecordCount(fa)
		End With

	End Function
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Int32

		Dim fa As New OperationalCostTemplateLine.FilterArguments
		With fa
			.DeletedDate = value
			Return Me.RecordCount(fa)
		End With

	End Function
    Public Function RecordCountByVendorId(ByVal value As Int32, deletedDate As DateTime) As Int32

		Dim fa As New OperationalCostTemplateLine.FilterArguments
		With fa
			.DeletedDate = deletedDate
			.VendorId = value
			Return Me.RecordCount(fa)
		End With

	End Function

#End Region


#End Region

#Region " Fields "

	''' <summary>
	''' Column name constants, so callers can name columns without string literals. The order in
	''' ToArray is the column order that InitDataRow and GetFieldNames rely on.
	''' </summary>
	Public Class FieldNames

		''' <summary>
		''' The key column under a generic name, which IdFieldName and FetchParentIds read.
		''' </summary>
		Public Const Id As String = "OperationalCostTemplateLineId"
		
#Region " Property Table Column Name List "
		Public Const OperationalCostTemplateLineId As String = "OperationalCostTemplateLineId"
		Public Const OperationalCostTemplateId As String = "OperationalCostTemplateId"
		Public Const SundryCostTypeId As String = "SundryCostTypeId"
		Public Const Rate As String = "Rate"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const VendorId As String = "VendorId"
		Public Const Quantity As String = "Quantity"
		''' <summary>
		''' The same select text as GetOpenRecordSelect. The two must stay identical for rows to fit
		''' the table built by mDataTableInit.
		''' </summary>
		Public const OpenRecordSelect As String = "SELECT  OperationalCostTemplateLineId, OperationalCostTemplateId, SundryCostTypeId, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp, VendorId, Quantity FROM [dbo].[OperationalCostTemplateLine]"
		''' <summary>
		''' A new array on each call, so callers may change what they receive.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() {OperationalCostTemplateLineId, OperationalCostTemplateId, SundryCostTypeId, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp, VendorId, Quantity}
		End Function


#End Region


	End Class

#End Region


    ''' <summary>
    ''' Used only by ListAsDataTable for an empty OptionalStringArgument.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT OperationalCostTemplateLineId, SundryCostTypeId As [Sundry Cost Type] FROM [dbo].[OperationalCostTemplateLine]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SundryCostTypeId"

    ''' <summary>
    ''' Joins the template code, the cost type code and the cost type's charge method code with ",
    ''' ". For example, template "T1", cost type "FUEL" and charge method "UNIT" give "T1, FUEL,
    ''' UNIT". Each part goes through a getter that can open records and throw.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get

            Dim s As New StringBuilder
            If s.Length > 0 Then s.Append(", ")
            s.Append(OperationalCostTemplate.OperationalCostTemplateCode)

            s.Append(", ")
            s.Append(SundryCostType.SundryCostTypeCode)

            s.Append(", ")
            s.Append(SundryCostType.ChargeMethod.ChargeMethodCode)


            Return s.ToString
        End Get
    End Property
    ''' <summary>
    ''' Exposes the template id under a generic name, so reading or writing ParentId reads or writes
    ''' OperationalCostTemplateId.
    ''' </summary>
    Public Property ParentId As Integer
        Get
            Return OperationalCostTemplateId
        End Get
        Set(value As Integer)
            OperationalCostTemplateId = value
        End Set
    End Property


    ''' <summary>
    ''' Opens a separate instance for the given id and throws ApplicationException when the open
    ''' fails, rather than returning a failed result.
    ''' </summary>
    Public Function GetBusinessObject(objectId As Integer) As BaseBusinessClass Implements ICharacteristicParent.GetBusinessObject
        Dim businessObject As New OperationalCostTemplateLine(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = businessObject.OpenRecord(objectId)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException("Unable to open " & businessObject.ClassNameAsWords & " record. " & result.ErrorMessage)
        Return businessObject
    End Function

    ''' <summary>
    ''' The key column name, taken from FieldNames.Id.
    ''' </summary>
    Public ReadOnly Property IdFieldName As String Implements ICharacteristicParent.IdFieldName
        Get
            Return FieldNames.Id
        End Get

    End Property

    ''' <summary>
    ''' Unlike Characteristics, this takes the id and deleted date from the caller.
    ''' </summary>
    Public Function GetCharacteristics(value As Integer, deleted As Date) As IEnumerable(Of Interfaces.ICharacteristicValue) Implements Interfaces.ICharacteristicParent.GetCharacteristics
        ' Builds the same parent kind and id filter as Characteristics, plus the caller's deleted
        ' date, and fetches the same four columns.
        Dim fa As New OperationalCostCharacteristic.FilterArguments
        With fa
            .CharacteristicParentId = CInt(CharacteristicParent.CharacteristicParentIndex.Template)
            .UniqueParentId = value
            .DeletedDate = deleted
            Return New OperationalCostCharacteristic(mSysArgs, mDbTransaction).ListAsOperationalCostCharacteristicsWithProperties(fa, {OperationalCostCharacteristic.FieldNames.CharacteristicValue,
                                                                                                                                              OperationalCostCharacteristic.FieldNames.CharacteristicTypeId,
                                                                                                                                               OperationalCostCharacteristic.FieldNames.FromDate,
                                                                                                                                               OperationalCostCharacteristic.FieldNames.ToDate
                                                                                                                                               })
        End With
    End Function
    ''' <summary>
    ''' A positive id lists that one line. Any id of 0 or below sets Id("&lt;&gt;") to -1 instead,
    ''' so for example 0 lists every line whose id is not -1.
    ''' </summary>
    Public Function ListAsDataTableById(ByVal objectId As Integer) As DataTable Implements ICharacteristicParent.ListAsDataTableById
        Dim fa As New OperationalCostTemplateLine.FilterArguments
        With fa
            If objectId > 0 Then
                .Id = objectId
            Else
                .Id("<>") = -1
            End If
            Return Me.ListAsDataTable(fa)
        End With
    End Function

    ''' <summary>
    ''' Lists the lines of one template, using the filter's default DeletedDate parameter.
    ''' </summary>
    Public Function ListAsDataTableByParentId(ByVal parentId As Integer) As DataTable Implements ICharacteristicParent.ListAsDataTableByParentId
        Dim fa As New OperationalCostTemplateLine.FilterArguments
        With fa
            .OperationalCostTemplateId = parentId
            Return Me.ListAsDataTable(fa)
        End With
    End Function

    ''' <summary>
    ''' The distinct templates of the given lines, read 1000 lines at a time; a failure comes back inside the ReturnValue.
    ''' </summary>
    Public Function FetchParentIds(ByVal costIds As IEnumerable(Of Integer)) As ReturnValue(Of IEnumerable(Of Integer)) Implements ICharacteristicParent.FetchParentIds
        Try
            Dim resultTable As New DataTable
            ' The ids are queried in batches with an IN filter, and each batch's template ids are
            ' merged into one table. For example, 2500 ids give batches of 1000, 1000 and 500.
            For Each idBatch In costIds.InBatches(1000)
                Dim args As New FilterArguments
                args.AddParameter(TABLE_NAME, FieldNames.Id, DbType.Int32, idBatch.ToList, "IN")
                resultTable.Merge(MyBase.FetchListWithProperties(args, {FieldNames.OperationalCostTemplateId}))
            Next
            Return New ReturnValue(Of IEnumerable(Of Integer))((From dr As DataRow In resultTable Select dr.NzInt(FieldNames.OperationalCostTemplateId)).Distinct)
        Catch ex As Exception
            ' Any exception is wrapped in the ReturnValue's MethodResult instead of being thrown.
            Return New ReturnValue(Of IEnumerable(Of Integer))(New MethodResult(ex))
        End Try
    End Function

#Region "Filter Arguments"

    ''' <summary>
    ''' Typed filter for this table. Each property writes one column condition through SetFilter,
    ''' with an optional operator that defaults to "=". Each getter returns the value set, or the
    ''' given default when none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' The operator argument allows forms such as Id("&lt;&gt;") = -1, which
        ''' ListAsDataTableById uses.
        ''' </summary>
        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads 0 when no id filter has been set.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OperationalCostTemplateLineId", 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(TABLE_NAME, "OperationalCostTemplateLineId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property OperationalCostTemplateId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OperationalCostTemplateId", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "OperationalCostTemplateId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property SundryCostTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Rate", 0D)
            End Get
            Set(ByVal value As Decimal)
                MyBase.SetFilter(TABLE_NAME, "Rate", DbType.Decimal, value, arithOperator)
            End Set
        End Property


        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Reads Date.MinValue when no DeletedDate filter is present.
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                MyBase.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to range on DeletedDate through the base class's SetDateRange, instead of a
        ''' single comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ToDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, ToDate)
        End Sub


        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                MyBase.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range form for CreatedDateTime, also through SetDateRange.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ToDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, ToDate)
        End Sub


        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' Reads Nothing when no version filter is set. IsTimeStampCurrent sets this
                ' together with Id.
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                MyBase.SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property


        Public Property VendorId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "VendorId", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "VendorId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Quantity", 0D)
            End Get
            Set(ByVal value As Decimal)
                MyBase.SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new filter starts with the default DeletedDate parameter, so lists, counts and
        ''' deletes built from a new filter pass it on to the base class unless they change it.
        ''' </summary>
        Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class

#End Region

End Class
