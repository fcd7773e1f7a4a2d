Imports Torvovia.Interfaces

<Global.System.Runtime.Serialization.DataContractAttribute> _
      Partial Public Class SalesInvoiceHandlingUnitSummary
    Inherits Torvovia.Core.BaseBusinessClass
        ''' <summary>
        ''' This constant is also the SalesInvoiceID column name in the data row, in the insert
        ''' column list and in the parameter name, so changing it changes all three.
        ''' </summary>
        Public Const DISPLAY_FIELDNAME As String = "SalesInvoiceID"
    Public Const ClassNameToText As String = "Sales Invoice Handling Unit Summary"

        ''' <summary>
        ''' FilterArguments builds its parameters from this name, while the SQL strings in this file
        ''' spell the table out. Both must name the same table.
        ''' </summary>
        Public Const TABLE_NAME = "[dbo].[SalesInvoiceHandlingUnitSummary]"

#Region " Private Data "
    Public SkipDbUniquesness As Boolean
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    Private Const ConcurTimeStampFieldName As String = FieldNames.ConcurTimeStamp
    ''' <summary>
    ''' ListAsDataTable uses this with LIST_SQL_ORDER_BY when OptionalStringArgument is empty;
    ''' SalesInvoiceID is returned as [Sales Invoice].
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT SalesInvoiceHandlingUnitSummaryID, SalesInvoiceID As [Sales Invoice] FROM [dbo].[SalesInvoiceHandlingUnitSummary]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SalesInvoiceID"
#End Region

#Region " Filtering "
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps the property name used in a filter expression to its column, with ID mapped to the
    ''' primary key. Any name not listed throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Select Case m.Name

            Case "ID"
                Return FieldNames.Id
            Case "SalesInvoiceId"
                Return FieldNames.SalesInvoiceId
            Case "HandlingUnitId"
                Return FieldNames.HandlingUnitId
            Case "Quantity"
                Return FieldNames.Quantity
            Case "ChargeRate"
                Return FieldNames.ChargeRate
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")

        End Select

    End Function
#End Region

#Region " Base Property Overrides "

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Used to help check the name of the object.
    ''' </summary>
    ''' <returns>string</returns>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get

            Dim sVal As New System.Text.StringBuilder

            If sVal.Length > 0 Then
                sVal.Append(", ")
            End If
            sVal.Append(SalesInvoiceId.ToString)
            Return sVal.ToString

        End Get
    End Property
    Public Overrides ReadOnly Property FindMember() As String
        Get

            Return DISPLAY_FIELDNAME

        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "SalesInvoiceHandlingUnitSummaryID"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "SalesInvoiceHandlingUnitSummaryID"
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

            '****************************************************************************
            '** Comment:
            '** If using a GUID change to use Compare value        = If (datValue.Compare(mDatValue, datValue) = 0, false, true)
            '** The consurrent time stamp is under threat perhaps because the record time stamp is overwriting the parent record timestamp.
            '** i.e. Perhaps parent records concurrent time stamp should be timestamp ;)
            '****************************************************************************
            Return MyBase.ObjectHasBeenUpdated

        End Get
    End Property
    Public Overrides Property ID() As Object
        Get

            ' DBNull is reported as 0, the same value OpenRecord rejects and RecordData reads as a
            ' new record.
            If IsDBNull(mDataRow("SalesInvoiceHandlingUnitSummaryID")) Then
                Return 0
            Else
                Return mDataRow("SalesInvoiceHandlingUnitSummaryID")
            End If

        End Get
        Set(ByVal value As Object)

            ' Nothing and DBNull are both stored as DBNull.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("SalesInvoiceHandlingUnitSummaryID") = DBNull.Value
            Else
                mDataRow("SalesInvoiceHandlingUnitSummaryID") = value
            End If

        End Set
    End Property
#End Region

#Region " Public Properties "
    ''' <summary>
    ''' Gets ou set the SalesInvoiceID property. 
    ''' </summary>
    <System.ComponentModel.DisplayName("Sales Invoice"), Global.Torvovia.Interfaces.RadPropertyKey("[dbo].[SalesInvoiceHandlingUnitSummary]", "SalesInvoiceID"), Global.System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Sales Invoice is required"), Global.System.ComponentModel.DataAnnotations.UIHint("DDLSalesInvoices"), Global.Torvovia.Interfaces.RadListFilterAttribute(True, 0)> _
    Public Property SalesInvoiceId() As Integer
        Get
            ' The column default of 0 means a new row never holds DBNull here, so the Integer
            ' conversion does not fail on a fresh record.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    Private _salesInvoice As SalesInvoice
    ''' <summary>
    ''' Gets the related SalesInvoice object.
    ''' </summary>
    Public ReadOnly Property SalesInvoice() As SalesInvoice
        Get

            If _salesInvoice Is Nothing Then
                _salesInvoice = New SalesInvoice(mSysArgs, mDbTransaction)
                _salesInvoice.AddNew()
            End If

            With _salesInvoice

                ' The cached invoice is reopened whenever its ID differs from SalesInvoiceId, so
                ' after the key changes, the next read loads the matching record. A key of -1
                ' gives a blank new SalesInvoice instead of a database read.
                If CInt(.ID) <> SalesInvoiceId Then

                    If SalesInvoiceId = -1 Then
                        .AddNew()
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult
                        result = .OpenRecord(SalesInvoiceId)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                            ' The field is cleared before throwing so the next read starts from a
                            ' fresh instance. The With block holds its own reference, so
                            ' .ClassNameAsWords still resolves after the field is set to Nothing.
                            _salesInvoice = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If

                End If

            End With

            Return _salesInvoice

        End Get
    End Property
    ''' <summary>
    ''' Gets ou set the HandlingUnitID property. 
    ''' </summary>
    <System.ComponentModel.DisplayName("Handling Unit"), Global.Torvovia.Interfaces.RadPropertyKey("[dbo].[SalesInvoiceHandlingUnitSummary]", "HandlingUnitID"), Global.System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Handling Unit is required"), Global.System.ComponentModel.DataAnnotations.UIHint("DDLHandlingUnits"), Global.Torvovia.Interfaces.RadListFilterAttribute(True, 0)> _
    Public Property HandlingUnitId() As Integer
        Get
            Return mDataRow("HandlingUnitID")
        End Get
        Set(ByVal value As Integer)
            mDataRow("HandlingUnitID") = value
        End Set
    End Property

    Private _handlingUnit As HandlingUnit
    ''' <summary>
    ''' Gets the related HandlingUnit object.
    ''' </summary>
    Public ReadOnly Property HandlingUnit() As HandlingUnit
        Get

            If _handlingUnit Is Nothing Then
                _handlingUnit = New HandlingUnit(mSysArgs, mDbTransaction)
                _handlingUnit.AddNew()
            End If

            With _handlingUnit

                ' As with SalesInvoice, the cached object is reopened whenever its ID differs from
                ' HandlingUnitId. HandlingUnitID defaults to -1 in the data table, so a new record
                ' gets a blank HandlingUnit here without a database read.
                If CInt(.ID) <> HandlingUnitId Then

                    If HandlingUnitId = -1 Then
                        .AddNew()
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult
                        result = .OpenRecord(HandlingUnitId)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                            ' Cleared before throwing for the same reason as in SalesInvoice: a
                            ' failed open must not leave a half-loaded object cached.
                            _handlingUnit = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If

                End If

            End With

            Return _handlingUnit

        End Get
    End Property
    ''' <summary>
    ''' Gets ou set the Quantity property. 
    ''' </summary>
    <System.ComponentModel.DisplayName("Quantity"), Global.Torvovia.Interfaces.RadPropertyKey("[dbo].[SalesInvoiceHandlingUnitSummary]", "Quantity"), Global.System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Quantity is required")> _
    Public Property Quantity() As Integer
        Get
            Return mDataRow("Quantity")
        End Get
        Set(ByVal value As Integer)
            mDataRow("Quantity") = value
        End Set
    End Property
    ''' <summary>
    ''' Gets ou set the ChargeRate property. 
    ''' </summary>
    <System.ComponentModel.DisplayName("Charge Rate"), Global.Torvovia.Interfaces.RadPropertyKey("[dbo].[SalesInvoiceHandlingUnitSummary]", "ChargeRate"), Global.System.ComponentModel.DataAnnotations.StringLength(12), Global.System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Charge Rate is required")> _
    Public Property ChargeRate() As Decimal
        Get
            Return mDataRow("ChargeRate")
        End Get
        Set(ByVal value As Decimal)
            mDataRow("ChargeRate") = value
        End Set
    End Property
    ''' <summary>
    ''' Gets ou set the DeletedDate property. 
    ''' </summary>
    <System.ComponentModel.DisplayName("Deleted Date"), Global.Torvovia.Interfaces.RadPropertyKey("[dbo].[SalesInvoiceHandlingUnitSummary]", "DeletedDate"), Global.System.ComponentModel.dataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)

            ' A Date left at Nothing is stored as EmptyDateValue, so an unset date and the empty
            ' marker are treated alike. RecordIsDeleted becomes true for any other value.
            If value = Nothing Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If

            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value

        End Set
    End Property
    ''' <summary>
    ''' Gets ou set the CreatedDateTime property. 
    ''' </summary>
    <System.ComponentModel.DisplayName("Created Date Time"), Global.Torvovia.Interfaces.RadPropertyKey("[dbo].[SalesInvoiceHandlingUnitSummary]", "CreatedDateTime"), Global.System.ComponentModel.dataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get

            If IsDbNull(mDataRow("CreatedDateTime")) Then
                Return Date.MinValue
            Else
                Return mDataRow("CreatedDateTime")
            End If

        End Get
    End Property
    ''' <summary>
    ''' Gets ou set the ConcurTimeStamp property. 
    ''' </summary>
    <System.ComponentModel.DisplayName("Concur Time Stamp"), Global.Torvovia.Interfaces.RadPropertyKey("[dbo].[SalesInvoiceHandlingUnitSummary]", "ConcurTimeStamp"), Global.System.ComponentModel.dataAnnotations.UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get

            ' A record not yet inserted has no stamp, so Nothing is returned. The insert fills the
            ' stamp from its output parameter.
            If (IsDbNull(mDataRow("ConcurTimeStamp"))) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
                '** Above changed from: Return mDataRow("ConcurTimeStamp") - gave type casting error.
            End If

        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property
#End Region

#Region " Base Behaviour Overrides "
    ''' <summary>
    ''' Initialise the data row ready for new Sales Invoice Handling Unit Summary object.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        ' OldId 0 with mbIsNew True makes the next save an insert. DeletedDate starts as
        ' EmptyDateValue, so the record begins active.
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Clones the Sales Invoice Handling Unit Summary record so it can be saved as a new record.
    ''' </summary>
    Public Overrides Sub Clone()

        mbIsNew = True
        OldId = 0

        ' Only the key and the flags reset. All field values carry over, including
        ' ConcurTimeStamp, which the insert replaces with a new stamp.
        mDataRow("SalesInvoiceHandlingUnitSummaryID") = 0

    End Sub

    ''' <summary>
    ''' Checks if a particular record exists in the database
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>True if it exists, false if it doesn't.</returns>
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' Checks if a particular record exists in the database
    ''' </summary>
    ''' <param name="value">The Primery Key</param>
    ''' <returns>Boolean</returns>
    Public Overrides Function RecordExists(value As Object) As Boolean

        ' DBNull returns False without a query. Any other value must convert to Int32, or the cast
        ' throws.
        If IsDbNull(value) Then Return False

        Dim f As IFilterArguments = New FilterArguments

        With CType(f, FilterArguments)
            .ClearFilterParameters()
            .Id = CType(value, Global.System.Int32)
        End With

        Return RecordExists(f)

    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

        Dim dr As System.Data.DataRow = New SalesInvoiceHandlingUnitSummary(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, dr, FieldNames.ToArray)

    End Sub

    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Global.System.Int32)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Opens a single Sales Invoice Handling Unit Summary record based on the id value passed in.
    ''' </summary>
    ''' <param name="value">The unique ID value of the record that is to be loaded.</param>
    ''' <returns>Boolean indicator indicating the success of the open process.</returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecord(value As Object) As Torvovia.Interfaces.IMethodResult

        ' CType of Nothing to Integer gives 0, so both a missing key and a zero key return Failed
        ' without a query.
        If CType(value, Global.System.Int32) = Nothing Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If

        Dim f As IFilterArguments = New FilterArguments

        With CType(f, FilterArguments)
            .ClearFilterParameters()
            .Id = CType(value, Global.System.Int32)
        End With

        Return OpenRecordByFilterArguments(f)

    End Function
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As Torvovia.Interfaces.IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function
    ''' <summary>
    ''' Saves the Sales Invoice Handling Unit Summary record
    ''' </summary>
    ''' <param name="broadCastEvents">Flag that indicates if events are to be raised(or broadcast) as a result of this save.</param>
    ''' <returns>Boolean value indicating success/failure.</returns>
    ''' <remarks>Values are only saved to the db if a val has changed</remarks>
    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult

        Return MyBase.SaveRecord()

    End Function

    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim oResult As Torvovia.Interfaces.IMethodResult
        Dim eAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction

        '** Set the return value to false
        oResult = New Torvovia.Core.MethodResult

        '** Get out the appropriate VelneDex Action
        If (mbIsNew = True) Then
            eAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Add
        Else
            eAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Update
        End If

        Select Case mSysArgs.ClientType

            ' Phone and WCF clients save through the data provider. No local validation, change
            ' check or stamp handling runs on this path.
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.PhoneClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCFClient

                Dim oMethod As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, oMethod.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(eAction, ID)
                    End If
                    oMethod.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Else
                    oMethod.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Exception
                End If
                Return oMethod

            Case Else

                ' Cleared first so a flag left by an earlier failed save does not carry into this
                ' attempt.
                ReOpenRequired = False

                ' Validation, including the database stamp check, runs before the HasChanges test,
                ' so a stale stamp is reported even when nothing was edited.
                Dim errList As List(Of IValidateRecordResult) = ValidateRecord()
                '** Perform database validation checks
                ValidateRecordUsingDatabase(errList)

                If errList.Count > 0 Then
                    Return New Torvovia.Core.MethodResult(errList)
                End If

                '** Check if there is actually anything to update
                If HasChanges = False Then

                    '** There are no changes therefore there is no need to save - simply return true.
                    Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.OK)

                End If

                '** Next, try to write the record to the DB
                Try

                    '** Create the sql command
                    Dim oCmd As Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    '** Execute the sql
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, oCmd) = 0 Then
                        ' A zero count means the WHERE clause matched nothing: the stamp has
                        ' changed or the row is gone. ReOpenRequired tells the caller to reload
                        ' before editing again.
                        ReOpenRequired = True
                        Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.ConcurrencyFailure)
                    End If

                    '** If this was an add, set the record's id number.
                    If mbIsNew Then
                        ' ReturnId is an output parameter and is only readable after the command
                        ' has run. On an insert it holds the new key, which ID and then OldId
                        ' take.
                        mDataRow("SalesInvoiceHandlingUnitSummaryID") = CInt(mDb.GetParameterValue(oCmd, "ReturnId"))
                    End If

                    '** Update the time stamp value
                    If (ConcurTimeStampFieldName.Length > 0) Then
                        ' The stamp is copied only when the class has a stamp field name;
                        ' otherwise the row keeps the stamp it had before the save.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(oCmd, "ConcurTimeStamp")
                    End If

                    SaveRecordAudit(eAction)

                    '** Mark mDataRow as saved
                    mDataRow.AcceptChanges()
                    '** Broadcast the event
                    If broadCastEvents Then
                        Broadcast(eAction, ID)
                    End If
                    '** Re-set the mintOldId value to be the same as the primary key
                    '** so we can detect if the primary key field is changed by the developer and
                    '** handle the situation appropriatly
                    OldId = ID
                    ' The state flags change only after the write, the audit and AcceptChanges
                    ' have all succeeded. If any step throws, mbIsNew and OldId stay as they were,
                    ' and the next save repeats the same insert or update.
                    mbIsNew = False

                    '** Set the result
                    oResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK


                Catch ex As Exception
                    oResult = New Torvovia.Core.MethodResult("Error Saving Sales Invoice Handling Unit Summary", ex)
                End Try

                Return oResult


        End Select

    End Function

    ''' <summary>
    ''' Applies a checked-list selection. Checked values with no existing record are added, and
    ''' unchecked values that exist are deleted. Remote clients hand the whole call to the data
    ''' provider.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.PhoneClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCFClient

                Dim oMethod As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, oMethod.ErrorMessage) Then
                    oMethod.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Else
                    oMethod.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Exception
                End If
                Return oMethod

            Case Else

                Dim i As Integer
                Dim oResult As Torvovia.Interfaces.IMethodResult
                Dim myId As Integer, filterArgs As FilterArguments

                '** Add new items to this table
                myId = parentId

                filterArgs = New FilterArguments
                With filterArgs
                    ' Processing stops at the first save or delete that fails and returns that
                    ' result. Items handled before it stay saved or deleted.
                    For i = 0 To checkedValues.Length - 1
                        myId = CType(checkedValues(i), Integer)
                        .ClearFilterParameters()
                        .SalesInvoiceId = CInt(parentId)
                        .HandlingUnitId = myId
                        If Not RecordExists(filterArgs) Then
                            ' AddNew replaces the data row, so whatever record this object held
                            ' before is discarded.
                            AddNew()
                            SalesInvoiceId = CInt(parentId)
                            HandlingUnitId = myId
                            '** Save initial values
                            oResult = SaveRecord(False)
                            If oResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                                Return oResult
                            End If
                        End If

                    Next

                    For i = 0 To unCheckedValues.Length - 1
                        myId = CType(unCheckedValues(i), Integer)
                        .ClearFilterParameters()
                        .SalesInvoiceId = CInt(parentId)
                        .HandlingUnitId = myId
                        If RecordExists(filterArgs) = True Then
                            ' EnforceDelete stays set on this object after the method returns, so
                            ' later DeleteRecord calls on the same instance also skip the
                            ' already-deleted shortcut.
                            EnforceDelete = True
                            oResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If oResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                                Return oResult
                            End If
                        End If
                    Next
                End With
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)

        End Select

    End Function

    ''' <summary>
    ''' Indicates if any changes have been made to the current record
    ''' </summary>
    ''' <value>A boolean value indicating if changes have been made</value>
    ''' <remarks>
    '''   Use to determine if changes have to be saved. To force the update, 
    '''   set AllChangesSaved property to false.
    '''   HasChanges will return false after save is called.
    ''' </remarks>
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get

            '** Allow the base object to check if changes have been made
            Return MyBase.HasChanges

        End Get

    End Property

    ''' <summary>
    ''' Updates or adds a record to the database
    ''' </summary>
    ''' <param name="myDb">The currently active database object.</param>
    ''' <param name="bIsInsert">boolean value which indicates if the record is a new record or not(ie. to be updated)</param>
    ''' <returns>sql command to perform the add/update</returns>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Global.Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As Data.Common.DbCommand

        Dim myDbCommand As Data.Common.DbCommand

        ' The statement is chosen by mbIsNew while the parameter directions follow bIsInsert.
        ' SaveRecord passes mbIsNew for both, and any other caller must keep them equal or the
        ' stamp parameter gets the wrong direction.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function
    ''' <summary>
    ''' Creates a command object used to save a new Sales Invoice Handling Unit Summary record
    ''' </summary>
    ''' <param name="myDb">The currently active database object.</param>
    ''' <returns>sql insert command object </returns>
    Protected Overrides Function CreateInsertDbCommand(myDb As Global.Microsoft.Practices.EnterpriseLibrary.Data.Database) As Data.Common.DbCommand

        '** The command object.
        Dim oCMD As Data.Common.DbCommand

        '** Build the SQL statement
        Dim s As New System.Text.StringBuilder
        s.Append("INSERT INTO " & "[dbo].[SalesInvoiceHandlingUnitSummary](")

        s.Append(DISPLAY_FIELDNAME)
        s.Append(", HandlingUnitID")
        s.Append(", Quantity")
        s.Append(", ChargeRate")
        s.Append(", DeletedDate")
        s.Append(") VALUES(")
        ' These parameter names must match those added in SaveRecordDbCommandCreateAddParameters.
        ' The first is added under DISPLAY_FIELDNAME, so that constant must stay equal to
        ' SalesInvoiceID.
        s.Append(" @SalesInvoiceID")
        s.Append(", @HandlingUnitID")
        s.Append(", @Quantity")
        s.Append(", @ChargeRate")
        s.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns only the identity created in this scope, so keys inserted by
        ' other sessions or by triggers are not picked up. The same SELECT reads back the stamp
        ' the database assigned to the new row.
        s.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SalesInvoiceHandlingUnitSummary] WHERE SalesInvoiceHandlingUnitSummaryID= SCOPE_IDENTITY()")

        oCMD = myDb.GetSqlStringCommand(s.ToString)

        Return oCMD

    End Function
    ''' <summary>
    ''' Creates a command object used to save an updated Sales Invoice Handling Unit Summary record.
    ''' </summary>
    ''' <param name="myDb">The currently active database object used to create the command object</param>
    ''' <returns>The instantiated command object.</returns>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Global.Microsoft.Practices.EnterpriseLibrary.Data.Database) As Data.Common.DbCommand

        Dim s As System.Text.StringBuilder
        Dim oCMD As Data.Common.DbCommand

        '** Build the SQL statement
        s = New System.Text.StringBuilder

        s.Append("UPDATE [dbo].[SalesInvoiceHandlingUnitSummary] SET ")
        s.Append(SaveRecordUpdateSQLGet())
        ' The ConcurTimeStamp condition makes the update touch no row when another user has saved
        ' since this record was loaded. SaveRecord turns the zero count from ExecuteNonQuery into
        ' ConcurrencyFailure and sets ReOpenRequired.
        s.Append(" WHERE SalesInvoiceHandlingUnitSummaryID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT writes the row's new ConcurTimeStamp back into the same InputOutput
        ' parameter, so SaveRecord can keep the stamp the next update must match. @ReturnId is
        ' filled from @WhereId because an update never changes the key.
        s.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SalesInvoiceHandlingUnitSummary] WHERE SalesInvoiceHandlingUnitSummaryID=@WhereId")

        '** Create the db command object
        oCMD = myDb.GetSqlStringCommand(s.ToString)
        ' WhereId comes from OldId, not ID, so the row updated is the one originally loaded. OldId
        ' must be set whenever a record is opened or saved; otherwise the update matches no row
        ' and reports a concurrency failure.
        myDb.AddInParameter(oCMD, "WhereId", DbType.Int32, OldId)

        Return oCMD

    End Function

    ''' <summary>
    ''' Adds the db command parameters.
    ''' </summary>
    ''' <param name="myDb">The currently active db object.</param>
    ''' <param name="myDbCommand">The command object.</param>
    ''' <param name="bIsInsert">Flag indicating if we are inserting a new record or updating an old.</param>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Global.Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As Data.Common.DbCommand, bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, SalesInvoiceId)
        myDb.AddInParameter(myDbCommand, "HandlingUnitID", DbType.Int32, HandlingUnitId)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Int32, Quantity)
        myDb.AddInParameter(myDbCommand, "ChargeRate", DbType.Decimal, ChargeRate)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        Dim oParam As System.Data.SqlClient.SqlParameter

        ' The stamp parameter is Output on insert, where the database creates the first stamp. It
        ' is InputOutput on update, where the old stamp goes into the WHERE clause and the new one
        ' comes back.
        oParam = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", Data.SqlDbType.Binary, 14)
        If bIsInsert Then
            oParam.Direction = Data.ParameterDirection.Output
        Else
            oParam.Direction = Data.ParameterDirection.InputOutput
            oParam.Value = ConcurTimeStamp
        End If

        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        ' A stamp that no longer matches adds an error under the stamp field name. The non-empty
        ' error list then stops SaveRecord before any SQL is built.
        If IsTimeStampCurrent() = False Then
            '** Decided to change this to false so that we can be sure to retreive the current record by refreshing the record
            '** in the Refresher which happens because ReOpenRequired = true
            errors.Add(New Torvovia.Core.ValidateRecordResult(ConcurTimeStampFieldName, ConcurrencyErrorMessage))
        End If

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean

        '****************************************************************************
        '** Purpose: Checks if the timestamp has been changed on this record.
        '****************************************************************************

        Dim f As IFilterArguments

        '** If no time stamp has been set yet, don't bother checking
        '** but does indicate an update has probably been called
        '** prior to the addnew being successfully called.
        If Me.ConcurTimeStampFieldName.Length = 0 Then Return True

        f = New FilterArguments

        With CType(f, FilterArguments)
            .ClearFilterParameters()
            ' The check uses OldId, so it compares against the row as loaded even if ID has since
            ' been changed.
            .Id = CType(OldId, Global.System.Int32)
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(f)

    End Function

#End Region

#Region " Deleting "
    ''' <summary>
    ''' Deletes the Sales Invoice Handling Unit Summary record with the accompanied unique id.
    ''' </summary>
    ''' <param name="value">Unique id of the record to be deleted.</param>
    ''' <param name="broadCastEvents">Flag that indicates if events are to be raised (or broadcast) as a result of this save.</param>
    ''' <returns>Boolean value indicating success/failure.</returns>
    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        '** Make sure the correct pkey has been set up.
        If value.Equals(0) Then
            ' A zero key fails before the client-type dispatch, so the remote provider is never
            ' asked to delete key 0. Equals also compares the boxed type, so a zero of another
            ' numeric type is not caught here.
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where SalesInvoiceHandlingUnitSummaryID has not been specified.")
        End If

        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.PhoneClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCFClient

                Dim oMethod As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, oMethod.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    oMethod.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Else
                    oMethod.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Exception
                End If
                Return oMethod

            Case Else

                '** Try to open the record we are to delete.
                Dim oResult As Torvovia.Interfaces.IMethodResult

                Try

                    oResult = OpenRecord(value)

                    ' A record whose DeletedDate is before the server date is treated as already
                    ' deleted and reported OK with no further write, unless EnforceDelete is set.
                    If oResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
                    End If

                    If oResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                        Return oResult
                    End If

                    ' DeleteRecordOK is called with ignoreWarnings True here. The caller's
                    ' ignoreWarnings reaches only DeleteChildren.
                    oResult = DeleteRecordOK(value, True)
                    If oResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                        Return oResult
                    End If

                    '** Check the record is OK to delete and warn the user about specific records that would rather not be deleted.
                    oResult = DeleteChildren(CType(value, Global.System.Int32), broadCastEvents, ignoreWarnings)
                    If oResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                        Return oResult
                    End If

                    Dim f As IFilterArguments = New FilterArguments

                    '** Create the delete command
                    With CType(f, FilterArguments)
                        .ClearFilterParameters()
                        .Id = value
                    End With

                    Using oCMD = CreateDeleteDbCommand(f)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, oCMD)
                    End Using

                    '** Mark this as a deleted record.
                    RecordIsDeleted = True

                    '** Audit writes record to LocalAudit table
                    DeleteRecordAudit()

                    '** Try to read the record from the database
                    If broadCastEvents Then
                        Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    '** Return success!
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)


                Catch exc As Exception

                    ' Only a SqlException with this error code gets the foreign-key wording. Any
                    ' other exception returns the general delete error with the exception
                    ' attached.
                    If TypeOf exc Is SqlClient.SqlException AndAlso DirectCast(exc, SqlClient.SqlException).Number = 547 Then

                        Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(exc.Message), exc)

                    End If

                    Return New Torvovia.Core.MethodResult("Error Deleting 'Sales Invoice Handling Unit Summary' Record: " & exc.Message, exc)

                End Try

        End Select

        '****************************************************************************
        '** Be very careful how you phrase this function or you could accidently delete
        '** child records even when you don't want to.  It is easy get confused about
        '** whether 
        '** a) it deletes this record only, 
        '** b) this record and all child records of this record, 
        '** c) this record and all child records of all classes related to this record.
        '****************************************************************************

    End Function
    ''' <summary>
    ''' Used to delelte a Sales Invoice Handling Unit Summary record and any children records.
    ''' </summary>
    ''' <param name="value">Unique id of the record to be deleted.</param>
    ''' <param name="ignoreWarnings">set to true if you want to ignore any user checks before deleting overriding any warnings.</param>
    ''' <returns>Boolean value indicating success/failure.</returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim oMR As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.PhoneClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCFClient

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, oMR.ErrorMessage, oMR.WarningMessage, ignoreWarnings) Then
                    oMR.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Else
                    oMR.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
                End If
                Return oMR

            Case Else

                Dim sDescription As String = ClassNameAsWords

                If Len(oMR.ErrorMessage) > 0 Then
                    Return oMR
                ElseIf ignoreWarnings = True Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
                ElseIf Len(oMR.WarningMessage) > 0 Then
                    Return oMR
                End If

                '** Got here then it's passed all the tests.
                oMR.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Return oMR

        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult

        Return DeleteRecordsByIds(New SalesInvoiceHandlingUnitSummary(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function
    ''' <summary>
    ''' Deletes through a filter holding only the constructor's defaults, with no events broadcast
    ''' and warnings not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult

        Dim f As IFilterArguments = New FilterArguments

        With CType(f, FilterArguments)
            Return DeleteRecordsByFilterArguments(f, False, False)
        End With

    End Function
    ''' <summary>
    ''' Always returns OK; no child rows are deleted from here.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Try

            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)


        Catch exc As Exception

            Return New Torvovia.Core.MethodResult("Error deleting child records for Sales Invoice Handling Unit Summary", exc)

        End Try

    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim f As FilterArguments = New FilterArguments

        ' ClearFilterParameters runs only when EnforceDelete is set. Otherwise the filter keeps
        ' everything the FilterArguments constructor added, including its default DeletedDate
        ' parameter.
        If EnforceDelete Then
            f.ClearFilterParameters()
        End If

        Return f

    End Function



    ''' <summary>
    ''' Deletes record(s) from the Sales Invoice Handling Unit Summary table based on the given filtering criteria in the filterarguments object.
    ''' </summary>
    ''' <param name="SalesInvoiceHandlingUnitSummaryId">Unique identifier of the record(s) to be updated/deleted.</param>
    ''' <param name="broadCastEvents">boolean expression which indicates if events are broadcast when the record is deleted.</param>
    ''' <remarks>Doesn't delete child records</remarks>
    Public Function DeleteRecordsBySalesInvoiceId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim f As FilterArguments = GetDeleteFilterArguments()

        With f
            .SalesInvoiceId = value
            '** Delete the record - returns true/false.
            Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)
        End With

    End Function

    ''' <summary>
    ''' Deletes record(s) from the Sales Invoice Handling Unit Summary table based on the given filtering criteria in the filterarguments object.
    ''' </summary>
    ''' <param name="HandlingUnitId">Unique identifier of the record(s) to be updated/deleted.</param>
    ''' <param name="broadCastEvents">boolean expression which indicates if events are broadcast when the record is deleted.</param>
    ''' <remarks>Doesn't delete child records</remarks>
    Public Function DeleteRecordsByHandlingUnitId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim f As FilterArguments = GetDeleteFilterArguments()

        With f
            .HandlingUnitId = value
            '** Delete the record - returns true/false.
            Return DeleteRecordsByFilterArguments(f, bBroadCastEvents, bIgnoreWarnings)
        End With

    End Function

    Public Overrides Sub ReActivateRecord(value As Object)

        If ("DeletedDate".Length = 0) Then
            Exit Sub
        End If
        ' Reactivation loads and saves a separate instance, so this object's own data row is not
        ' changed.
        Dim oObj As SalesInvoiceHandlingUnitSummary = New SalesInvoiceHandlingUnitSummary(mSysArgs, mDbTransaction)
        Dim methodResult As Torvovia.Interfaces.IMethodResult = oObj.OpenRecord(value)
        If (methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK) Then
            Throw New ApplicationException(methodResult.ErrorMessage)
        End If
        ' Child reactivation is given a date one minute before this record's deletion time; a
        ' record deleted at 10:30 passes 10:29. The value is taken before DeletedDate is cleared
        ' on the next line, which would lose it.
        Dim deleteDate = oObj.DeletedDate.AddMinutes(-1)
        oObj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        methodResult = oObj.SaveRecord()
        If (methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK) Then
            Throw New ApplicationException(methodResult.ErrorMessage)
        End If
        ReActivateChildRecords(value, deleteDate)

    End Sub

    ''' <summary>
    ''' Has no body, so reactivation affects this table only.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub

#End Region

#Region " Populate Controls "
    Public Overloads Function SalesInvoiceHandlingUnitSummarys() As IQueryable(Of SalesInvoiceHandlingUnitSummary)

        Return SalesInvoiceHandlingUnitSummarys(New FilterArguments)

    End Function

    Private Overloads Function SalesInvoiceHandlingUnitSummarys(filterArgs As IFilterArguments) As IQueryable(Of SalesInvoiceHandlingUnitSummary)

        '****************************************************************************
        '** Purpose: Returns the records found in the database based on the
        '**          filter arguments passed in
        '** Date:    30-Jun-2008-09:12:51
        '****************************************************************************

        Dim list As New List(Of SalesInvoiceHandlingUnitSummary)

        '** Create and populate the datatable
        Dim dt As Data.DataTable
        Dim sSQL As String
        Dim sOrderBy As String = Nothing

        '------------------
        '-- FIELD LISTS --
        '------------------

        sSQL = "SELECT  SalesInvoiceHandlingUnitSummaryID, SalesInvoiceID, HandlingUnitID, Quantity, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SalesInvoiceHandlingUnitSummary]"

        '--------------
        '-- ORDER BY --
        '--------------

        sOrderBy = String.Empty

        Using oCMD As Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBy)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, oCMD)
        End Using

        Dim obj As SalesInvoiceHandlingUnitSummary

        For Each dr As DataRow In dt.Rows
            ' Each row becomes a separate instance on this object's system arguments and
            ' transaction, so related reads made from the results use the same transaction.
            obj = New SalesInvoiceHandlingUnitSummary(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            list.Add(obj)
        Next

        ' The rows are read into an array before AsQueryable, so any further query operators run
        ' in memory, not in SQL.
        Return list.ToArray.AsQueryable

    End Function
    Public Overrides Function ListAsDataTable() As Global.System.Data.DataTable

        Return ListAsDataTable(New FilterArguments())

    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As Data.DataTable

        Select Case mSysArgs.ClientType

            ' Remote clients get the list from the provider and skip the OptionalStringArgument
            ' check below.
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.PhoneClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCFClient

                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                '****************************************************************************
                '** Purpose: Returns the list of Sales Invoice Handling Unit Summary		
                '** Method: Code has been written to return a dataset.  May not be
                '**         appropriate for your specific needs.Changes may be required.
                '****************************************************************************

                '** 3 Parts to the sql... 1 variable for each part 
                '** Primary part          = sSQL
                '** Order By clause part  = sOrderBy
                '** Sub Select part      = sSubSelect

                Dim sSQL As String
                Dim sOrderBy As String
                Dim sSubSelect As String
                '------------------
                '-- FIELD LISTS --
                '------------------

                Select Case filterArgs.OptionalStringArgument

                    ' Only an empty OptionalStringArgument is supported. Any other value throws
                    ' SystemException before SQL is built.
                    Case ""

                        sSQL = LIST_SQL
                        sOrderBy = LIST_SQL_ORDER_BY
                        sSubSelect = ""

                    Case Else

                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

                End Select

                '** Create the whereconditions portion of sql that will go into sSubSelect 
                Dim sWhereConditions As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                Using oCMD As Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhereConditions, sOrderBy, sSubSelect)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, oCMD)
                End Using

        End Select

    End Function

    Public Overrides Function FetchListForComboControl() As Global.System.Data.DataTable

        Return FetchListForComboControl(New FilterArguments())

    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As Global.System.Data.DataTable

        '****************************************************************************
        '** Pulls back minimal list of information from the table, filuer will limit
        '** exactly what is returned.
        '****************************************************************************
        '** 3 Parts to the sql... 1 variable for each part 
        '** Primary part          = sSQL
        '** Order By clause part  = sOrderBy
        '** Sub Select part      = sSubSelect

        Dim sSQL As String
        Dim sOrderBy As String
        Dim sSubSelect As String
        '------------------
        '-- FIELD LISTS --
        '------------------

        Select Case filterArgs.OptionalStringArgument

            Case ""

                '------------------------------------------------------------------
                '-- what text the operator sees on the drop down list           
                '-- what value the operator selects from the drop down list    
                '------------------------------------------------------------------

                sSubSelect = ""
                sOrderBy = ""
                ' The LEFT OUTER JOIN keeps rows with no matching invoice; their [Sales Invoice]
                ' text is then null. The ORDER BY below replaces the empty value set just above.
                sSQL = "SELECT  [dbo].[SalesInvoiceHandlingUnitSummary].SalesInvoiceHandlingUnitSummaryID As [ID], [dbo].[SalesInvoice].SalesInvoiceDate AS [Sales Invoice] FROM [dbo].[SalesInvoiceHandlingUnitSummary]  LEFT OUTER JOIN [dbo].[SalesInvoice] ON [dbo].[SalesInvoiceHandlingUnitSummary].SalesInvoiceID = [dbo].[SalesInvoice].SalesInvioceID"
                sOrderBy = " ORDER BY dbo.SalesInvoice.SalesInvoiceDate ASC"

            Case Else

                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        '** Create the whereconditions portion of sql that will go into sSubSelect 
        Dim sWhereConditions As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sSQL, sWhereConditions, sOrderBy, sSubSelect)

     End Function

    Public Overridable Overloads Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim reqFields() As String = New String() {}

        reqFields = GetMappedFieldNames(reqFields)

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, reqFields)

    End Function

    ''' <summary>
    ''' No sql passed in so procedure created
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object

        '** Create the order by portion.
        Dim sOrderBySql As String = String.Empty

        Return FetchList(filterArgs, sOrderBySql)

    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        '****************************************************************************
        '** Purpose: Returns the list of Sales Invoice Handling Unit Summary		
        '** Method: Code has been written to return a dataset.  May not be
        '**         appropriate for your specific needs.Changes may be required.
        '****************************************************************************
        '** 3 Parts to the sql... 1 variable for each part 
        '** Primary part          = sSQL
        '** Order By clause part  = sOrderBy
        '** Sub Select part      = sSubSelect

        Dim sSQL As String
        '------------------
        '-- FIELD LISTS --
        '------------------

        Select Case filterArgs.OptionalStringArgument    

            Case ""
            
                ' The INNER JOINs leave out any row whose invoice or handling unit has no match.
                ' SalesInvoiceDate is selected twice, once under its own name and once as [Sales
                ' Invoice].
                sSQL = "SELECT [dbo].[SalesInvoiceHandlingUnitSummary].SalesInvoiceHandlingUnitSummaryID AS [ID], [dbo].[SalesInvoice].SalesInvoiceDate, [dbo].[SalesInvoice].SalesInvoiceDate AS [Sales Invoice], [dbo].[HandlingUnit].HandlingUnitId, [dbo].[HandlingUnit].HandlingUnitDescription AS [Handling Unit], [dbo].[SalesInvoiceHandlingUnitSummary].Quantity AS [Quantity], [dbo].[SalesInvoiceHandlingUnitSummary].ChargeRate AS [Charge Rate], [dbo].[SalesInvoiceHandlingUnitSummary].DeletedDate AS [Deleted Date], [dbo].[SalesInvoiceHandlingUnitSummary].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[SalesInvoiceHandlingUnitSummary]  INNER JOIN dbo.[SalesInvoice] ON [dbo].[SalesInvoiceHandlingUnitSummary].[SalesInvoiceID] = dbo.[SalesInvoice].[SalesInvioceID] INNER JOIN dbo.[HandlingUnit] ON [dbo].[SalesInvoiceHandlingUnitSummary].[HandlingUnitID] = dbo.[HandlingUnit].[HandlingUnitId]"
                Dim sSubSelect As String = ""

                '** Create the whereconditions portion of sql that will go into sSubSelect 
                Dim sWhereConditions As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                Return FetchList(filterArgs, sSQL, sWhereConditions, orderBySql, sSubSelect)
            
            Case Else
                
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                
        End Select
        
    End Function

    ''' <summary>
    ''' For local clients no fetch name is supported, so every call throws SystemException.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

        '****************************************************************************
        '** Purpose: Returns the list of Sales Invoice Handling Unit Summarys		
        '** Method: Code has been written to return a dataset.  May not be
        '**         appropriate for your specific needs.Changes may be required.
        '****************************************************************************

        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.PhoneClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCFClient

                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else

                Select Case fetchName

                    Case Else

                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

                End Select

        End Select

    End Function

    ''' <summary>
    ''' For local clients no method name is supported, so every call returns False with errmsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.PhoneClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCFClient

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else

                Select Case methodName

                    Case Else

                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False

                End Select

        End Select

    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.PhoneClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCFClient

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else

                Select Case fetchName

                    Case Else

                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False

                End Select

        End Select

    End Function

    Public Overloads Function ListAsSalesInvoiceHandlingUnitSummarys() As List(Of SalesInvoiceHandlingUnitSummary)

        Return ListAsSalesInvoiceHandlingUnitSummarys(Nothing)

    End Function
    ''' <summary>
    ''' Runs the same query as SalesInvoiceHandlingUnitSummarys but returns a List instead of an
    ''' IQueryable.
    ''' </summary>
    Private Overloads Function ListAsSalesInvoiceHandlingUnitSummarys(filterArgs As IFilterArguments) As List(Of SalesInvoiceHandlingUnitSummary)

        '****************************************************************************
        '** Purpose: Returns the records found in the database based on the
        '**          filter arguments passed in
        '** Date:    30-Jun-2008-09:12:51
        '****************************************************************************

        Dim list As New List(Of SalesInvoiceHandlingUnitSummary)

        '** Create and populate the datatable
        Dim dt As Data.DataTable
        Dim sSQL As String
        Dim sOrderBy As String = Nothing

        '------------------
        '-- FIELD LISTS --
        '------------------

        sSQL = "SELECT  SalesInvoiceHandlingUnitSummaryID, SalesInvoiceID, HandlingUnitID, Quantity, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SalesInvoiceHandlingUnitSummary]"

        '--------------
        '-- ORDER BY --
        '--------------

        sOrderBy = String.Empty
        Using oCMD As Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBy)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, oCMD)
        End Using

        Dim obj As SalesInvoiceHandlingUnitSummary

        For Each dr As DataRow In dt.Rows
            obj = New SalesInvoiceHandlingUnitSummary(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            list.Add(obj)
        Next

        Return list

    End Function

    Public Overloads Function SalesInvoiceHandlingUnitSummarysBySalesInvoiceId(value As Integer, deletedDate As Date) As IQueryable(Of SalesInvoiceHandlingUnitSummary)

        '****************************************************************************
        '** Purpose: Returns the Sales Invoice Handling Unit Summary's being viewed		
        '** Date:    30-Jun-2008-09:12:51
        '****************************************************************************

        Dim filterArgs As FilterArguments = New FilterArguments()

        ' The ">=" filter keeps only rows whose DeletedDate is on or after the given date. It is
        ' set on top of the default parameter added by the constructor.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SalesInvoiceId = value
        Return SalesInvoiceHandlingUnitSummarys(filterArgs)

    End Function
    Public Overloads Function ListAsDataTableBySalesInvoiceId(value As Integer, deletedDate As Date) As Global.System.Data.DataTable

        Dim filterArgs As FilterArguments = New FilterArguments()

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SalesInvoiceId = value
        Return ListAsDataTable(filterArgs)

    End Function

    Public Overloads Function ListAsSalesInvoiceHandlingUnitSummarysBySalesInvoiceId(value As Integer, deletedDate As Date) As List(Of SalesInvoiceHandlingUnitSummary)

        Dim filterArgs As FilterArguments = New FilterArguments()

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SalesInvoiceId = value
        Return ListAsSalesInvoiceHandlingUnitSummarys(filterArgs)

    End Function
    Public Overloads Function FetchListForComboControlBySalesInvoiceId(value As Integer, deletedDate As Date) As Global.System.Data.DataTable

        Dim filterArgs As FilterArguments = New FilterArguments()

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SalesInvoiceId = value
        Return FetchListForComboControl(filterArgs)

    End Function

    Public Overloads Function SalesInvoiceHandlingUnitSummarysByHandlingUnitId(value As Integer, deletedDate As Date) As IQueryable(Of SalesInvoiceHandlingUnitSummary)

        '****************************************************************************
        '** Purpose: Returns the Sales Invoice Handling Unit Summary's being viewed		
        '** Date:    30-Jun-2008-09:12:51
        '****************************************************************************

        Dim filterArgs As FilterArguments = New FilterArguments()

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId = value
        Return SalesInvoiceHandlingUnitSummarys(filterArgs)

    End Function
    Public Overloads Function ListAsDataTableByHandlingUnitId(value As Integer, deletedDate As Date) As Global.System.Data.DataTable

        Dim filterArgs As FilterArguments = New FilterArguments()

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId = value
        Return ListAsDataTable(filterArgs)

    End Function

    Public Overloads Function ListAsSalesInvoiceHandlingUnitSummarysByHandlingUnitId(value As Integer, deletedDate As Date) As List(Of SalesInvoiceHandlingUnitSummary)

        Dim filterArgs As FilterArguments = New FilterArguments()

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId = value
        Return ListAsSalesInvoiceHandlingUnitSummarys(filterArgs)

    End Function
    Public Overloads Function FetchListForComboControlByHandlingUnitId(value As Integer, deletedDate As Date) As Global.System.Data.DataTable

        Dim filterArgs As FilterArguments = New FilterArguments()

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId = value
        Return FetchListForComboControl(filterArgs)

    End Function

    Public Overloads Function SalesInvoiceHandlingUnitSummarysByDeletedDate(value As Date) As IQueryable(Of SalesInvoiceHandlingUnitSummary)

        '****************************************************************************
        '** Purpose: Returns the Sales Invoice Handling Unit Summary's being viewed
        '** Date:    30-Jun-2008-09:12:51
        '****************************************************************************

        Dim filterArgs As FilterArguments = New FilterArguments()

        filterArgs.DeletedDate(">=") = value
        Return SalesInvoiceHandlingUnitSummarys(filterArgs)


    End Function
    Public Overloads Function ListAsDataTableByDeletedDate(value As Date) As Global.System.Data.DataTable

        Dim filterArgs As FilterArguments = New FilterArguments()

        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)

    End Function

    Public Overloads Function ListAsSalesInvoiceHandlingUnitSummarysByDeletedDate(value As Date) As List(Of SalesInvoiceHandlingUnitSummary)

        Dim filterArgs As FilterArguments = New FilterArguments()

        filterArgs.DeletedDate(">=") = value
        Return ListAsSalesInvoiceHandlingUnitSummarys(filterArgs)

    End Function
    Public Overloads Function FetchListForComboControlByDeletedDate(value As Date) As Global.System.Data.DataTable

        Dim filterArgs As FilterArguments = New FilterArguments()

        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)

    End Function

    Public Overloads Function RecordCountBySalesInvoiceId(value As Integer, deletedDate As Date) As Integer

        '****************************************************************************
        '** Purpose: Returns the number of Sales Invoice Handling Unit Summary records
        '** Date:    30-Jun-2008-09:12:51
        '****************************************************************************

        Dim filterArgs As FilterArguments = New FilterArguments()

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SalesInvoiceId = value
        Return RecordCount(filterArgs)

    End Function
    Public Overloads Function RecordCountByHandlingUnitId(value As Integer, deletedDate As Date) As Integer

        '****************************************************************************
        '** Purpose: Returns the number of Sales Invoice Handling Unit Summary records
        '** Date:    30-Jun-2008-09:12:51
        '****************************************************************************

        Dim filterArgs As FilterArguments = New FilterArguments()

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId = value
        Return RecordCount(filterArgs)

    End Function
    Public Overloads Function RecordCountByDeletedDate(value As Date) As Integer

        '****************************************************************************
        '** Purpose: Returns the number of Sales Invoice Handling Unit Summary records
        '** Date:    30-Jun-2008-09:12:51
        '****************************************************************************

        Dim filterArgs As FilterArguments = New FilterArguments()

        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)

    End Function
#End Region

#Region " Constructors "
    Public Sub New()
    End Sub
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
#End Region

#Region " NewCommon "
    ''' <summary>
    ''' Called by the constructors to initialise the class.
    ''' </summary>
    ''' <param name="sysArgs">The system agruments to being used by the class.</param>
    ''' <param name="transaction">The currently active db transaction if available.</param>
    Protected Overrides Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ' ClassNameAsWords feeds the open and delete error messages.
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
#End Region

#Region " Overrides "

    Public Overrides Function GetOpenRecordSelect() As String
        ' This column list must stay in step with mDataTableInit, FieldNames.OpenRecordSelect and
        ' the list queries above.
        Return "SELECT  SalesInvoiceHandlingUnitSummaryID, SalesInvoiceID, HandlingUnitID, Quantity, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SalesInvoiceHandlingUnitSummary]"
    End Function

    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))

            '** Use the data to define the record
            If mDataRow Is Nothing Then
                ' NewData runs only when no row exists yet, so the incoming values always have a
                ' row to be written onto.
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

            '** Set flag which info classes use to fire events for changes.
            OldId = ID
            ' A loaded ID of 0 marks the record as new, so the next save inserts. OldId takes the
            ' loaded ID so that an update targets that row.
            mbIsNew = (CInt(mDataRow("SalesInvoiceHandlingUnitSummaryID")) = 0)
            RecordIsDeleted = (Not DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue)

        End Set
    End Property

    ''' <summary>
    ''' Replaces the whole table, so any row held in the old table is lost.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        '** If this function is called all data is deleted
        mDataTable = New DataTable

        With mDataTable

            Dim col As DataColumn = Nothing
                col = New DataColumn("SalesInvoiceHandlingUnitSummaryID", GetType(Global.System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("SalesInvoiceID", GetType(Global.System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("HandlingUnitID", GetType(Global.System.Int32))
            ' HandlingUnitID defaults to -1, which the HandlingUnit property treats as no record
            ' and answers with AddNew. SalesInvoiceID defaults to 0.
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn("Quantity", GetType(Global.System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("ChargeRate", GetType(Global.System.Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("DeletedDate", GetType(Global.System.DateTime))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)
            col = New DataColumn("CreatedDateTime", GetType(Global.System.DateTime))
            ' CreatedDateTime has no default. AddNew sets it, and the CreatedDateTime getter maps
            ' DBNull to Date.MinValue.
            .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(Global.System.Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With

    End Sub
    ''' <summary>
    ''' Checks only that both keys are non-zero. Quantity and ChargeRate are not range-checked here.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim records As New List(Of IValidateRecordResult)

        '** Check field values are OK

        If SalesInvoiceId = 0 Then
            records.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Sales Invoice must be specified."))
        End If

        If HandlingUnitId = 0 Then
            records.Add(New Torvovia.Core.ValidateRecordResult("HandlingUnitID", "Handling Unit must be specified."))
        End If

        Return records

    End Function

#End Region

#Region "Filter Arguments"

    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        Public Sub New()

            ' Every FilterArguments starts with the default DeletedDate parameter for this table.
            ' Filters built in this file therefore carry it unless ClearFilterParameters is
            ' called.
            MyBase.AddDefaultDeletedDateParameter(SalesInvoiceHandlingUnitSummary.TABLE_NAME, "DeletedDate")

        End Sub

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(SalesInvoiceHandlingUnitSummary.TABLE_NAME, "SalesInvoiceHandlingUnitSummaryID", Nothing)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(SalesInvoiceHandlingUnitSummary.TABLE_NAME, "SalesInvoiceHandlingUnitSummaryID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property SalesInvoiceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(SalesInvoiceHandlingUnitSummary.TABLE_NAME, "SalesInvoiceID", Nothing)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(SalesInvoiceHandlingUnitSummary.TABLE_NAME, "SalesInvoiceID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(SalesInvoiceHandlingUnitSummary.TABLE_NAME, "HandlingUnitID", Nothing)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(SalesInvoiceHandlingUnitSummary.TABLE_NAME, "HandlingUnitID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(SalesInvoiceHandlingUnitSummary.TABLE_NAME, "Quantity", Nothing)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(SalesInvoiceHandlingUnitSummary.TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ChargeRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(SalesInvoiceHandlingUnitSummary.TABLE_NAME, "ChargeRate", Nothing)
            End Get
            Set(ByVal value As Decimal)
                Me.SetFilter(SalesInvoiceHandlingUnitSummary.TABLE_NAME, "ChargeRate", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Global.System.DateTime
            Get
                Return GetFilterValue(Of Global.System.DateTime)(SalesInvoiceHandlingUnitSummary.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Global.System.DateTime)
                Me.SetFilter(SalesInvoiceHandlingUnitSummary.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to range on DeletedDate instead of a single comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Global.System.DateTime, ByVal toDate As Global.System.DateTime)
            MyBase.SetDateRange(SalesInvoiceHandlingUnitSummary.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Global.System.DateTime
            Get
                Return GetFilterValue(Of Global.System.DateTime)(SalesInvoiceHandlingUnitSummary.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Global.System.DateTime)
                Me.SetFilter(SalesInvoiceHandlingUnitSummary.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Global.System.DateTime, ByVal toDate As Global.System.DateTime)
            MyBase.SetDateRange(SalesInvoiceHandlingUnitSummary.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(SalesInvoiceHandlingUnitSummary.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                Me.SetFilter(SalesInvoiceHandlingUnitSummary.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class
#End Region

    Partial Public Class FieldNames
        Public Const Id As String = "SalesInvoiceHandlingUnitSummaryID"
        Public Const SalesInvoiceHandlingUnitSummaryId As String = "SalesInvoiceHandlingUnitSummaryID"
        Public Const SalesInvoiceId As String = "SalesInvoiceID"
        Public Const HandlingUnitId As String = "HandlingUnitID"
        Public Const Quantity As String = "Quantity"
        Public Const ChargeRate As String = "ChargeRate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = "SELECT  SalesInvoiceHandlingUnitSummaryID, SalesInvoiceID, HandlingUnitID, Quantity, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SalesInvoiceHandlingUnitSummary]"

        ''' <summary>
        ''' The order matches the columns built in mDataTableInit. InitDataRow and GetFieldNames
        ''' both use this list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {"SalesInvoiceHandlingUnitSummaryID", FieldNames.SalesInvoiceId, FieldNames.HandlingUnitId, FieldNames.Quantity, FieldNames.ChargeRate, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function

    End Class

End Class
