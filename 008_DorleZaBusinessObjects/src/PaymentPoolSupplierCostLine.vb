Imports System.Text
Imports System.Data.Common
Imports System.Reflection
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization

<DataContract()>
Public Class PaymentPoolSupplierCostLine
    Inherits Torvovia.Core.BaseBusinessClass

#Region " Class Constants "
    ''' <summary>
    ''' This is also the PaymentPoolId column name. It serves as the INSERT column, the
    ''' parameter name and the filter key, so changing it renames all of those.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PaymentPoolId"
    Public Const ClassNameToText As String = "Payment Pool Supplier Cost Line"
    ''' <summary>
    ''' Passed to every filter parameter and RadPropertyKey attribute, so filter conditions are
    ''' qualified with this table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PaymentPoolSupplierCostLine]"
#End Region

#Region " Fields "
    Public SkipDbUniquesness As Boolean

#End Region

#Region " Concurrency Conflict Errors "
    ''' <summary>
    ''' Returned through ValidateRecordUsingDatabase when IsTimeStampCurrent fails.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
#End Region

#Region " List SQLs "
    '- Used by combosususally - query must bring back 2 fields only
    Private Const LIST_SQL As String = "SELECT PaymentPoolSupplierCostLineId, PaymentPoolId As [Payment Pool] FROM [dbo].[PaymentPoolSupplierCostLine]"

    ''' <summary>
    ''' Used only by ListAsDataTable. FetchListForComboControl sorts by pool description
    ''' instead.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentPoolId"
#End Region

#Region " RecordIsLookedUp and SearchCommandReset  Functions "

    '- Sub that allows us to access to sub classes outsode the class and sub classes of the current class.
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

#End Region

#Region " GetPropertysFieldName Function "

    '--   Return a field name that applies to this record class
    Public Overloads Shared Function GetPropertysFieldName( _
                ByVal m As System.Reflection.MemberInfo _
               ) As String
        Dim fieldName As String
        Dim memberName As String
        memberName = m.Name
        ' Property names map straight onto column names, except ID, which maps to the key
        ' column. Navigation properties such as PaymentPool are not listed and throw
        ' NotSupportedException.
        Select Case memberName
            Case "ID"
                fieldName = "PaymentPoolSupplierCostLineId"
            Case DISPLAY_FIELDNAME
                fieldName = DISPLAY_FIELDNAME
            Case "CostTypeId"
                fieldName = "CostTypeId"
            Case "VarietyId"
                fieldName = "VarietyId"
            Case "SupplierId"
                fieldName = "SupplierId"
            Case "GradeId"
                fieldName = "GradeId"
            Case "HandlingUnitId"
                fieldName = "HandlingUnitId"
            Case "FruitPerPack"
                fieldName = "FruitPerPack"
            Case "Rate"
                fieldName = "Rate"
            Case "Quantity"
                fieldName = "Quantity"
            Case "Total"
                fieldName = "Total"
            Case "DeletedDate"
                fieldName = "DeletedDate"
            Case "CreatedDateTime"
                fieldName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                fieldName = "ConcurTimeStamp"

            Case Else
                ' The exception stops a filter expression from being built with a member that
                ' has no column.
                Throw New NotSupportedException("Using the property '" & memberName & "' in filter expressions is not supported.")
        End Select

        Return fieldName
    End Function

#End Region

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''   START OF CORE CLASS PROPERTY ROUTINES - NO EDITING REQUIRED   '''''
    '''''   EXCEPT FOR SETTING ReadOnly PropertY.
    '''''   This section holds all properties.  
    '''''   Avoid making any changes to this section of code.

#Region " Core Class Properties "

    ''' <summary>
    ''' False keeps this class out of the generic edit screens.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    '- **********
    '- Used to populate the caption of a grid string - FOR INFORMATION/DISPLAY Purposes only
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder
            ' sb is always empty at this check, so no separator is added. The result is just
            ' the pool id; for example, a PaymentPoolId of 42 gives "42".
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.PaymentPoolId.ToString)
            Return sb.ToString
        End Get
    End Property

    '- ***** Default Property to be searched in a Find Record action
    Public Overrides ReadOnly Property FindMember() As String
        Get
            ' Find Record searches the PaymentPoolId column by default.
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PaymentPoolSupplierCostLineId"
        End Get
    End Property

    '- ***** The Combo Valuemember 
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PaymentPoolSupplierCostLineId"
        End Get
    End Property

    '- ***** The Combo Displaymember 
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    '- ***** Table Name this class represents
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property
    '- ***** Has this record been modified since the last save ?
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region " Core Class Field Properties "

    '- *****  ID Property
    Public Overrides Property ID() As Object
        Get
            'Necessary because ID could never have been set 
            If IsDBNull(mDataRow("PaymentPoolSupplierCostLineId")) Then
                ' An unset key reads as Integer 0, which is what OpenRecord's zero check and
                ' the CInt(.ID) comparisons in the related-object getters expect.
                Return 0
            End If
            Return mDataRow("PaymentPoolSupplierCostLineId")
        End Get
        Set(ByVal Value As Object)
            'Necessary to allow ID to be set to Null/Nothing
            If Value Is Nothing OrElse IsDBNull(Value) Then
                ' Nothing and DBNull are both stored as DBNull, after which the getter reports
                ' 0.
                mDataRow("PaymentPoolSupplierCostLineId") = DBNull.Value
            Else
                mDataRow("PaymentPoolSupplierCostLineId") = Value
            End If
        End Set
    End Property

#Region " PaymentPoolId "
    '- int(4, 0)
    <DisplayName("Payment Pool"), _
    RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME), _
    Required(ErrorMessage:=("Payment Pool is required")), _
    UIHint("DDLPaymentPools"), _
    RadListFilter(True, 0) _
    > Public Property PaymentPoolId() As Integer
        Get
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property
    Dim _paymentPool As BusinessObjects.PaymentPool
    Public ReadOnly Property PaymentPool() As BusinessObjects.PaymentPool
        Get
            ' The related PaymentPool is cached in this object and built with the same
            ' mSysArgs and mDbTransaction, so it reads inside this record's transaction.
            If _paymentPool Is Nothing Then
                _paymentPool = New PaymentPool(mSysArgs, mDbTransaction)
                _paymentPool.AddNew()
            End If
            With _paymentPool
                ' It is reloaded only when the cached ID differs from PaymentPoolId, so
                ' changing the key makes the next read fetch the new pool. A key of 0 equals a
                ' blank object's ID and returns that blank object without a read.
                If CInt(.ID) <> PaymentPoolId Then
                    ' -1 is the column default for an unset key (see mDataTableInit), so an
                    ' unset key gives a blank new PaymentPool and no database read.
                    If PaymentPoolId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PaymentPoolId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next access tries
                            ' the open again instead of returning a half-loaded object. With
                            ' still holds the old reference, so .ClassNameAsWords below still
                            ' works.
                            _paymentPool = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _paymentPool
        End Get
    End Property
#End Region

#Region " CostTypeId "
    '- int(4, 0)
    <DisplayName("Cost Type"), _
    RadPropertyKey(TABLE_NAME, "CostTypeId"), _
    Required(ErrorMessage:=("Cost Type is required")), _
    UIHint("DDLCostTypes"), _
    RadListFilter(True, 0) _
    > Public Property CostTypeId() As Integer
        Get
            Return CInt(mDataRow("CostTypeId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("CostTypeId") = Value
        End Set
    End Property
    Dim _costType As BusinessObjects.CostType
    Public ReadOnly Property CostType() As BusinessObjects.CostType
        Get
            ' Same caching, 0 and -1 rules as PaymentPool, keyed on CostTypeId.
            If _costType Is Nothing Then
                _costType = New CostType(mSysArgs, mDbTransaction)
                _costType.AddNew()
            End If
            With _costType
                If CInt(.ID) <> CostTypeId Then
                    If CostTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(CostTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _costType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _costType
        End Get
    End Property
#End Region

#Region " VarietyId "
    '- int(4, 0)
    <DisplayName("Variety"), _
    RadPropertyKey(TABLE_NAME, "VarietyId"), _
    Required(ErrorMessage:=("Variety is required")), _
    UIHint("DDLVarietys"), _
    RadListFilter(True, 0) _
    > Public Property VarietyId() As Integer
        Get
            Return CInt(mDataRow("VarietyId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("VarietyId") = Value
        End Set
    End Property
    Dim _variety As BusinessObjects.Variety
    Public ReadOnly Property Variety() As BusinessObjects.Variety
        Get
            ' Same caching, 0 and -1 rules as PaymentPool, keyed on VarietyId.
            If _variety Is Nothing Then
                _variety = New Variety(mSysArgs, mDbTransaction)
                _variety.AddNew()
            End If
            With _variety
                If CInt(.ID) <> VarietyId Then
                    If VarietyId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(VarietyId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _variety = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _variety
        End Get
    End Property
#End Region

#Region " SupplierId "
    '- int(4, 0)
    <DisplayName("Supplier"), _
    RadPropertyKey(TABLE_NAME, "SupplierId"), _
    Required(ErrorMessage:=("Supplier is required")), _
    UIHint("DDLSuppliers"), _
    RadListFilter(True, 0) _
    > Public Property SupplierId() As Integer
        Get
            Return CInt(mDataRow("SupplierId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("SupplierId") = Value
        End Set
    End Property
    Dim _supplier As BusinessObjects.Supplier
    Public ReadOnly Property Supplier() As BusinessObjects.Supplier
        Get
            ' Same caching, 0 and -1 rules as PaymentPool, keyed on SupplierId.
            If _supplier Is Nothing Then
                _supplier = New Supplier(mSysArgs, mDbTransaction)
                _supplier.AddNew()
            End If
            With _supplier
                If CInt(.ID) <> SupplierId Then
                    If SupplierId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(SupplierId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _supplier = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _supplier
        End Get
    End Property
#End Region

#Region " GradeId "
    '- int(4, 0)
    <DisplayName("Grade"), _
    RadPropertyKey(TABLE_NAME, "GradeId"), _
    Required(ErrorMessage:=("Grade is required")), _
    UIHint("DDLGrades"), _
    RadListFilter(True, 0) _
    > Public Property GradeId() As Integer
        Get
            Return CInt(mDataRow("GradeId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("GradeId") = Value
        End Set
    End Property
    Dim _grade As BusinessObjects.Grade
    Public ReadOnly Property Grade() As BusinessObjects.Grade
        Get
            ' Same caching, 0 and -1 rules as PaymentPool, keyed on GradeId.
            If _grade Is Nothing Then
                _grade = New Grade(mSysArgs, mDbTransaction)
                _grade.AddNew()
            End If
            With _grade
                If CInt(.ID) <> GradeId Then
                    If GradeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(GradeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _grade = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _grade
        End Get
    End Property
#End Region

#Region " HandlingUnitId "
    '- int(4, 0)
    <DisplayName("Handling Unit"), _
    RadPropertyKey(TABLE_NAME, "HandlingUnitId"), _
    Required(ErrorMessage:=("Handling Unit is required")), _
    UIHint("DDLHandlingUnits"), _
    RadListFilter(True, 0) _
    > Public Property HandlingUnitId() As Integer
        Get
            Return CInt(mDataRow("HandlingUnitId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("HandlingUnitId") = Value
        End Set
    End Property
    Dim _handlingUnit As BusinessObjects.HandlingUnit
    Public ReadOnly Property HandlingUnit() As BusinessObjects.HandlingUnit
        Get
            ' Same caching, 0 and -1 rules as PaymentPool, keyed on HandlingUnitId.
            If _handlingUnit Is Nothing Then
                _handlingUnit = New HandlingUnit(mSysArgs, mDbTransaction)
                _handlingUnit.AddNew()
            End If
            With _handlingUnit
                If CInt(.ID) <> HandlingUnitId Then
                    If HandlingUnitId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(HandlingUnitId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _handlingUnit = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _handlingUnit
        End Get
    End Property
#End Region

#Region " FruitPerPack "
    '- int(4, 0)
    <DisplayName("Fruit Per Pack"), _
    RadPropertyKey(TABLE_NAME, "FruitPerPack"), _
    Required(ErrorMessage:=("Fruit Per Pack is required")) _
    > Public Property FruitPerPack() As Integer
        Get
            Return CInt(mDataRow("FruitPerPack"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("FruitPerPack") = Value
        End Set
    End Property
#End Region

#Region " Rate "
    '- numeric(18, 2)
    <DisplayName("Rate"), _
    RadPropertyKey(TABLE_NAME, "Rate"), _
    StringLength(12) _
    > Public Property Rate() As Decimal
        Get
            Return CDec(mDataRow("Rate"))
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("Rate") = Value
        End Set
    End Property
#End Region

#Region " Quantity "
    '- numeric(18, 2)
    <DisplayName("Quantity"), _
    RadPropertyKey(TABLE_NAME, "Quantity"), _
    StringLength(12), _
    Required(ErrorMessage:=("Quantity is required")) _
    > Public Property Quantity() As Decimal
        Get
            Return CDec(mDataRow("Quantity"))
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("Quantity") = Value
        End Set
    End Property
#End Region

#Region " Total "
    '- numeric(18, 2)
    <DisplayName("Total"), _
    RadPropertyKey(TABLE_NAME, "Total"), _
    StringLength(12) _
    > Public Property Total() As Decimal
        Get
            Return CDec(mDataRow("Total"))
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("Total") = Value
        End Set
    End Property
#End Region

#Region " DeletedDate "
    '- datetime(8, 3)
    <DisplayName("Deleted Date"), _
    RadPropertyKey(TABLE_NAME, "DeletedDate"), _
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}") _
    > Public Property DeletedDate() As DateTime
        Get
            ' CDate throws on DBNull. The column default and AddNew keep this non-null for
            ' rows made by this class.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As DateTime)
            ' Date.MinValue, the value of an unset DateTime, is stored as EmptyDateValue, so
            ' both mean "not deleted".
            If Value = Date.MinValue Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
            ' RecordIsDeleted follows the value written, so setting DeletedDate is how this
            ' property flags or unflags the record.
            RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property
#End Region

#Region " CreatedDateTime "
    '- datetime(8, 3)
    <DisplayName("Created Date Time"), _
    RadPropertyKey(TABLE_NAME, "CreatedDateTime"), _
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}") _
    > Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' CreatedDateTime has no column default, so a row not started by AddNew reads as
            ' Date.MinValue instead of throwing.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Date.MinValue
            End If
            Return CDate(mDataRow("CreatedDateTime"))
        End Get
    End Property
#End Region

#Region " ConcurTimeStamp "
    '- timestamp(8, 3)
    <DisplayName("Concur Time Stamp"), _
    RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), _
    UIHint("HiddenInput") _
    > Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A new or unsaved row has no stamp yet and reports Nothing.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            End If
            Return CType(mDataRow("ConcurTimeStamp"), Byte())
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property
#End Region


#End Region

#Region " Core Class Functions "

    '**********
    'Adds a new row to the objects DataTable
    '**********
    Public Overrides Sub AddNew()
        ' mbIsNew and an OldId of 0 make the next save an INSERT.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        'REM - Need to initialise Fields
        mDataRow("CreatedDateTime") = Date.Now        'CreatedDateTime DateTime
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue        'DeletedDate DateTime
    End Sub

    '**********
    'Adds a new row to the objects datatable
    '**********
    Public Overrides Sub Clone()
        ' All other values are kept, including DeletedDate and the old ConcurTimeStamp.
        ' Resetting the key, OldId and mbIsNew makes the next save insert a copy, and the
        ' insert sends the stamp as output only, so the old one is not used.
        mbIsNew = True
        OldId = 0
        mDataRow("PaymentPoolSupplierCostLineId") = 0
    End Sub

    '**********
    'Should do a search, but NO record will be returned
    '
    'eg Call to Record Exists if previous search is needed and you do not want the search 
    '   results to be changed by this call.
    '**********
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)

    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        'Use FilterArguments class to search for necessary value(s) on a Unique Index 
        '(that is one that will always bring back a maximum of 1 record)

        If IsDBNull(value) Then
            ' DBNull returns False without querying.
            Return False
        End If

        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            ' CInt turns Nothing into 0, so Nothing searches for key 0. A non-numeric string
            ' throws InvalidCastException.
            .Id("=") = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

    '**********
    'Initialises the DataRow for use with table-less controls
    '**********
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance supplies an empty row with this class's schema and defaults;
        ' this object's own row is not touched.
        Dim schemaDataTable As DataTable = (New PaymentPoolSupplierCostLine(mSysArgs, mDbTransaction)).mDataTable
        Dim schemaDataRow As DataRow = schemaDataTable.NewRow()
        InitDataRow(dataRow, schemaDataRow, FieldNames.ToArray)
    End Sub
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    '**********
    'Sets the object ID and populates the Field Properties from the database
    'If the ID is not known, use the overload which takes a list of arguments
    '
    'Returns a MethodResult Object
    '**********
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' A key of 0 returns NoRecordsToOpen without a database call. Nothing converts to 0
        ' and takes the same path.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordsToOpen, "Unable to open record where Id has not been specified.")

        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


    '**********
    'Updates a record if it has been modified or Inserts a new one if the object has just been created
    '
    'Returns a MethodResult Object
    '**********
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    '**********
    'Updates a record i the object has been modified or Inserts a new one if the object has jst been created
    '
    'If the record has NOT been modified at all then the database is NOT touched
    'This is usually the only difference between using SaveRecord and ReSaveRecord 
    'ReSaveRecord will re-save the record even if it has not been modified.
    '
    'ReSaveRecord is very useful if you've modified a parent table record field and then want to do the
    'same for all child tables.
    '
    'Returns a MethodResult Object
    '**********
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim methRes As IMethodResult = New MethodResult
        Dim saveAction As IObjectEvents.zalbeRexAction

        'Setup for db saves 
        If mbIsNew Then
            saveAction = IObjectEvents.zalbeRexAction.Add
        Else
            saveAction = IObjectEvents.zalbeRexAction.Modify
        End If

        Select Case mSysArgs.ClientType
            ' WCF and MySql clients pass the whole save to DalvaVanProvider. None of the local
            ' validation, stamp check, audit, key read-back or AcceptChanges below runs in
            ' this branch. The provider writes any error text into result.ErrorMessage.
            Case ISystemArguments.ClientTypeIndex.WCFClient, ISystemArguments.ClientTypeIndex.MySqlClient
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(saveAction, Me.ID)
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Abort
                End If
                Return result

            Case Else
                ' Reset on each local save. It becomes True only when the UPDATE matches no
                ' row.
                ReOpenRequired = False                          'True if we need to reload the an existing record before performing an update(Maybe because it has been modified by another user)
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()             'Perform Edit Validation
                ValidateRecordUsingDatabase(errors)   'Perform Edit Validation that requires database access
                ' Validation runs before the HasChanges test. An unedited record with a stale
                ' stamp still gets the concurrency error, and the stamp query runs on every
                ' local save.
                If errors.Count > 0 Then Return New MethodResult(errors)            'Validation Errors, do not save record yet!

                'Check if save is required
                If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Try
                    Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, Me.mbIsNew)
                    ' The UPDATE also matches on ConcurTimeStamp, so zero affected rows means
                    ' the row was changed or removed after this object read it. ReOpenRequired
                    ' tells the caller to reload before trying again. The key, stamp, mbIsNew
                    ' and OldId are all left as they were.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyConflict)
                    End If

                    If mbIsNew Then
                        ' Only an insert produces a new key. For an update ReturnId just
                        ' echoes the existing key, so it is not read back.
                        mDataRow("PaymentPoolSupplierCostLineId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                    End If
                    ' This literal test always passes, so the stamp from the database is
                    ' always copied back. The next UPDATE matches on this value; if it were
                    ' not stored, that UPDATE would match no row and report a concurrency
                    ' conflict.
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                    End If
                    SaveRecordAudit(saveAction)
                    ' AcceptChanges makes the current values the row's original values. It
                    ' runs only after the command and audit have succeeded.
                    mDataRow.AcceptChanges()           'Reset Change Status

                    If broadCastEvents Then                                'Broadcast Add/Modify Event
                        Broadcast(saveAction, Me.ID)
                    End If

                    ' OldId feeds @WhereId in the UPDATE and the key match in
                    ' IsTimeStampCurrent, so it must follow ID after every save. For a new row
                    ' it moves from 0 to the identity just returned.
                    OldId = Me.ID                       'Reset Original Key in case it has been modified
                    ' From here on, the next SaveRecord builds an UPDATE instead of a second
                    ' INSERT.
                    mbIsNew = False                     'It may have just been saved for the first time
                    methRes.Result = IMethodResult.MethodResultStatus.Success

                Catch ex As Exception
                    ' Exceptions come back as a failed MethodResult, not thrown. mbIsNew and
                    ' OldId only change after a successful save, so the object can be saved
                    ' again.
                    methRes = New MethodResult("Error Saving Payment Pool Supplier Cost Line", ex)
                End Try
                Return methRes
        End Select

    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, _
                                                 ByVal parentObjectTypeName As String, _
                                                 ByVal parentId As Object, _
                                                 ByVal checkedValues() As Object, _
                                                 ByVal unCheckedValues() As Object, _
                                                 ByVal optionalArgument As Object) As IMethodResult

        ' Remote clients delegate to DalvaVanProvider; the code below runs for every other
        ' client type.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCFClient, ISystemArguments.ClientTypeIndex.MySqlClient
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Abort
                End If
                Return result
        End Select

        Dim mainClassId As Integer = CInt(parentId)
        Dim filterArgs As New FilterArguments()

        'Add New Records (Checked Values)
        With filterArgs

            For j As Integer = 0 To checkedValues.Length - 1
                Dim idPattern As Integer = CInt(checkedValues(j))
                .ClearFilterParameters()

                If Not RecordExists(filterArgs) Then
                    AddNew()
                    Dim result As IMethodResult = SaveRecord(False)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                End If
            Next

            'Delete Records (unChecked Values)
            For j As Integer = 0 To unCheckedValues.Length - 1
                Dim idPattern As Integer = CInt(unCheckedValues(j))
                .ClearFilterParameters()
                .Id("=") = idPattern

                If RecordExists(filterArgs) Then
                    EnforceDelete = True
                    Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#Region " Save Routines "
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand

        Dim dbCommand As DbCommand
        ' The command text is chosen from mbIsNew, while the stamp direction follows
        ' bIsInsert. SaveRecord passes mbIsNew for both, so the two agree for that caller.
        If mbIsNew Then
            dbCommand = CreateInsertDbCommand(myDb)
        Else
            dbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)
        Return dbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sql As New StringBuilder

        ' CreatedDateTime and ConcurTimeStamp are not in the column list. The stamp comes from
        ' the database, and the CreatedDateTime set by AddNew is never written by this INSERT.
        sql.Append("INSERT INTO [dbo].[PaymentPoolSupplierCostLine](")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", CostTypeId")
        sql.Append(", VarietyId")
        sql.Append(", SupplierId")
        sql.Append(", GradeId")
        sql.Append(", HandlingUnitId")
        sql.Append(", FruitPerPack")
        sql.Append(", Rate")
        sql.Append(", Quantity")
        sql.Append(", Total")
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @PaymentPoolId")
        sql.Append(", @CostTypeId")
        sql.Append(", @VarietyId")
        sql.Append(", @SupplierId")
        sql.Append(", @GradeId")
        sql.Append(", @HandlingUnitId")
        sql.Append(", @FruitPerPack")
        sql.Append(", @Rate")
        sql.Append(", @Quantity")
        sql.Append(", @Total")
        sql.Append(", @DeletedDate")
        ' The new identity and the stamp set by the database come back in the same batch as
        ' the INSERT, so no second round trip is needed. SCOPE_IDENTITY() returns only the
        ' identity made by this statement's scope.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp" & _
                   " FROM [dbo].[PaymentPoolSupplierCostLine] WHERE PaymentPoolSupplierCostLineId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sql As New StringBuilder

        sql.Append("UPDATE [dbo].[PaymentPoolSupplierCostLine] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        sql.Append(" WHERE PaymentPoolSupplierCostLineId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT reads the stamp assigned during the UPDATE. ReturnId is set from
        ' @WhereId so the output parameter has a value on updates as well as inserts.
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentPoolSupplierCostLine] WHERE PaymentPoolSupplierCostLineId=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' WhereId is bound to OldId, the key the row was loaded with, not to the current ID.
        ' An ID changed in memory still targets the original row.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
                                                            myDbCommand As System.Data.Common.DbCommand, _
                                                            ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.PaymentPoolId)
        myDb.AddInParameter(myDbCommand, "CostTypeId", DbType.Int32, Me.CostTypeId)
        myDb.AddInParameter(myDbCommand, "VarietyId", DbType.Int32, Me.VarietyId)
        myDb.AddInParameter(myDbCommand, "SupplierId", DbType.Int32, Me.SupplierId)
        myDb.AddInParameter(myDbCommand, "GradeId", DbType.Int32, Me.GradeId)
        myDb.AddInParameter(myDbCommand, "HandlingUnitId", DbType.Int32, Me.HandlingUnitId)
        myDb.AddInParameter(myDbCommand, "FruitPerPack", DbType.Int32, Me.FruitPerPack)
        myDb.AddInParameter(myDbCommand, "Rate", DbType.Decimal, Me.Rate)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Decimal, Me.Quantity)
        myDb.AddInParameter(myDbCommand, "Total", DbType.Decimal, Me.Total)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

        ' The DirectCast needs a SqlClient command; any other provider's DbCommand throws
        ' InvalidCastException here. The stamp is added as a raw SqlParameter with its @
        ' prefix, not through myDb.
        Dim sqlCMD As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' On insert the stamp only flows out, because the database sets it.
            sqlCMD.Direction = ParameterDirection.Output
        Else
            ' On update the loaded stamp goes in for the WHERE match, and the new stamp comes
            ' back through the same parameter.
            sqlCMD.Direction = ParameterDirection.InputOutput
            sqlCMD.Value = Me.ConcurTimeStamp
        End If
        'ReturnId is always an output parameter
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#Region " Validate Routines "

    '--- Perform Edit Validation - Completeness Checks
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        ' Only the value 0 is rejected. Rate and Total are not checked and may be zero.
        Dim errors As New List(Of IValidateRecordResult)

        'Not Null 
        If Me.PaymentPoolId = 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Payment Pool must be specified."))
        End If

        'Not Null 
        If Me.CostTypeId = 0 Then
            errors.Add(New ValidateRecordResult("CostTypeId", "Cost Type must be specified."))
        End If

        'Not Null 
        If Me.VarietyId = 0 Then
            errors.Add(New ValidateRecordResult("VarietyId", "Variety must be specified."))
        End If

        'Not Null 
        If Me.SupplierId = 0 Then
            errors.Add(New ValidateRecordResult("SupplierId", "Supplier must be specified."))
        End If

        'Not Null 
        If Me.GradeId = 0 Then
            errors.Add(New ValidateRecordResult("GradeId", "Grade must be specified."))
        End If

        'Not Null 
        If Me.HandlingUnitId = 0 Then
            errors.Add(New ValidateRecordResult("HandlingUnitId", "Handling Unit must be specified."))
        End If

        'Not Null 
        If Me.FruitPerPack = 0 Then
            errors.Add(New ValidateRecordResult("FruitPerPack", "Fruit Per Pack must be specified."))
        End If

        'Not Null 
        If Me.Quantity = 0 Then
            errors.Add(New ValidateRecordResult("Quantity", "Quantity must be specified."))
        End If

        Return errors
    End Function

    '--- Perform Edit Validation that requires database access (like Uniqueness Checks)
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        '--- Check If Record Is Still Current
        If Not Me.IsTimeStampCurrent Then
            ' A stale stamp is reported against the ConcurTimeStamp field, using the shared
            ' concurrency message.
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

#End Region

#Region " IsTimeStampCurrent "
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' This literal test never returns early, so the database check always runs.
        If ("ConcurTimeStamp".Length = 0) Then Return True
        Dim filterArgs As New PaymentPoolSupplierCostLine.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            ' Matches on OldId, the key the row was loaded under, together with the stamp held
            ' in memory.
            .Id("=") = CInt(Me.OldId)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function
#End Region

#End Region

#Region " Delete Routines "

    '- *****************************************
    '- * Arguments for the routine are  
    '- * Id to delete
    '- * Boolean to determine if Events are broadcast
    '- * Boolean to determine if Warnings should be ignored
    Public Overloads Overrides Function DeleteRecord(ByVal value As Object, _
                                                     ByVal broadCastEvents As Boolean, _
                                                     ByVal ignoreWarnings As Boolean _
                                                   ) As IMethodResult

        ' Equals(0) only matches a boxed Integer zero. A Long 0 or the string "0" goes on to
        ' OpenRecord, which rejects it there. Nothing throws NullReferenceException on this
        ' line.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordsToOpen, "Unable to delete " & ClassNameAsWords & " & record where PaymentPoolSupplierCostLineId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCFClient, ISystemArguments.ClientTypeIndex.MySqlClient
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Abort
                End If
                Return result

            Case Else

                '-------- 
                Dim result As IMethodResult
                Try
                    'Opens the record for deletion
                    result = OpenRecord(value)
                    ' A DeletedDate earlier than the server date counts as already deleted.
                    ' The call then returns Success without running a delete, unless
                    ' EnforceDelete is set. And does not short-circuit, so once the open succeeded GetServerDate
                    ' is queried even when EnforceDelete is True. The server clock is read
                    ' through mDbTransaction, not the client clock.
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                    'Perform any delete checks
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                    '--- Delete Children
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                    'Perform the delete
                    'Use FilterArguments class to search for necessary value(s) on a Unique Index 
                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With
                    'Create the DbCommand using the FilterArguments and HierarchyFilterSQL
                    Using cmdDelete As DbCommand = CreateDeleteDbCommand(filterArgs)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, cmdDelete)
                    End Using

                    '--- Delete Audit
                    RecordIsDeleted = True
                    ' RecordIsDeleted is already True when the audit is written.
                    DeleteRecordAudit()

                    'Broadcast the delete if required
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' An SqlException with this Number is reported with the foreign key
                    ' message built by CoreApplication. Every other exception keeps its own
                    ' text. Both are returned, not thrown.
                    If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting 'Payment Pool Supplier Cost Line' Record: " & ex.Message, ex)
                End Try

        End Select

    End Function

    '*****************************************
    '* Arguments for the function are 
    '* Id to delete
    '* Boolean to determine if Warnings should be ignored
    Public Overrides Function DeleteRecordOK(ByVal value As Object, _
                                             ByVal ignoreWarnings As Boolean _
                                             ) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCFClient, ISystemArguments.ClientTypeIndex.MySqlClient
                ' The remote result starts as NoRecordsToOpen and stays that way when the
                ' provider refuses. The provider fills in the error and warning text.
                Dim deleteOkMethodResult As New MethodResult(IMethodResult.MethodResultStatus.NoRecordsToOpen)
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, deleteOkMethodResult.ErrorMessage, deleteOkMethodResult.WarningMessage, ignoreWarnings) Then
                    deleteOkMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    deleteOkMethodResult.Result = IMethodResult.MethodResultStatus.NoRecordsToOpen
                End If
                Return deleteOkMethodResult

            Case Else
                ' Neither ErrorMessage nor WarningMessage is set in this method. Both checks
                ' below therefore pass, and the local path returns Success whether or not
                ' warnings are ignored.
                Dim me_ClassNameAsWords As String = Me.ClassNameAsWords

                '--- Default Result - can not be deleted !
                'Otherwise return success to make sure record will be deleted ! - BE Careful
                Dim methResult As New MethodResult(IMethodResult.MethodResultStatus.NoRecordsToOpen)

                '--- Return if error has occured
                If Len(methResult.ErrorMessage) > 0 Then Return methResult

                '--- Do not check for warnings?
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                '--- Has a warning occured
                If Len(methResult.WarningMessage) > 0 Then Return methResult

                '--- Perform here is OK to delete the records
                methResult.Result = IMethodResult.MethodResultStatus.Success
                Return methResult

        End Select

    End Function

    '- *****************************************
    '-- Deletes an explicit selection of records. Will only delete those records 
    '-- if the ID specified is an ID of a record in the list.
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, _
                                                 ByVal broadCastEvents As Boolean, _
                                                 ByVal ignoreWarnings As Boolean, _
                                                 ByVal allowEnforcedDelete As Boolean _
                                                ) As IMethodResult

        ' The helper instance gets mSysArgs only; mDbTransaction is not passed to it.
        Return DeleteRecordsByIds(New BusinessObjects.PaymentPoolSupplierCostLine(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    '- *****************************************
    '-- Delete ALL Data from the Table. For obvious reasons another function prototype is used instead of the class ones 
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments()
        ' A new FilterArguments already carries the constructor's DeletedDate parameter, so
        ' this deletes only what that filter selects. No events are broadcast and warnings are
        ' not ignored.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    '-*****************************************
    '-* Self Documenting 
    Protected Overrides Function DeleteChildren(ByVal value As Object _
                                                , ByVal broadCastEvents As Boolean _
                                                , ByVal ignoreWarnings As Boolean _
                                                ) As IMethodResult

        Try
            ' No child records are handled, so this always returns Success.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Payment Pool Supplier Cost Line", ex)
        End Try
    End Function


    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments()
        ' Filter parameters are cleared only when EnforceDelete is set. Otherwise the
        ' FilterArguments keeps the DeletedDate parameter its constructor adds, and the
        ' caller's key is added on top.
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function


    Public Function DeleteRecordsByPaymentPoolId(ByVal value As Integer, _
                                  ByVal bBroadCastEvents As Boolean, _
                                  ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments
        filterArgs = GetDeleteFilterArguments()
        filterArgs.PaymentPoolId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


    Public Function DeleteRecordsByCostTypeId(ByVal value As Integer, _
                                  ByVal bBroadCastEvents As Boolean, _
                                  ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments
        filterArgs = GetDeleteFilterArguments()
        filterArgs.CostTypeId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


    Public Function DeleteRecordsByVarietyId(ByVal value As Integer, _
                                  ByVal bBroadCastEvents As Boolean, _
                                  ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments
        filterArgs = GetDeleteFilterArguments()
        filterArgs.VarietyId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


    Public Function DeleteRecordsBySupplierId(ByVal value As Integer, _
                                  ByVal bBroadCastEvents As Boolean, _
                                  ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments
        filterArgs = GetDeleteFilterArguments()
        filterArgs.SupplierId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


    Public Function DeleteRecordsByGradeId(ByVal value As Integer, _
                                  ByVal bBroadCastEvents As Boolean, _
                                  ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments
        filterArgs = GetDeleteFilterArguments()
        filterArgs.GradeId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


    Public Function DeleteRecordsByHandlingUnitId(ByVal value As Integer, _
                                  ByVal bBroadCastEvents As Boolean, _
                                  ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments
        filterArgs = GetDeleteFilterArguments()
        filterArgs.HandlingUnitId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


#Region " Re-Activate "

    ''' <summary>
    ''' Failures to open or save throw ApplicationException here instead of returning a
    ''' MethodResult.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        'Note if Undelete is not supported or DeletedDate is not present this routine should not be defined
        If ("DeletedDate".Length = 0) Then Exit Sub

        'Open Record to be Re-Activated 
        Dim cli As New PaymentPoolSupplierCostLine(mSysArgs, mDbTransaction)
        ' Reactivation works on a separate instance, so this object's row, key and change
        ' state are not touched.
        Dim result As IMethodResult = cli.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)

        'Get the Original Delete Date
        'REM - Match DeletedDates as closely as possible as soft deletes can span several records
        'REM - ReActivation is done on a 1 minute granularity 
        Dim originalDeletedDate As Date = cli.DeletedDate.AddMinutes(-1)

        'Turn off the Delete flag to Reactivate 
        cli.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        ' The save goes through the normal validation and stamp check. A conflict throws
        ' before any child record is reactivated.
        result = cli.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)
        'Delete Audit is removed in Activate part of SaveRecord 

        'Reactivate all Associated Child Records Records 
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    '-*****************************************
    '-* Self Documenting 
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub
#End Region

#End Region

#Region " Routines For Lists and Grids "


#Region " Returns An IQueryable<>  "
    'All Methods following this commented out section are required for creating Web Api Lists/Grids or using MVC Grid
    '*****************************************
    '* Retrieves a collection of DbObjects of the current class. This 
    '* function takes no arguments
    '* However, filters can be placed on this function
    Public Function PaymentPoolSupplierCostLines() As IQueryable(Of PaymentPoolSupplierCostLine)
        '- Create the Filters before the Function is called
        '  Check the notes y the class to determine the filter and default sort order
        Dim filterArgs As New FilterArguments()
        ' The new FilterArguments carries the default DeletedDate parameter.
        Return PaymentPoolSupplierCostLines(filterArgs)
    End Function

    '*****************************************
    '*  Protected Function that gets the collection of DbObjects using predefined filters 
    '*  and default sort order of the class. is fired from broadcast events.
    Private Function PaymentPoolSupplierCostLines(ByVal filterArgs As IFilterArguments) As IQueryable(Of PaymentPoolSupplierCostLine)
        Dim listOfObjects As New List(Of PaymentPoolSupplierCostLine)()
        Dim mainSql As String = "SELECT " & _
                         " PaymentPoolSupplierCostLineId" & _
                         ", PaymentPoolId" & _
                         ", CostTypeId" & _
                         ", VarietyId" & _
                         ", SupplierId" & _
                         ", GradeId" & _
                         ", HandlingUnitId" & _
                         ", FruitPerPack" & _
                         ", Rate" & _
                         ", Quantity" & _
                         ", Total" & _
                         ", DeletedDate" & _
                         ", CreatedDateTime" & _
                         ", ConcurTimeStamp" & _
                         " FROM [dbo].[PaymentPoolSupplierCostLine]"
        'Note The RecordInBusinesObject type is filled below and can only access fields availableabove.

        Dim dbResultDataTable As DataTable
        Dim filterSortSQL As String = String.Empty
        Using cmdSelect As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, mainSql, filterSortSQL)
            dbResultDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmdSelect)
        End Using

        Dim dbResultRecord As PaymentPoolSupplierCostLine
        For Each row As DataRow In dbResultDataTable.Rows
            ' Each row becomes its own instance that shares mSysArgs and mDbTransaction.
            dbResultRecord = New PaymentPoolSupplierCostLine(mSysArgs, mDbTransaction)
            dbResultRecord.OpenRecordByDataRow(row)
            listOfObjects.Add(dbResultRecord)
        Next

        ' AsQueryable wraps an in-memory array. Filtering has already happened in SQL, and
        ' later LINQ operators run over the loaded objects, not the database.
        Return listOfObjects.ToArray.AsQueryable
    End Function

#End Region

#Region " Returns A DataTable "

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        Return ListAsDataTable(filterArgs)
    End Function

    '*****************************************
    '*  Retrieves a DataTable of the current class
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim datTable As DataTable
        Dim SelectSql As String
        Dim OrderBySql As String
        Dim GroupBySql As String
        Dim classWhereClause As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCFClient, ISystemArguments.ClientTypeIndex.MySqlClient
                ' Remote clients get the table from DalvaVanProvider; the SQL below is not used
                ' for them.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        ' Only an empty OptionalStringArgument is handled; anything else throws
        ' SystemException before any SQL runs. Unlike FetchList, filterArgs must not be
        ' Nothing here.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                SelectSql = LIST_SQL
                OrderBySql = LIST_SQL_ORDER_BY
                GroupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        'If there is a change to the default sort order then ORDERBY ORDER BY is not used in the orderby clause , replace it with ,
        classWhereClause = CreateWhereFromArrayList(filterArgs)
        ' The WHERE clause built from filterArgs is passed separately from the SELECT and
        ' ORDER BY text.
        Using cmdSelect As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SelectSql, classWhereClause, OrderBySql, GroupBySql)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmdSelect)
        End Using
        Return datTable
    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments())
    End Function


    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim SelectSql As String
        Dim OrderBySql As String
        Dim GroupBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                GroupBySql = ""
                OrderBySql = ""
                ' The LEFT OUTER JOIN keeps lines whose PaymentPoolId has no matching
                ' PaymentPool. Those show a null [Payment Pool] and sort first under SQL
                ' Server's ascending NULL order.
                SelectSql = "SELECT " & _
                            " [dbo].[PaymentPoolSupplierCostLine].PaymentPoolSupplierCostLineId As [ID]" & _
                            ", [dbo].[PaymentPool].PaymentPoolDescription AS [Payment Pool]" & _
                            " FROM [dbo].[PaymentPoolSupplierCostLine] " & _
                             " LEFT OUTER JOIN [dbo].[PaymentPool] ON [dbo].[PaymentPoolSupplierCostLine].PaymentPoolId = [dbo].[PaymentPool].PaymentPoolId"

                OrderBySql = " ORDER BY dbo.PaymentPool.PaymentPoolDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim mywhereClause As String = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, SelectSql, mywhereClause, OrderBySql, GroupBySql)
    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFields(-1) As String
        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function

#End Region

#Region " Returns Other "

    '*****************************************
    '* Returns one of the following depending on the value of the [mSysArgs.ClientType]
    '*      .WFAFClient     : Data In XML
    '*      .WFDSClient     : Data in XmlDocument
    '*      .XMLHTTPClient  : Data in XML
    '*      .WCFClient      : Data in DataSet
    '*      .MySqlClient    : Data in DataSet
    '* Deprecate ListAsDataSet in favour of this function
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        ' No ORDER BY is added on this overload.
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        Dim selectSql As String
        Dim groupBySql As String

        ' Nothing is replaced by a new FilterArguments, which brings the default DeletedDate
        ' parameter.
        If filterArgs Is Nothing Then filterArgs = New BusinessObjects.PaymentPoolSupplierCostLine.FilterArguments

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' INNER JOINs drop any line whose pool, cost type, variety, supplier, grade or
                ' handling unit row is missing, unlike the combo list's LEFT JOIN.
                ' ConcurTimeStamp is returned so grid edits can carry the stamp.
                selectSql = "SELECT" & _
                            " [dbo].[PaymentPoolSupplierCostLine].PaymentPoolSupplierCostLineId AS [ID]" & _
                            ", [dbo].[PaymentPool].PaymentPoolId" & _
                            ", [dbo].[PaymentPool].PaymentPoolDescription AS [Payment Pool]" & _
                            ", [dbo].[CostType].CostTypeId" & _
                            ", [dbo].[CostType].CostTypeDescription AS [Cost Type]" & _
                            ", [dbo].[Variety].VarietyId" & _
                            ", [dbo].[Variety].VarietyDescription AS [Variety]" & _
                            ", [dbo].[Supplier].SupplierId" & _
                            ", [dbo].[Supplier].SupplierDescription AS [Supplier]" & _
                            ", [dbo].[Grade].GradeId" & _
                            ", [dbo].[Grade].GradeDescription AS [Grade]" & _
                            ", [dbo].[HandlingUnit].HandlingUnitId" & _
                            ", [dbo].[HandlingUnit].HandlingUnitDescription AS [Handling Unit]" & _
                            ", [dbo].[PaymentPoolSupplierCostLine].FruitPerPack AS [Fruit Per Pack]" & _
                            ", [dbo].[PaymentPoolSupplierCostLine].Rate AS [Rate]" & _
                            ", [dbo].[PaymentPoolSupplierCostLine].Quantity AS [Quantity]" & _
                            ", [dbo].[PaymentPoolSupplierCostLine].Total AS [Total]" & _
                            ", [dbo].[PaymentPoolSupplierCostLine].DeletedDate AS [Deleted Date]" & _
                            ", [dbo].[PaymentPoolSupplierCostLine].ConcurTimeStamp AS [Concur Time Stamp]" & _
                            " FROM [dbo].[PaymentPoolSupplierCostLine] " & _
                            " INNER JOIN dbo.[PaymentPool] ON [dbo].[PaymentPoolSupplierCostLine].[PaymentPoolId] = dbo.[PaymentPool].[PaymentPoolId]" & _
                            " INNER JOIN dbo.[CostType] ON [dbo].[PaymentPoolSupplierCostLine].[CostTypeId] = dbo.[CostType].[CostTypeId]" & _
                            " INNER JOIN dbo.[Variety] ON [dbo].[PaymentPoolSupplierCostLine].[VarietyId] = dbo.[Variety].[VarietyId]" & _
                            " INNER JOIN dbo.[Supplier] ON [dbo].[PaymentPoolSupplierCostLine].[SupplierId] = dbo.[Supplier].[SupplierId]" & _
                            " INNER JOIN dbo.[Grade] ON [dbo].[PaymentPoolSupplierCostLine].[GradeId] = dbo.[Grade].[GradeId]" & _
                            " INNER JOIN dbo.[HandlingUnit] ON [dbo].[PaymentPoolSupplierCostLine].[HandlingUnitId] = dbo.[HandlingUnit].[HandlingUnitId]"
                groupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim mywhereClause As String = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSql, mywhereClause, orderBySql, groupBySql)
    End Function

    '*****************************************
    '* Returns one of the following depending on the value of the [mSysArgs.ClientType]
    '*      .WFAFClient     : Data In XML
    '*      .WFDSClient     : Data in XmlDocument
    '*      .XMLHTTPClient  : Data in XML
    '*      .WCFClient      : Data in DataSet
    '*      .MySqlClient    : Data in DataSet
    '* Deprecate ListAsDataSet in favour of this function
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCFClient, ISystemArguments.ClientTypeIndex.MySqlClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        ' No fetch names are defined here, so outside WCF and MySql clients this always
        ' throws.
        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    '*****************************************
    '* Executes a Generic Operation 
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, _
                                                      ByVal szData As String, _
                                                      ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCFClient, ISystemArguments.ClientTypeIndex.MySqlClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        ' No local operations exist. Any name returns False with a message instead of
        ' throwing.
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, _
                                             ByVal dsData As System.Data.DataSet, _
                                             ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCFClient, ISystemArguments.ClientTypeIndex.MySqlClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        ' No local operations exist. Any name returns False with a message instead of
        ' throwing.
        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

#End Region

#Region " ListAsXXXX Functions - No filter implies ALL records "

#Region " ListAsXXXX "

    Public Function ListAsPaymentPoolSupplierCostLines() As List(Of PaymentPoolSupplierCostLine)
        '- Create the Filters before the Function is called
        '  Check the notes y the class to determine the filter and default sort order
        Return ListAsPaymentPoolSupplierCostLines(Nothing)
    End Function

    '*****************************************
    '*  Protected Function that gets the collection of DbObjects using predefined filters 
    '*  and default sort order of the class. is fired from broadcast events.
    Private Function ListAsPaymentPoolSupplierCostLines(ByVal filterArgs As IFilterArguments) As List(Of PaymentPoolSupplierCostLine)
        Dim listOfObjects As New List(Of PaymentPoolSupplierCostLine)()

        Dim mainSql As String = "SELECT " & _
                         " PaymentPoolSupplierCostLineId" & _
                         ", PaymentPoolId" & _
                         ", CostTypeId" & _
                         ", VarietyId" & _
                         ", SupplierId" & _
                         ", GradeId" & _
                         ", HandlingUnitId" & _
                         ", FruitPerPack" & _
                         ", Rate" & _
                         ", Quantity" & _
                         ", Total" & _
                         ", DeletedDate" & _
                         ", CreatedDateTime" & _
                         ", ConcurTimeStamp" & _
                         " FROM [dbo].[PaymentPoolSupplierCostLine]"

        Dim dbResultDataTable As DataTable
        Dim filterSortSQL As String = String.Empty
        Using cmdSelect As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, mainSql, filterSortSQL)
            dbResultDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmdSelect)
        End Using

        Dim dbResultRecord As PaymentPoolSupplierCostLine
        For Each row As DataRow In dbResultDataTable.Rows
            dbResultRecord = New PaymentPoolSupplierCostLine(mSysArgs, mDbTransaction)
            dbResultRecord.OpenRecordByDataRow(row)
            listOfObjects.Add(dbResultRecord)
        Next
        ' Returns the List itself, unlike PaymentPoolSupplierCostLines, which returns an
        ' IQueryable.
        Return listOfObjects
    End Function
#End Region

#End Region

#Region " Routines For Child Lists and Grids "

#Region " Child Tables "
#Region " Owned By PaymentPool "

#Region " Returns An IQueryable<> "
    '*****************************************
    '* Retrieves a collection of Objects that are defined as children for the 
    '* current class. This function takes an Integer as argument
    Public Function PaymentPoolSupplierCostLinesByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PaymentPoolSupplierCostLine)
        Dim filterArgs As New FilterArguments()
        ' deletedDate becomes a ">=" lower bound on DeletedDate next to the key match. Every
        ' By... list, combo and count method below follows the same pattern.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolId("=") = value
        Return PaymentPoolSupplierCostLines(filterArgs)
    End Function
#End Region

#Region " Returns a DataTable "
    '*****************************************
    '* Retrieves a DataTable of child records 
    '* defined as children for the 
    '* current class. This function takes an Integer as argument
    Public Function ListAsDataTableByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
#End Region

#Region " ListAsXXXX Functions - No filter implies ALL records "

    '*****************************************
    '* Retrieves a collection of Objects that are defined as children for the 
    '* current class. This function takes an Integer as argument
    Public Function ListAsPaymentPoolSupplierCostLinesByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PaymentPoolSupplierCostLine)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolId("=") = value
        Return ListAsPaymentPoolSupplierCostLines(filterArgs)
    End Function
#End Region

#Region " Returns Other "

    '--- Assign to a dropdownlist control
    Public Function FetchListForComboControlByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#End Region
#Region " Owned By CostType "

#Region " Returns An IQueryable<> "
    '*****************************************
    '* Retrieves a collection of Objects that are defined as children for the 
    '* current class. This function takes an Integer as argument
    Public Function PaymentPoolSupplierCostLinesByCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PaymentPoolSupplierCostLine)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CostTypeId("=") = value
        Return PaymentPoolSupplierCostLines(filterArgs)
    End Function
#End Region

#Region " Returns a DataTable "
    '*****************************************
    '* Retrieves a DataTable of child records 
    '* defined as children for the 
    '* current class. This function takes an Integer as argument
    Public Function ListAsDataTableByCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CostTypeId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
#End Region

#Region " ListAsXXXX Functions - No filter implies ALL records "

    '*****************************************
    '* Retrieves a collection of Objects that are defined as children for the 
    '* current class. This function takes an Integer as argument
    Public Function ListAsPaymentPoolSupplierCostLinesByCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PaymentPoolSupplierCostLine)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CostTypeId("=") = value
        Return ListAsPaymentPoolSupplierCostLines(filterArgs)
    End Function
#End Region

#Region " Returns Other "

    '--- Assign to a dropdownlist control
    Public Function FetchListForComboControlByCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CostTypeId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#End Region
#Region " Owned By Variety "

#Region " Returns An IQueryable<> "
    '*****************************************
    '* Retrieves a collection of Objects that are defined as children for the 
    '* current class. This function takes an Integer as argument
    Public Function PaymentPoolSupplierCostLinesByVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PaymentPoolSupplierCostLine)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId("=") = value
        Return PaymentPoolSupplierCostLines(filterArgs)
    End Function
#End Region

#Region " Returns a DataTable "
    '*****************************************
    '* Retrieves a DataTable of child records 
    '* defined as children for the 
    '* current class. This function takes an Integer as argument
    Public Function ListAsDataTableByVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
#End Region

#Region " ListAsXXXX Functions - No filter implies ALL records "

    '*****************************************
    '* Retrieves a collection of Objects that are defined as children for the 
    '* current class. This function takes an Integer as argument
    Public Function ListAsPaymentPoolSupplierCostLinesByVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PaymentPoolSupplierCostLine)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId("=") = value
        Return ListAsPaymentPoolSupplierCostLines(filterArgs)
    End Function
#End Region

#Region " Returns Other "

    '--- Assign to a dropdownlist control
    Public Function FetchListForComboControlByVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#End Region
#Region " Owned By Supplier "

#Region " Returns An IQueryable<> "
    '*****************************************
    '* Retrieves a collection of Objects that are defined as children for the 
    '* current class. This function takes an Integer as argument
    Public Function PaymentPoolSupplierCostLinesBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PaymentPoolSupplierCostLine)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId("=") = value
        Return PaymentPoolSupplierCostLines(filterArgs)
    End Function
#End Region

#Region " Returns a DataTable "
    '*****************************************
    '* Retrieves a DataTable of child records 
    '* defined as children for the 
    '* current class. This function takes an Integer as argument
    Public Function ListAsDataTableBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
#End Region

#Region " ListAsXXXX Functions - No filter implies ALL records "

    '*****************************************
    '* Retrieves a collection of Objects that are defined as children for the 
    '* current class. This function takes an Integer as argument
    Public Function ListAsPaymentPoolSupplierCostLinesBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PaymentPoolSupplierCostLine)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId("=") = value
        Return ListAsPaymentPoolSupplierCostLines(filterArgs)
    End Function
#End Region

#Region " Returns Other "

    '--- Assign to a dropdownlist control
    Public Function FetchListForComboControlBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#End Region
#Region " Owned By Grade "

#Region " Returns An IQueryable<> "
    '*****************************************
    '* Retrieves a collection of Objects that are defined as children for the 
    '* current class. This function takes an Integer as argument
    Public Function PaymentPoolSupplierCostLinesByGradeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PaymentPoolSupplierCostLine)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId("=") = value
        Return PaymentPoolSupplierCostLines(filterArgs)
    End Function
#End Region

#Region " Returns a DataTable "
    '*****************************************
    '* Retrieves a DataTable of child records 
    '* defined as children for the 
    '* current class. This function takes an Integer as argument
    Public Function ListAsDataTableByGradeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
#End Region

#Region " ListAsXXXX Functions - No filter implies ALL records "

    '*****************************************
    '* Retrieves a collection of Objects that are defined as children for the 
    '* current class. This function takes an Integer as argument
    Public Function ListAsPaymentPoolSupplierCostLinesByGradeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PaymentPoolSupplierCostLine)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId("=") = value
        Return ListAsPaymentPoolSupplierCostLines(filterArgs)
    End Function
#End Region

#Region " Returns Other "

    '--- Assign to a dropdownlist control
    Public Function FetchListForComboControlByGradeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#End Region
#Region " Owned By HandlingUnit "

#Region " Returns An IQueryable<> "
    '*****************************************
    '* Retrieves a collection of Objects that are defined as children for the 
    '* current class. This function takes an Integer as argument
    Public Function PaymentPoolSupplierCostLinesByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PaymentPoolSupplierCostLine)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId("=") = value
        Return PaymentPoolSupplierCostLines(filterArgs)
    End Function
#End Region

#Region " Returns a DataTable "
    '*****************************************
    '* Retrieves a DataTable of child records 
    '* defined as children for the 
    '* current class. This function takes an Integer as argument
    Public Function ListAsDataTableByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
#End Region

#Region " ListAsXXXX Functions - No filter implies ALL records "

    '*****************************************
    '* Retrieves a collection of Objects that are defined as children for the 
    '* current class. This function takes an Integer as argument
    Public Function ListAsPaymentPoolSupplierCostLinesByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PaymentPoolSupplierCostLine)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId("=") = value
        Return ListAsPaymentPoolSupplierCostLines(filterArgs)
    End Function
#End Region

#Region " Returns Other "

    '--- Assign to a dropdownlist control
    Public Function FetchListForComboControlByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#End Region
#Region " Owned By DeletedDate "

#Region " Returns An IQueryable<> "
    '*****************************************
    '* Retrieves a collection of Objects that are defined as children for the 
    '* current class. This function takes a Date as argument
    Public Function PaymentPoolSupplierCostLinesByDeletedDate(ByVal value As Date) As IQueryable(Of PaymentPoolSupplierCostLine)
        Dim filterArgs As New FilterArguments()
        ' Filters on DeletedDate alone, with no parent key.
        filterArgs.DeletedDate(">=") = value
        Return PaymentPoolSupplierCostLines(filterArgs)
    End Function
#End Region

#Region " Returns a DataTable "
    '*****************************************
    '* Retrieves a DataTable of child records 
    '* defined as children for the 
    '* current class. This function takes a Date as argument
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
#End Region

#Region " ListAsXXXX Functions - No filter implies ALL records "

    '*****************************************
    '* Retrieves a collection of Objects that are defined as children for the 
    '* current class. This function takes a Date as argument
    Public Function ListAsPaymentPoolSupplierCostLinesByDeletedDate(ByVal value As Date) As List(Of PaymentPoolSupplierCostLine)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsPaymentPoolSupplierCostLines(filterArgs)
    End Function
#End Region

#Region " Returns Other "

    '--- Assign to a dropdownlist control
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#End Region


#End Region
#Region " RecordCount Functions "

#Region " RecordCountByParentId "

    '*****************************************
    '* Child Table Record Count 
    '* Counts the number of records that belong to the parent record (the one specified by value)
    Public Function RecordCountByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        ' The count uses the same DeletedDate lower bound and key match as the matching list
        ' methods, so the count and the list agree for the same arguments.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolId("=") = value
        Return RecordCount(filterArgs)
    End Function

    '*****************************************
    '* Child Table Record Count 
    '* Counts the number of records that belong to the parent record (the one specified by value)
    Public Function RecordCountByCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CostTypeId("=") = value
        Return RecordCount(filterArgs)
    End Function

    '*****************************************
    '* Child Table Record Count 
    '* Counts the number of records that belong to the parent record (the one specified by value)
    Public Function RecordCountByVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId("=") = value
        Return RecordCount(filterArgs)
    End Function

    '*****************************************
    '* Child Table Record Count 
    '* Counts the number of records that belong to the parent record (the one specified by value)
    Public Function RecordCountBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId("=") = value
        Return RecordCount(filterArgs)
    End Function

    '*****************************************
    '* Child Table Record Count 
    '* Counts the number of records that belong to the parent record (the one specified by value)
    Public Function RecordCountByGradeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId("=") = value
        Return RecordCount(filterArgs)
    End Function

    '*****************************************
    '* Child Table Record Count 
    '* Counts the number of records that belong to the parent record (the one specified by value)
    Public Function RecordCountByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId("=") = value
        Return RecordCount(filterArgs)
    End Function

    '*****************************************
    '* Child Table Record Count 
    '* Counts the number of records that belong to the parent record (the one specified by value)
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments()
        ' Counts by DeletedDate alone, with no parent key.
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function


#End Region

#End Region

#End Region

#End Region

#Region " Constructors "

    Public Sub New()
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
        ' ClassNameAsWords feeds the "Unable to delete" text in DeleteRecord.
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

#Region " Record Data "

    Public Overrides Function GetOpenRecordSelect() As String
        ' The full column list, kept in step with FieldNames.ToArray and mDataTableInit.
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' No row exists yet, so a blank one is created before copying.
            If mDataRow Is Nothing Then
                NewData()
            End If
            ' The row must be filled first, because the next three lines read their values
            ' from it.
            RecordDataToDataRow(value, mDataRow)
            ' OldId takes the incoming key so that a later UPDATE targets that key.
            OldId = Me.ID
            ' A key of 0 marks the data as unsaved, so the next save is an INSERT.
            mbIsNew = (CInt(mDataRow("PaymentPoolSupplierCostLineId")) = 0)
            RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        With mDataTable
            ' Defaults: key 0 means not saved yet, and foreign keys of -1 mean not chosen; the
            ' related-object getters rely on -1. DeletedDate starts at EmptyDateValue, meaning
            ' active, and CreatedDateTime starts as DBNull.
            Dim column As DataColumn = New DataColumn("PaymentPoolSupplierCostLineId", GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New DataColumn("CostTypeId", GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New DataColumn("VarietyId", GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New DataColumn("SupplierId", GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New DataColumn("GradeId", GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New DataColumn("HandlingUnitId", GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New DataColumn("FruitPerPack", GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn("Rate", GetType(Decimal))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn("Quantity", GetType(Decimal))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn("Total", GetType(Decimal))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn("DeletedDate", GetType(DateTime))
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)
            column = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(column)
            column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            ' A DefaultValue of Nothing leaves the column DBNull on new rows, which the getter
            ' reports as Nothing.
            column.DefaultValue = Nothing
            .Columns.Add(column)
        End With
    End Sub

#End Region

#Region " FilterArguments Class "

    ''' <summary>
    ''' Every new instance carries the DeletedDate parameter added in its constructor. Methods
    ''' below that start from New FilterArguments inherit it.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region " Filter Argument Properties "


#Region " Primary Key Filter Properties "

        ''' <summary>
        ''' arithOperator picks the comparison and defaults to "=". The getter returns only the
        ''' value, not the operator.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentPoolSupplierCostLineId")
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "PaymentPoolSupplierCostLineId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

#End Region

#Region " PaymentPoolId Property "
        Public Property PaymentPoolId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property

#End Region
#Region " CostTypeId Property "
        Public Property CostTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CostTypeId")
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "CostTypeId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

#End Region
#Region " VarietyId Property "
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId")
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

#End Region
#Region " SupplierId Property "
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierId")
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

#End Region
#Region " GradeId Property "
        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "GradeId")
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

#End Region
#Region " HandlingUnitId Property "
        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "HandlingUnitId")
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

#End Region
#Region " FruitPerPack Property "
        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FruitPerPack")
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "FruitPerPack", DbType.Int32, Value, arithOperator)
            End Set
        End Property

#End Region
#Region " Rate Property "
        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Rate")
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, "Rate", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

#End Region
#Region " Quantity Property "
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Quantity")
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

#End Region
#Region " Total Property "
        Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Total")
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, "Total", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

#End Region
#Region " DeletedDate Property "
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate")
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of a DeletedDate range in one call.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

#End Region
#Region " CreatedDateTime Property "
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime")
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

#End Region
#Region " ConcurTimeStamp Property "
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp")
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property

#End Region


#End Region

        Public Sub New()
            'This code will by default add an DeletedDate = Constants.EmptyDateValue filter to all List and record count queries
            'REM - Remove or comment this line out if the table does not support deleted dates
            MyBase.AddDefaultDeletedDateParameter(BusinessObjects.PaymentPoolSupplierCostLine.TABLE_NAME, "DeletedDate")
        End Sub
    End Class

#End Region

#Region " FieldNames Class "

    Public Class FieldNames

        Public Const Id As String = "PaymentPoolSupplierCostLineId"
        Public Const PaymentPoolSupplierCostLineId As String = "PaymentPoolSupplierCostLineId"
        Public Const PaymentPoolId As String = "PaymentPoolId"
        Public Const CostTypeId As String = "CostTypeId"
        Public Const VarietyId As String = "VarietyId"
        Public Const SupplierId As String = "SupplierId"
        Public Const GradeId As String = "GradeId"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const Rate As String = "Rate"
        Public Const Quantity As String = "Quantity"
        Public Const Total As String = "Total"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Every column is selected, including ConcurTimeStamp, so a loaded object has the
        ''' stamp its next UPDATE needs.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " & _
                         " PaymentPoolSupplierCostLineId" & _
                         ", PaymentPoolId" & _
                         ", CostTypeId" & _
                         ", VarietyId" & _
                         ", SupplierId" & _
                         ", GradeId" & _
                         ", HandlingUnitId" & _
                         ", FruitPerPack" & _
                         ", Rate" & _
                         ", Quantity" & _
                         ", Total" & _
                         ", DeletedDate" & _
                         ", CreatedDateTime" & _
                         ", ConcurTimeStamp" & _
                         " FROM [dbo].[PaymentPoolSupplierCostLine]"

        Public Sub New()
        End Sub

        Public Shared Function ToArray() As String()
            ' Same order as OpenRecordSelect and mDataTableInit. GetFieldNames and InitDataRow
            ' use this list. The first entry is the same text as the Id constant.
            Dim fields As String() = New String() {"PaymentPoolSupplierCostLineId", PaymentPoolId, CostTypeId, VarietyId, SupplierId, GradeId, HandlingUnitId, FruitPerPack, Rate, Quantity, Total, DeletedDate, CreatedDateTime, ConcurTimeStamp}
            Return fields
        End Function
    End Class

#End Region


End Class
