' Maps rows of the [dbo].[FruitLabel] table onto a business object whose values live in one
' DataRow (mDataRow), with nested types for typed filters and for column names. Reads build a
' FilterArguments set, which base-class helpers turn into a WHERE clause; single records are
' opened into mDataRow, and lists come back as DataTables or as new FruitLabel objects that share
' this object's system arguments and transaction. A local save runs field validation and a
' database uniqueness and timestamp check, then sends one INSERT or UPDATE batch whose output
' parameters write the new key and row version back into mDataRow. A local delete first counts the
' Product records that use the label, and reactivation clears DeletedDate and then reactivates
' matching Products. For Compact and Silverlight client types, saving, deleting, ListAsDataTable,
' FetchDataSet and the generic operations are handed to DalvaVanProvider instead of running SQL
' here.
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports System.Runtime.Serialization
Imports System.Linq
Imports System.ComponentModel

Imports System.ComponentModel.DataAnnotations

''' <summary>
''' Business object for one fruit label record; every property reads or writes a column of mDataRow,
''' so a column name, its DataColumn in mDataTableInit and its SQL column must agree.
''' </summary>
<DataContract>
Public Class FruitLabel
    Inherits Torvovia.Core.BaseBusinessClass
    Implements IFileImportObjectValidator
    Implements ICharacteristicType

    ''' <summary>
    ''' Name of the description column; used both as the DataRow column name and as the SQL
    ''' parameter name, so it must stay equal to FieldNames.FruitLabelDescription.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "FruitLabelDescription"
    ''' <summary>
    ''' Bracketed, schema-qualified table name passed to every filter call, so filters are keyed to
    ''' this table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[FruitLabel]"

    ''' <summary>
    ''' Typed filter set for this table; each property setter records one condition (table, column,
    ''' DbType, value, operator) that the base class later turns into a WHERE clause.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

#Region "Filter Parameters"

        ''' <summary>
        ''' The optional argument is the comparison operator, so `.Id("&lt;&gt;") = 5` records the
        ''' condition FruitLabelId &lt;&gt; 5; the getter returns 0 when no Id condition is set.
        ''' </summary>
        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FruitLabelId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FruitLabelId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' String filters use DbType.AnsiString; the getter returns an empty string when no
        ''' condition is set.
        ''' </summary>
        Public Property [FruitLabelCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FruitLabelCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.FruitLabelCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [FruitLabelDescription](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FruitLabelDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.FruitLabelDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [Plu](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Plu, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Plu, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [Databar](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Databar, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Databar, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The getter falls back to Date.MinValue when no DeletedDate condition is set.
        ''' </summary>
        Public Property [DeletedDate](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Records a from/to range on DeletedDate through the base SetDateRange helper rather than
        ''' a single-operator condition.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same range helper as DeletedDateRangeSet, applied to the creation timestamp column.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary condition on the row version; IsTimeStampCurrent sets it together with an Id
        ''' condition to test whether the stored row still carries the version this object loaded.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Every new filter set starts with the base default DeletedDate parameter; callers that
        ''' want only their own conditions call ClearFilterParameters first, while methods that use
        ''' a fresh set without clearing keep it.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class


#Region "Field Names"

    ''' <summary>
    ''' Column-name constants shared by the SQL text, the DataTable columns and the filters.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' Alias so generic code can ask for the key column as Id.
        ''' </summary>
        Public Const [Id] As String = FieldNames.FruitLabelId
        Public Const FruitLabelId As String = "FruitLabelId"
        Public Const FruitLabelCode As String = "FruitLabelCode"
        Public Const FruitLabelDescription As String = "FruitLabelDescription"
        ''' <summary>
        ''' The property is Plu but the SQL column and DataColumn are named PLU.
        ''' </summary>
        Public Const Plu As String = "PLU"
        Public Const Databar As String = "Databar"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Column order here matches ToArray, and the whole statement is what GetOpenRecordSelect
        ''' and both object-list builders run.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  FruitLabelId, FruitLabelCode, FruitLabelDescription, PLU, Databar, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FruitLabel]"

        ''' <summary>
        ''' Used by InitDataRow and GetFieldNames as the full list of persisted columns, in the same
        ''' order as OpenRecordSelect.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {FruitLabelId, FruitLabelCode, FruitLabelDescription, Plu, Databar, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class
#End Region

    ''' <summary>
    ''' Shadows the base constant of the same name, so ValidateRecordUsingDatabase reports this text
    ''' for a stale timestamp.
    ''' </summary>
    Private Shadows Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Turns a property referenced in a filter expression into its column name; both
    ''' DescriptionField and the FruitLabelDescription name map to the description column, and any
    ''' other name, such as SkipDbUniquesness, throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            ' The key property is declared as ID, so the match is on that upper-case spelling.
            Case "ID"
                Return FieldNames.FruitLabelId
            Case "FruitLabelCode"
                Return FieldNames.FruitLabelCode
            Case DISPLAY_FIELDNAME, "DescriptionField"
                Return FieldNames.FruitLabelDescription
            Case "Plu"
                Return FieldNames.Plu
            Case "Databar"
                Return FieldNames.Databar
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

    ''' <summary>
    ''' Listing query with display aliases containing spaces; ListAsDataTable adds the WHERE and the
    ''' ORDER BY below.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT FruitLabelId, FruitLabelCode As [Fruit Label Code], FruitLabelDescription As [Fruit Label Description] FROM [dbo].[FruitLabel]"
    ''' <summary>
    ''' Sorted by description, e.g. " ORDER BY FruitLabelDescription".
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY " & FieldNames.FruitLabelDescription
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Lets base-class code create a filter set of the right type without knowing this class.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FruitLabel.FilterArguments
    End Function

    ''' <summary>
    ''' Human-readable class name; NewCommon also copies it into ClassNameAsWords, which appears in
    ''' delete messages.
    ''' </summary>
    Public Const ClassNameToText As String = "Fruit Label"

    Public ReadOnly Property DisplayClassName As String Implements ICharacteristicType.DisplayClassName
        Get
            Return ClassNameToText
        End Get
    End Property

    ''' <summary>
    ''' Returns False unconditionally, so the base generic UI is turned off for this type.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Shows the label by its code, e.g. a label with code "A12" prints as "A12".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The builder starts empty, so the result is just FruitLabelCode as text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New StringBuilder

            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(FruitLabelCode)

            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Lookups by the user-facing key use the code column.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String Implements ICharacteristicType.FindMember
        Get
            Return FieldNames.FruitLabelCode
        End Get
    End Property
    ''' <summary>
    ''' Key column name used by base-class code and by ICharacteristicType.PrimaryKeyId.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String Implements ICharacteristicType.PrimaryKeyId
        Get
            Return FieldNames.FruitLabelId
        End Get
    End Property

    ''' <summary>
    ''' Bound controls store the key column value and show the description column (DisplayMember
    ''' below).
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.FruitLabelId
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Defers to the base implementation; kept as an override point.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

    ''' <summary>
    ''' Exposes TABLE_NAME; GetMaxTimestamp builds its query from this value.
    ''' </summary>
    Public Overrides ReadOnly Property TableName As String Implements ICharacteristicType.TableName
        Get
            Return TABLE_NAME
        End Get
    End Property

#Region "Database Fields"

#Region "FruitLabelCode"
    ''' <summary>
    ''' Gets or sets the Code.
    ''' </summary>
    ''' <value>Code is a String value with a maximum size of 10.</value>
    ''' <returns>Returns a String value.</returns>
    <DisplayName("Code")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.FruitLabelCode)>
    <System.ComponentModel.DataAnnotations.StringLength(10)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Code is required")>
    Public Property FruitLabelCode As String
        Get
            ' Reads the DataRow value directly; mDataTableInit gives the column an empty-string
            ' default so a new row returns "" instead of DBNull.
            Return mDataRow(FieldNames.FruitLabelCode)
        End Get
        Set(value As String)
            ' VB Trim turns Nothing into "" and strips surrounding spaces, so "  A12 " is stored
            ' as "A12" and an all-space code becomes "" and fails ValidateRecord.
            mDataRow(FieldNames.FruitLabelCode) = Trim(value)
        End Set
    End Property
#End Region


#Region "DescriptionField"
    ''' <summary>
    ''' Gets or sets the Description.
    ''' </summary>
    ''' <value>Description is a String value with a maximum size of 50.</value>
    ''' <returns>Returns a String value.</returns>
    <DisplayName("Description")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.FruitLabelDescription)>
    <System.ComponentModel.DataAnnotations.StringLength(50)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")>
    Public Property DescriptionField As String Implements ICharacteristicType.DescriptionField
        Get
            ' Backed by the column named DISPLAY_FIELDNAME, which is the FruitLabelDescription
            ' column.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(value As String)
            ' Trimmed like the code, so a description of only spaces is stored as "" and is
            ' rejected by ValidateRecord.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property
#End Region


#Region "Plu"
    ''' <summary>
    ''' Gets or sets the PLU.
    ''' </summary>
    ''' <value>PLU is a String value with a maximum size of 50.</value>
    ''' <returns>Returns a String value.</returns>
    <DisplayName("PLU")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.Plu)>
    <System.ComponentModel.DataAnnotations.StringLength(50)>
    Public Property Plu As String
        Get
            ' Optional field; the DataColumn defaults to "" and no validation rule checks it.
            Return mDataRow(FieldNames.Plu)
        End Get
        Set(value As String)
            ' Trimmed before storing, and VB Trim maps Nothing to "".
            mDataRow(FieldNames.Plu) = Trim(value)
        End Set
    End Property
#End Region

#Region "Databar"
    ''' <summary>
    ''' Gets or sets the Databar.
    ''' </summary>
    ''' <value>Databar is a String value with a maximum size of 50.</value>
    ''' <returns>Returns a String value.</returns>
    <DisplayName("Databar")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.Databar)>
    <System.ComponentModel.DataAnnotations.StringLength(50)>
    Public Property Databar As String
        Get
            ' Optional field with an empty-string default, read straight from the row.
            Return mDataRow(FieldNames.Databar)
        End Get
        Set(value As String)
            ' Trimmed before storing, and VB Trim maps Nothing to "".
            mDataRow(FieldNames.Databar) = Trim(value)
        End Set
    End Property
#End Region

#Region "DeletedDate"
    ''' <summary>
    ''' Gets or sets the deleted date.
    ''' </summary>
    ''' <value>DeletedDate is a Date value.</value>
    ''' <returns>Returns a Date value.</returns>
    <DisplayName("Deleted Date")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            ' Never DBNull for rows built here, because the column default is EmptyDateValue and
            ' AddNew sets it as well.
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(value As Date)
            ' A Date left at Nothing equals Date.MinValue; it is turned into EmptyDateValue so
            ' "not deleted" is always stored as that one value.
            If value = Date.MinValue Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            ' Keeps RecordIsDeleted in step with the column: EmptyDateValue means active, any
            ' other date means soft-deleted.
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property
#End Region


#Region "CreatedDateTime"
    ''' <summary>
    ''' Gets the date and time this record was created.
    ''' </summary>
    ''' <value>CreatedDateTime is a Date value.</value>
    ''' <returns>Returns a Date value.</returns>
    <DisplayName("Created Date Time")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' The column has no default, so a row that was never stamped is DBNull; the getter
            ' then returns Nothing, which for a Date is Date.MinValue.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                ' CreatedDateTime is not in the INSERT column list or the parameters, so the value
                ' AddNew puts in the row is never sent to the table.
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property
#End Region


#Region "ConcurTimeStamp"
    ''' <summary>
    '''  Set and Read TimeStamp.
    ''' </summary>
    ''' <value>ConcurTimeStamp is a Byte array value.</value>
    ''' <returns>Returns a Byte array value.</returns>
    <System.ComponentModel.DisplayName("Concur Time Stamp")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' Returns Nothing before the first save, since the column default is Nothing and the
            ' row version only arrives through the save's output parameter or when a record is
            ' loaded.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(value As Byte())
            ' Overwritten after every successful save so the next UPDATE's WHERE matches the
            ' version now stored.
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property
#End Region

#End Region

    ''' <summary>
    ''' Runs a fresh query on every read, using this label's ID and its CreatedDateTime as the date
    ''' argument, on the same system arguments and transaction.
    ''' </summary>
    Public ReadOnly Property Products As List(Of Product)
        Get
            Dim prod As New Product(mSysArgs, mDbTransaction)
            Return prod.ListAsProductsByFruitLabelId(CType(Me.ID, Integer), Me.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Starts a blank insert: the new-record flag, OldId 0 and a fresh row from CreateDataRow mean
    ''' the next SaveRecord builds an INSERT.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()

        ' Stamps creation time and marks the record active, since CreatedDateTime has no column
        ' default.
        mDataRow.Item(FieldNames.CreatedDateTime) = Date.Now
        mDataRow.Item(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub
    ''' <summary>
    ''' Keeps every current value but clears the key and marks the object new, so the next
    ''' SaveRecord inserts a copy under a new identity value.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow.Item(FieldNames.FruitLabelId) = 0
    End Sub

    ''' <summary>
    ''' Passes the filter set straight to the base implementation.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' DBNull counts as not found without a query; any other value is matched against the key
    ''' column only.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If
        Dim filterArgs As New FruitLabel.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = value
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Builds a template row from a new FruitLabel's table, so the base overload can apply this
    ''' class's column types and defaults to the given row for the columns in FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim dr As DataRow = (New FruitLabel(mSysArgs, mDbTransaction)).mDataTable.NewRow
        InitDataRow(dataRow, dr, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Generic base lookup fixed to an Integer key.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' CInt(Nothing) is 0, so both Nothing and 0 return INVALID_OBJECT without a query; a value
    ''' CInt cannot convert throws.
    ''' </summary>
    Public Overloads Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult Implements ICharacteristicType.OpenRecord
        If CInt(value) = 0 Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.INVALID_OBJECT,
       "Unable to open record where Id has not been specified.")
        Dim args As New FruitLabel.FilterArguments
        With args
            .ClearFilterParameters()
            .Id() = value
        End With
        ' The only condition is the key, since ClearFilterParameters ran before it was set.
        Return OpenRecordByFilterArguments(args)
    End Function
    ''' <summary>
    ''' Passes straight through to the base implementation.
    ''' </summary>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Opens the record whose code equals the given text exactly; ValidateRecordForImport relies on
    ''' this.
    ''' </summary>
    Public Function OpenRecordByFruitLabelCode(ByVal fruitLabelCode As String) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As New FruitLabel.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .FruitLabelCode("=") = fruitLabelCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' True when any row has exactly this code.
    ''' </summary>
    Public Function RecordExistsForFruitLabelCode(ByVal fruitLabelCode As String) As Boolean
        Dim filterArgs As New FruitLabel.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .FruitLabelCode("=") = fruitLabelCode
        End With
        Return RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' Passes straight through to the base implementation.
    ''' </summary>
    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The action is fixed from the new-record flag before anything runs, so both the audit and the
    ''' broadcast report INSERT or UPDATE as it was at the start of the call.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim rc As IMethodResult = New MethodResult, action As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.INSERT
        Else
            action = IObjectEvents.zalbeRexAction.UPDATE
        End If

        ' Compact and Silverlight clients hand the whole save to DalvaVanProvider. For them, none
        ' of the validation, uniqueness or timestamp checks below run in this process.
        Select Case mSysArgs.ClientType
            ' On success DalvaVanProvider's verdict is final and the broadcast uses the current
            ' ID; on failure its error text is left in ErrorMessage.
            Case ISystemArguments.ClientTypeIndex.COMPACT, ISystemArguments.ClientTypeIndex.SILVERLIGHT
                Dim clientResult As New Torvovia.Core.MethodResult
                With clientResult
                    If mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) = True Then
                        If broadCastEvents Then
                            Broadcast(action, ID)
                        End If
                        .Result = IMethodResult.MethodResultStatus.OK
                    Else
                        .Result = IMethodResult.MethodResultStatus.FAIL
                    End If
                End With
                Return clientResult

        End Select

        ' Cleared first so only a concurrency miss in this call leaves it set.
        ReOpenRequired = False
        ' Field rules run first, then the overridable database checks add to the same list, so the
        ' caller gets every problem at once.
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        'Hook so that subclasses can check for uniqueness in db....
        ValidateRecordUsingDatabase(errors)
        ' Any error, including a duplicate code or a stale timestamp, stops the save before a
        ' command is built.
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' Checked after validation, so even an unchanged record pays for the uniqueness and
        ' timestamp queries, but nothing is written.
        If HasChanges = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        End If

        Try
            ' mbIsNew is passed as the insert flag, so the INSERT/UPDATE choice and the parameter
            ' directions agree.
            Dim cmd As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' Zero rows written means the UPDATE's WHERE matched nothing, e.g. another user saved
            ' and moved the timestamp on; the caller is told to reload through ReOpenRequired.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.CONCURRENCY_ERROR)
            Else
                If mbIsNew Then
                    ' The INSERT batch returns SCOPE_IDENTITY() in ReturnId, which replaces the 0
                    ' key of the new row.
                    mDataRow.Item(FieldNames.FruitLabelId) = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                End If

                ' The constant is non-empty, so the new row version is always copied back for the
                ' next update to match.
                If FieldNames.ConcurTimeStamp.Length > 0 Then
                    mDataRow.Item(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                End If

                ' Written only after the command succeeds, and before AcceptChanges.
                SaveRecordAudit(action)

            End If

            ' Accepts the row's pending changes as its new original values after the write.
            mDataRow.AcceptChanges()

            If broadCastEvents Then
                Me.Broadcast(action, Me.ID)
            End If

            ' OldId becomes the key the next UPDATE uses as @WhereId and the key
            ' IsTimeStampCurrent checks against.
            OldId = ID
            mbIsNew = False

            rc.Result = IMethodResult.MethodResultStatus.OK
        Catch ex As Exception
            ' Any exception from building or running the command is turned into a failed result
            ' with this caption; the row keeps its unsaved state.
            rc = New MethodResult("Error Saving Fruit Label", ex)
        End Try

        Return rc

    End Function

    ''' <summary>
    ''' Applies a client's checked-list edits: values in checkedValues lead to inserts when a lookup
    ''' finds nothing, and values in unCheckedValues lead to forced deletes of existing rows.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject,
                                    ByVal parentObjectTypeName As String,
                                    ByVal parentId As Object,
                                    ByVal checkedValues() As Object,
                                    ByVal unCheckedValues() As Object,
                                    optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

        'Call gets from checkListbox on client - checkedValues are all items checked
        'unCheckedValues are all items unchecked

        Select Case mSysArgs.ClientType
            ' Remote client types pass every argument to DalvaVanProvider and report only its
            ' success or failure.
            Case ISystemArguments.ClientTypeIndex.COMPACT, ISystemArguments.ClientTypeIndex.SILVERLIGHT
                Dim clientResult As New Torvovia.Core.MethodResult
                With clientResult
                    If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me,
                                                                    parentObjectTypeName,
                                                                    parentId,
                                                                    checkedValues,
                                                                    unCheckedValues,
                                                                    optionalArgument,
                                                                    .ErrorMessage) Then
                        .Result = IMethodResult.MethodResultStatus.OK
                    Else
                        .Result = IMethodResult.MethodResultStatus.FAIL
                    End If
                End With
                Return clientResult
        End Select

        ' CType to Integer throws here if the parent key is not numeric.
        Dim myId As Integer = CType(parentId, Integer)
        Dim filterArgs As New FruitLabel.FilterArguments

        With filterArgs
            'Add Checked Items
            For iCount As Integer = 0 To checkedValues.Length - 1
                Dim checkedIdValue As Integer = CInt(checkedValues(iCount))
                .ClearFilterParameters()

                ' The first save that does not return OK ends the whole call, leaving later values
                ' unprocessed.
                If RecordExists(filterArgs) = False Then
                    Me.AddNew()
                    Dim rc As Torvovia.Interfaces.IMethodResult = Me.SaveRecord(False)
                    If rc.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                        Return rc
                    End If
                End If
            Next

            'Remove unchecked items
            For iCount As Integer = 0 To unCheckedValues.Length - 1
                Dim unCheckedIdValue As Integer = CInt(unCheckedValues(iCount))
                .ClearFilterParameters()
                ' Targets one record by key for each unchecked value.
                .Id = unCheckedIdValue
                If RecordExists(filterArgs) Then
                    Dim rc As Torvovia.Interfaces.IMethodResult
                    ' EnforceDelete stays True on this object after the loop, so later deletes
                    ' through it do not take DeleteRecord's early return.
                    Me.EnforceDelete = True
                    ' Deleted without broadcasting and with warnings ignored; the first failure is
                    ' returned at once.
                    rc = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If rc.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                        Return rc
                    End If
                End If
            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
    End Function

    ''' <summary>
    ''' Defers to the base change tracking; SaveRecord uses it to skip a write when nothing changed.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Return Insert or update Db Command 
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database,
                                                         ByVal bIsInsert As Boolean) As DbCommand
        ' The statement kind follows mbIsNew, while parameter directions follow bIsInsert;
        ' SaveRecord passes mbIsNew for both so they match.
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        ' Parameters are added after the SQL text exists, because they are bound to the command
        ' object the text created.
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    ''' <summary>
    ''' Create an insert DBCommand object.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand

        ' Only code, description, PLU, Databar and DeletedDate are inserted; the key and row
        ' version come back through output parameters in the same batch.
        Dim myDbCommand As DbCommand
        Dim sb As New StringBuilder

        'Sql Command construction...
        '--------------------------
        'INSERT INTO [dbo].[FruitLabel](FruitLabelCode, FruitLabelDescription, PLU, Databar, DeletedDate)
        'VALUES(@FruitLabelCode, @FruitLabelDescription, @PLU, @Databar, @DeletedDate);
        '
        'SELECT    @ReturnId = SCOPE_IDENTITY(), 
        '@ConcurTimeStamp= ConcurTimeStamp FROM [dbo].[FruitLabel] WHERE FruitLabelId= SCOPE_IDENTITY()
        '--------------------------

        sb.Append("INSERT INTO [dbo].[FruitLabel](")
        sb.Append(FieldNames.FruitLabelCode)
        sb.Append(", " & FieldNames.FruitLabelDescription)
        sb.Append(", " & FieldNames.Plu)
        sb.Append(", " & FieldNames.Databar)
        sb.Append(", " & FieldNames.DeletedDate)
        sb.Append(") VALUES(")
        sb.Append(" @" & FieldNames.FruitLabelCode)
        sb.Append(", @" & FieldNames.FruitLabelDescription)
        sb.Append(", @" & FieldNames.Plu)
        sb.Append(", @" & FieldNames.Databar)
        sb.Append(", @" & FieldNames.DeletedDate)
        ' SCOPE_IDENTITY() returns the identity made by this batch's INSERT, so concurrent inserts
        ' by other sessions do not change the key read back.
        sb.Append(");" &
                  " SELECT @ReturnId = SCOPE_IDENTITY(), " &
                  "@ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FruitLabel] WHERE FruitLabelId= SCOPE_IDENTITY()")

        ' The text contains no values, only @ placeholders filled by
        ' SaveRecordDbCommandCreateAddParameters.
        myDbCommand = myDb.GetSqlStringCommand(sb.ToString)

        Return myDbCommand

    End Function

    ''' <summary>
    ''' Create an update DBCommand object.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        ' The SET list comes from the base SaveRecordUpdateSQLGet; the WHERE ties the write to
        ' both the loaded key and the loaded row version.
        Dim myDbCommand As DbCommand
        Dim sb As New StringBuilder

        'Sql Command construction...
        '-----------------------------------
        'UPDATE [dbo].[FruitLabel] SET <changed fields>
        'WHERE FruitLabelId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp;
        '
        'SELECT @ReturnId = @WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FruitLabel] 
        'WHERE FruitLabelId = @WhereId
        '------------------------------------

        sb.Append("UPDATE [dbo].[FruitLabel] SET ")

        sb.Append(SaveRecordUpdateSQLGet())

        ' If another writer changed the row since it was loaded, its timestamp differs, no row
        ' matches, and SaveRecord reports CONCURRENCY_ERROR.
        sb.Append(" WHERE FruitLabelId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT reads the new row version into @ConcurTimeStamp and echoes the key
        ' into @ReturnId, matching the INSERT batch's outputs.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp " &
                  "FROM [dbo].[FruitLabel] WHERE FruitLabelId=@WhereId")

        myDbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' OldId, not the current ID, picks the row, so changing ID on a loaded record does not
        ' move the update to another row.
        myDb.AddInParameter(myDbCommand, "WhereId", System.Data.DbType.Int32, OldId)

        Return myDbCommand

    End Function

    ''' <summary>
    ''' Adds one input parameter per inserted column, named to match the @ placeholders, plus the
    ''' row-version and key outputs.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database,
                                                            ByVal myDbCommand As DbCommand,
                                                            ByVal bIsInsert As Boolean)
        'Parameter creation for both insert and update
        myDb.AddInParameter(myDbCommand, FieldNames.FruitLabelCode, DbType.String, FruitLabelCode())
        ' The description is sent under DISPLAY_FIELDNAME, which matches @FruitLabelDescription in
        ' the INSERT text.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, DescriptionField())
        myDb.AddInParameter(myDbCommand, FieldNames.Plu, DbType.String, Plu())
        myDb.AddInParameter(myDbCommand, FieldNames.Databar, DbType.String, Databar())
        ' DeletedDate is always sent, so a soft delete or reactivation is just a normal save with
        ' a different date.
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate())

        'TimeStamp
        Dim k As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.
                Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
        ' The command is cast to SqlCommand to add a SqlDbType.Binary parameter, so this path
        ' needs the SQL Server client and throws InvalidCastException with any other provider; the
        ' size argument is passed as written.
        If bIsInsert Then
            ' On insert there is no old version to compare, so the parameter only receives the new
            ' one.
            k.Direction = ParameterDirection.Output
        Else
            ' On update the loaded version goes in for the WHERE comparison and the SELECT
            ' overwrites it with the new version.
            k.Direction = ParameterDirection.InputOutput
            k.Value = ConcurTimeStamp
        End If

        ' Filled by both batches: the new identity on insert, @WhereId on update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub


    ''' <summary>
    ''' Validates the data values in this object.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)

        ' Checks only that the two required texts are present; lengths and uniqueness are handled
        ' elsewhere.
        Dim errors As New List(Of Torvovia.Interfaces.IValidateRecordResult)

        ' Because the setters trim, a code entered as spaces is empty here and reported against
        ' the FruitLabelCode field.
        If String.IsNullOrEmpty(FruitLabelCode) Then errors.Add(New Torvovia.Core.ValidateRecordResult(FruitLabel.FieldNames.FruitLabelCode, "Code must be specified."))
        If String.IsNullOrEmpty(DescriptionField()) Then errors.Add(New Torvovia.Core.ValidateRecordResult(FruitLabel.DISPLAY_FIELDNAME, "Description must be specified."))

        Return errors

    End Function

    ''' <summary>
    ''' Overridable hook run by SaveRecord after ValidateRecord, adding to the same error list.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
        Dim args As New FruitLabel.FilterArguments
        With args
            .ClearFilterParameters()
            .FruitLabelCode("=") = Me.FruitLabelCode
            ' Excludes this record's own key, so re-saving a label with its unchanged code is not
            ' a clash; for a new record the key is 0, so any row with the same code counts.
            .Id("<>") = Me.ID
        End With
        ' Example: saving a new label with code "A12" while row 7 has "A12" gives a count of 1 and
        ' a duplicate-code error.
        If RecordCount(args) > 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.FruitLabelCode, "A record with this Code already exists.  " &
                                        "Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        ' Catches a stale copy before the write is tried; the UPDATE's own WHERE remains the final
        ' check.
        If Me.IsTimeStampCurrent = False Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean

        ' The constant is non-empty, so the check always goes on to query the table.
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If

        Dim filterArgs As New FruitLabel.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Uses the loaded key and the loaded version, the same pair the UPDATE's WHERE
            ' compares.
            .Id() = OldId()
            .ConcurTimeStamp() = Me.ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterArgs)
    End Function


    ''' <summary>
    ''' Delete record from database
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object,
                                  ByVal broadCastEvents As Boolean,
                                  ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Equals(0) is true only for a boxed Integer zero; a zero of another type passes on to
        ' OpenRecord, whose CInt check then returns INVALID_OBJECT.
        If value.Equals(0) Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.INVALID_OBJECT,
                "Unable to delete " & Me.ClassNameAsWords & " & record where " & FieldNames.FruitLabelId & " has not been specified.")

        Dim rc As Torvovia.Interfaces.IMethodResult
        Select Case mSysArgs.ClientType
            ' Remote client types send the key, the warning flag and the current EnforceDelete
            ' setting to DalvaVanProvider, broadcasting DELETE only on success.
            Case ISystemArguments.ClientTypeIndex.COMPACT, ISystemArguments.ClientTypeIndex.SILVERLIGHT
                rc = New Torvovia.Core.MethodResult
                With rc
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me,
                                                             value,
                                                             ignoreWarnings,
                                                             Me.EnforceDelete,
                                                             .ErrorMessage) Then
                        If broadCastEvents Then
                            Me.Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
                        End If
                        .Result = IMethodResult.MethodResultStatus.OK
                    Else
                        .Result = IMethodResult.MethodResultStatus.FAIL
                    End If
                End With
                Return rc
        End Select

        Try
            ' Loads the record into this object, which also fills DeletedDate for the check that
            ' follows.
            rc = OpenRecord(value)
            ' When the record opened, its stored DeletedDate is earlier than the server's current
            ' date and EnforceDelete is off, the method returns OK without running any delete
            ' step.
            If rc.Result = IMethodResult.MethodResultStatus.OK AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.OK)
            End If
            ' A failed open, such as no matching key, is returned unchanged.
            If rc.Result <> IMethodResult.MethodResultStatus.OK Then Return rc

            ' The dependency check always runs with warnings ignored, whatever ignoreWarnings the
            ' caller passed, so only errors such as Products still using the label stop the
            ' delete.
            rc = DeleteRecordOK(value,
                                True)

            If rc.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                Return rc
            End If

            ' Child removal runs before the row itself is deleted; here it always returns OK.
            rc = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If rc.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                Return rc
            End If

            Dim filterArgs As New FruitLabel.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id() = CInt(value)
            End With

            ' The base class builds the DELETE from a filter set holding only the key.
            Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using

            ' The flag, audit and broadcast run only after the command returns without an
            ' exception.
            RecordIsDeleted = True
            DeleteRecordAudit()

            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
            End If

            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.OK)

        Catch ex As Exception
            If TypeOf ex Is SqlClient.SqlException Then
                ' Only a SqlException with this Number gets the foreign-key message. Every
                ' other failure gets the generic text with the exception message appended.
                If CType(ex, SqlClient.SqlException).Number = 547 Then
                    ' The message is rebuilt by CreateForeignKeyConstraintErrorMessage from the
                    ' server's text.
                    Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            ' Every other failure, including other SQL errors, gets this caption followed by the
            ' exception message.
            Return New Torvovia.Core.MethodResult("Error Deleting 'Fruit Label' Record: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Checks whether the record that has the specified primary key value can be deleted.
    ''' </summary>
    ''' <param name="value">Primary key of record to be deleted.</param>
    ''' <param name="ignoreWarnings">if true, warnings will be ignored.</param>
    ''' <returns>MethodResult (of type enumMethodResult), Error and Warning Messages if any.</returns>
    Public Overrides Function DeleteRecordOK(ByVal value As Object,
                                            ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        'Called by client's with no elegant way of doing this 
        Dim rc As New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.INVALID_OBJECT)

        ' Remote client types let DalvaVanProvider fill both messages; the result is OK or
        ' INVALID_OBJECT depending on its return value.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SILVERLIGHT, ISystemArguments.ClientTypeIndex.COMPACT
                With rc
                    If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me,
                                                               value,
                                                               .ErrorMessage,
                                                               .WarningMessage,
                                                               ignoreWarnings) Then
                        rc.Result = IMethodResult.MethodResultStatus.OK
                    Else
                        rc.Result = IMethodResult.MethodResultStatus.INVALID_OBJECT
                    End If
                End With
                Return rc
        End Select

        ' Kept for the message text, e.g. "Fruit Label is currently assigned to 3 ... record(s),
        ' cannot delete".
        Dim myObjectName As String = Me.ClassNameAsWords

        'Delete if not in use by any Products records 
        Dim products As New Product(mSysArgs, mDbTransaction)
        ' Counts Products that reference this label as of the current local time.
        Dim intProducts As Integer = products.RecordCountByFruitLabelId(value, Date.Now)
        If intProducts > 0 Then
            rc.ErrorMessage = _
               rc.ErrorMessage _
               & myObjectName & " is currently assigned to " & intProducts & " " & products.ClassNameAsWords & " record(s), cannot delete" _
               & vbNewLine

        End If

        ' Any error text returns the result still marked INVALID_OBJECT, as it was created.
        If Len(rc.ErrorMessage) > 0 Then Return rc

        ' Warnings are skipped when asked; with no error text the delete is allowed.
        If ignoreWarnings Then
            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.OK)
        End If

        ' Nothing in this local path writes WarningMessage, so it is empty here and the method
        ' falls through to OK.
        If Len(rc.WarningMessage) > 0 Then Return rc

        rc.Result = IMethodResult.MethodResultStatus.OK
        Return rc

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object,
                                        ByVal broadCastEvents As Boolean,
                                        ByVal ignoreWarnings As Boolean,
                                        ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        ' The helper object passed to the base gets system arguments only, no transaction.
        Return DeleteRecordsByIds(New FruitLabel(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' Uses a fresh filter set that is not cleared, so the constructor's default DeletedDate
    ''' parameter stays in it; no broadcast and no ignored warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As New FruitLabel.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
    ''' <summary>
    ''' Holds no child delete steps; it returns OK for any key, and the catch only matters if steps
    ''' are added.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object,
                                       ByVal broadCastEvents As Boolean,
                                       ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try

            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Fruit Label", ex)
        End Try
    End Function
    Private Function GetDeleteFilterArguments() As FruitLabel.FilterArguments
        Dim args As New FruitLabel.FilterArguments

        If Me.EnforceDelete Then
            args.ClearFilterParameters()
        End If

        Return args
    End Function
    ''' <summary>
    ''' Reactivates through a separate FruitLabel, so this object's own row and flags are left as
    ''' they were.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        'Reactivate a soft deleted record
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub 'Some classes may not have a delete date field.

        Dim obj As New FruitLabel(mSysArgs, mDbTransaction)
        Dim rc As Torvovia.Interfaces.IMethodResult = obj.OpenRecord(value)

        ' Open and save failures are thrown as ApplicationException with the result's message, not
        ' returned.
        If rc.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException(rc.ErrorMessage)

        ' The child lookup date is one minute before the label's deleted date, e.g. a label
        ' deleted at 10:00 passes 09:59.
        Dim originalDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)

        ' Assigning EmptyDateValue also clears RecordIsDeleted through the setter before the save.
        obj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        rc = obj.SaveRecord()
        If rc.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException(rc.ErrorMessage)

        ReActivateChildRecords(value, originalDeletedDate) '(Reactivate any soft deleted children if required...)

    End Sub
    ''' <summary>
    ''' Finds Products for this label using the given date and reactivates each one through its own
    ''' ReActivateRecord.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)


        Dim objProduct As New Product(mSysArgs, mDbTransaction)
        Dim listProduct As List(Of Product) = objProduct.ListAsProductsByFruitLabelId(CInt(value), originalDeletedDate)

        For Each obj As Product In listProduct
            obj.ReActivateRecord(obj.ID)
        Next


    End Sub

#Region "Data Table Methods"

#Region "LINQ to Data Table"

    ''' <summary>
    ''' A fresh filter set is used without clearing, so the constructor's default DeletedDate
    ''' parameter applies.
    ''' </summary>
    Public Function FruitLabels() As IQueryable(Of FruitLabel)
        Return FruitLabels((New FruitLabel.FilterArguments))

    End Function

    ''' <summary>
    ''' Runs OpenRecordSelect once, then wraps each row in its own FruitLabel sharing this object's
    ''' system arguments and transaction.
    ''' </summary>
    Private Function FruitLabels(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of FruitLabel)
        Dim rv As New List(Of FruitLabel)
        Dim dtTable As System.Data.DataTable
        Dim Sql As String = FieldNames.OpenRecordSelect
        Dim sqlOrderBy As String = String.Empty
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, Sql, sqlOrderBy)
            dtTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        'Build List of objects
        Dim obj As FruitLabel
        For Each objRow As DataRow In dtTable.Rows
            obj = New FruitLabel(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(objRow)
            rv.Add(obj)
        Next
        ' The list is already in memory, so LINQ operators on the result run over the loaded
        ' objects and never reach SQL.
        Return rv.ToArray.AsQueryable

    End Function
#End Region

    ''' <summary>
    ''' A fresh filter set keeps the constructor's default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable((New FruitLabel.FilterArguments))
    End Function


    ''' <summary>
    ''' Remote client types get their table from DalvaVanProvider; otherwise only an empty
    ''' OptionalStringArgument is supported, and any other value throws SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        Dim sql, sqlOrderBy, sqlJoins, sqlWhere As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SILVERLIGHT, ISystemArguments.ClientTypeIndex.COMPACT
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Select Case filterArgs.OptionalStringArgument
                    ' In VB a Nothing string compares equal to "", so an unset
                    ' OptionalStringArgument also takes this branch.
                    Case ""
                        sql = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlJoins = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text comes from the filter set; CreateCommand combines it with the
                ' select, joins and the description ordering.
                sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                Using cmd As DbCommand =
                    Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhere, sqlOrderBy, sqlJoins)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using

        End Select

    End Function

    ''' <summary>
    ''' A fresh filter set keeps the constructor's default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable Implements ICharacteristicType.FetchListForComboControl
        Return FetchListForComboControl(New FruitLabel.FilterArguments)
    End Function
    ''' <summary>
    ''' Returns ID, Code and Description columns ordered by code, then description; this method has
    ''' no remote client branch.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim sql, sqlOrderBy, sqlJoins, sqlWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlJoins = ""
                ' The empty order is replaced a few lines below, so the code-then-description
                ' order always applies.
                sqlOrderBy = ""

                sql = "SELECT  " &
                    "[dbo].[FruitLabel].FruitLabelId As [ID], " &
                    "[dbo].[FruitLabel].FruitLabelCode AS [Code], " &
                    "[dbo].[FruitLabel].FruitLabelDescription AS [Description] FROM " &
                    "[dbo].[FruitLabel]"
                sqlOrderBy = " ORDER BY" &
                         " [dbo].[FruitLabel].FruitLabelCode ASC" &
                         ", [dbo].[FruitLabel].FruitLabelDescription ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' The base overload runs the assembled parts with the same filter set.
        Return FetchListForComboControl(filterArgs, sql, sqlWhere, sqlOrderBy, sqlJoins)
    End Function

    ''' <summary>
    ''' Tests a row against a DataTable already in memory, using the code column after base mapping
    ''' of field names, so duplicate codes are found without a database query.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFieldNames() As String = {FieldNames.FruitLabelCode}
        uniqueFieldNames = Me.GetMappedFieldNames(uniqueFieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
    End Function


    ''' <summary>
    ''' Passes an empty ORDER BY, so row order is left to the base overload and the database.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter set is replaced by a fresh one, which carries the default DeletedDate
    ''' parameter; the caller's ORDER BY text is passed through unchanged.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New FruitLabel.FilterArguments
        End If

        Dim sql, sqlWhere, sqlJoins As String

        Select Case filterArgs.OptionalStringArgument
            Case "" 'For the moment, only one fetch arrangement is possible.
                ' Returns every persisted column except CreatedDateTime, under display aliases
                ' such as [Deleted Date].
                sql = "SELECT " &
                    "[dbo].[FruitLabel].FruitLabelId AS [ID], " &
                    "[dbo].[FruitLabel].FruitLabelCode AS [Code], " &
                    "[dbo].[FruitLabel].FruitLabelDescription AS [Description], " &
                    "[dbo].[FruitLabel].PLU AS [PLU], " &
                    "[dbo].[FruitLabel].Databar AS [Databar], " &
                    "[dbo].[FruitLabel].DeletedDate AS [Deleted Date], " &
                    "[dbo].[FruitLabel].ConcurTimeStamp AS [Concur Time Stamp] " &
                    "FROM [dbo].[FruitLabel] "
                sqlJoins = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sql, sqlWhere, orderBySql, sqlJoins)
    End Function

    ''' <summary>
    ''' Remote client types hand the request to DalvaVanProvider; locally no fetch name is handled,
    ''' so every call throws SystemException naming the fetch and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.COMPACT, ISystemArguments.ClientTypeIndex.SILVERLIGHT
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name())
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Remote client types hand the call to DalvaVanProvider; locally every method name returns
    ''' False with an explanatory errmsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.COMPACT, ISystemArguments.ClientTypeIndex.SILVERLIGHT
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name()
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Same dispatch as the string overload, but carrying a DataSet; locally every fetch name
    ''' returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.COMPACT, ISystemArguments.ClientTypeIndex.SILVERLIGHT
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name()
                        Return False
                End Select
        End Select
    End Function

#End Region


#Region "List As Objects"
    ''' <summary>
    ''' Passes Nothing as the filter set, unlike FruitLabels(), which passes a fresh set carrying
    ''' the default DeletedDate parameter.
    ''' </summary>
    Public Function ListAsFruitLabels() As List(Of FruitLabel)
        Return ListAsFruitLabels(Nothing)

    End Function

    ''' <summary>
    ''' Builds one FruitLabel per row of OpenRecordSelect, each sharing this object's system
    ''' arguments and transaction.
    ''' </summary>
    Private Function ListAsFruitLabels(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of FruitLabel)
        Dim rv As New List(Of FruitLabel)
        Dim dtTable As System.Data.DataTable
        Dim Sql As String = FieldNames.OpenRecordSelect
        Dim sqlOrderBy As String = String.Empty
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, Sql, sqlOrderBy)
            dtTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        'Build List of objects
        Dim obj As FruitLabel

        For Each objRow As DataRow In dtTable.Rows
            obj = New FruitLabel(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(objRow)
            rv.Add(obj)
        Next

        Return rv

    End Function

#End Region


#Region "By Field Name"

#Region "DeletedDate"
    ''' <summary>
    ''' Adds DeletedDate &gt;= value to a fresh, uncleared filter set, so it sits alongside the
    ''' constructor's default DeletedDate parameter.
    ''' </summary>
    Public Function FruitLabelsByDeletedDate(ByVal value As Date) As IQueryable(Of FruitLabel)
        Dim filterArgs As New FruitLabel.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FruitLabels(filterArgs)

    End Function
    ''' <summary>
    ''' Same DeletedDate &gt;= value condition, returned as a DataTable through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New FruitLabel.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' Same condition, returned as a list of FruitLabel objects.
    ''' </summary>
    Public Function ListAsFruitLabelsByDeletedDate(ByVal value As Date) As List(Of FruitLabel)
        Dim filterArgs As New FruitLabel.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsFruitLabels(filterArgs)
    End Function
    ''' <summary>
    ''' Same condition, returned as combo rows ordered by code, then description.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New FruitLabel.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Same condition, returning only the count of matching rows.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FruitLabel.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region
#End Region

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
    ''' <summary>
    ''' Runs the base setup, then sets the readable class name and turns on soft-delete handling
    ''' through the DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Base-class code opens records with the same column list the object-list builders use.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function


#Region "Record Data Interface"
    ''' <summary>
    ''' Exchanges the row as a dictionary of column values, used by generic record transfer.
    ''' </summary>
    Public Overloads Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get

        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' A dictionary may arrive before any row exists, so a blank one is made first.
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

            ' The flags are rebuilt from the copied values: key 0 means new and will insert; any
            ' other key is the @WhereId for the next update.
            OldId = ID()
            mbIsNew = (CInt(mDataRow.Item(FieldNames.FruitLabelId)) = 0)
            ' Example: a dictionary with FruitLabelId 12 and a real deleted date gives OldId 12,
            ' not new, and RecordIsDeleted True.
            RecordIsDeleted = (DeletedDate() <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Key exposed to the import validator interface; DBNull reads as 0, the same value a new row
    ''' holds.
    ''' </summary>
    Public Overrides Property ID As Object Implements IFileImportObjectValidator.ID
        Get
            If IsDBNull(mDataRow.Item(FieldNames.FruitLabelId)) Then
                Return 0
            Else
                Return mDataRow.Item(FieldNames.FruitLabelId)
            End If
        End Get
        Set(value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow.Item(FieldNames.FruitLabelId) = System.DBNull.Value
            Else
                mDataRow.Item(FieldNames.FruitLabelId) = value
            End If
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Defines the in-memory row layout; column names must match the SQL column names and the keys
    ''' used by every property.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable


        With mDataTable

            Dim column As DataColumn


            column = New DataColumn(FieldNames.FruitLabelId, GetType(System.Int32))
            ' A new row starts with key 0, which SaveRecord, RecordData and OpenRecord all read as
            ' not yet saved.
            column.DefaultValue = 0
            .Columns.Add(column)


            column = New DataColumn(FieldNames.FruitLabelCode, GetType(System.String))
            ' Empty-string defaults let the string properties return "" rather than DBNull for a
            ' new row.
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FieldNames.Plu, GetType(System.String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FieldNames.Databar, GetType(System.String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            ' New rows start active, matching what AddNew sets and what the DeletedDate setter
            ' treats as not deleted.
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)

            ' No default, so this column stays DBNull until set; CreatedDateTime's getter checks
            ' for that.
            column = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            .Columns.Add(column)

            ' Starts as Nothing; the first save or load fills it with the stored row version.
            column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)

        End With

    End Sub

    ''' <summary>
    ''' Checks an imported code, then opens the label with that code into this object so the caller
    ''' can use it.
    ''' </summary>
    Public Function ValidateRecordForImport(ByRef code As String, parentCode As String, requiredField As Boolean) As IMethodResult Implements IFileImportObjectValidator.ValidateRecordForImport

        Try

            ' The generic validator decides from the code text and requiredField; code is ByRef,
            ' so the caller sees whatever this call leaves in it.
            Dim rc = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)

            ' Only INVALID_OBJECT is answered at once, with its message replaced by "Fruit Label
            ' is required".
            If rc.Result = IMethodResult.MethodResultStatus.INVALID_OBJECT Then
                rc.ErrorMessage = "Fruit Label is required"
                Return rc
            End If

            ' A missing or failing open is thrown here and turned into a FAIL result by the catch.
            With Me.OpenRecordByFruitLabelCode(code)
                If .Result <> IMethodResult.MethodResultStatus.OK Then Throw New Exception(.ErrorMessage)
            End With
            'Nothing further to validate....

            Return rc

        Catch ex As Exception
            ' Example: code "A12" with no matching row gives "Error opening fruit label A12."
            ' followed by the open error's text.
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.FAIL, String.Format("Error opening fruit label {0}. {1}", code, ex.Message))

        End Try

    End Function

    ''' <summary>
    ''' Returns the highest row version in the table, or Nothing when the scalar yields no value.
    ''' </summary>
    Public Function GetMaxTimestamp() As Byte()
        Dim sql = String.Format("SELECT MAX(ConcurTimeStamp) FROM {0}", Me.TableName)
        ' Casts the system arguments to the concrete SystemArguments type to reach its Database,
        ' so other implementations throw InvalidCastException here.
        Dim db As Database = CType(mSysArgs, Torvovia.Core.SystemArguments).Db
        Try
            Dim cmd As DbCommand = db.GetSqlStringCommand(sql)
            ' Runs on this object's transaction when one is set.
            Return Torvovia.Core.Data.ExecuteScalar(Of Byte())(mSysArgs, Me.mDbTransaction, cmd, Nothing)

        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
