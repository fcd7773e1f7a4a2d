' Maps one row of a link table onto a single in-memory DataRow (mDataRow), which the column-backed
' properties read and write. Each row ties a sales-platform connection id and a characteristic
' type id to a comma-separated list of value ids. Nested FieldNames supplies the column names, and
' nested FilterArguments turns property assignments into WHERE parameters that the open, exists,
' list, count and delete methods pass to the Torvovia data helpers. Saving runs ValidateRecord,
' then ValidateRecordUsingDatabase, then an INSERT or a timestamp-guarded UPDATE built here, and
' writes the new id and timestamp back into the row. For web client and web service client types,
' SaveRecord, DeleteRecord, ListAsDataTable and several other methods hand the work to
' mSysArgs.DalvaVanProvider instead of running local SQL. GetKeyIds and
' BuildCharacteristicFilterArguments read a stored value list back and turn it into IN filters for
' queries on other tables.
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports System.ComponentModel.DataAnnotations
Imports System.Linq
Imports System.ComponentModel
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports DorleZa.BusinessObjects.RadQueryBuilder
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' Ties a sales-platform connection (UniqueParentId, column GardeLinApiConnectionId) and a
''' characteristic type to a comma-separated list of value ids in CharacteristicValues. Each
''' connection and type pair is kept unique. Records are soft-deleted through DeletedDate, and
''' concurrent edits are detected with ConcurTimeStamp.
''' </summary>
<DataContract()>
Public Class GardeLinApiConnectionInwardReceiptCharacteristic
    Inherits BaseBusinessClass
    Implements ICharacteristicValue


    ''' <summary>
    ''' Holds the connection id column name and is reused in many roles: as the row key behind
    ''' UniqueParentId, as the INSERT parameter name, and as FindMember, DisplayMember and
    ''' ParentFieldName. Changing it changes all of these at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "GardeLinApiConnectionId"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, so it appears in messages that build on
    ''' ClassNameAsWords.
    ''' </summary>
    Public Const ClassNameToText As String = "GardeLin Api Connection Inward Receipt Characteristic"

    ''' <summary>
    ''' Schema-qualified and bracketed, so it can be pasted straight into SQL text; it is also the
    ''' table key given to every filter parameter in FilterArguments.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[GardeLinApiConnectionInwardReceiptCharacteristic]"

    ''' <summary>
    ''' Caches for the related records. The GardeLinApiConnection and CharacteristicType properties
    ''' create them on first use and reload them whenever the stored id no longer matches.
    ''' </summary>
    Private _gardeLinApiConnection As GardeLinApiConnection
    Private _characteristicType As CharacteristicType

    ''' <summary>
    ''' When True and the record is new, ValidateRecordUsingDatabase skips the duplicate-pair count;
    ''' the timestamp check still runs either way.
    ''' </summary>
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added against the ConcurTimeStamp field by ValidateRecordUsingDatabase when
    ''' IsTimeStampCurrent returns False.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Used only by ListAsDataTable on non-web clients when OptionalStringArgument is empty. It
    ''' returns the row id and the raw connection id under the heading GardeLin Api Connection, not
    ''' the connection's URL.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT GardeLinApiConnectionInwardReceiptCharacteristicId, GardeLinApiConnectionId As [GardeLin Api Connection] FROM [dbo].[GardeLinApiConnectionInwardReceiptCharacteristic]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY GardeLinApiConnectionId"

    ''' <summary>
    ''' Column names for this table. Id and GardeLinApiConnectionInwardReceiptCharacteristicId hold
    ''' the same string, so either can be used for the primary key.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "GardeLinApiConnectionInwardReceiptCharacteristicId"

        Public Const GardeLinApiConnectionInwardReceiptCharacteristicId As String = "GardeLinApiConnectionInwardReceiptCharacteristicId"
        Public Const GardeLinApiConnectionId As String = "GardeLinApiConnectionId"
        Public Const CharacteristicTypeId As String = "CharacteristicTypeId"
        Public Const CharacteristicValues As String = "CharacteristicValues"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' The column order here matches ToArray. GetOpenRecordSelect and both list-to-object
        ''' loaders use this text as their base SELECT.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " _
            & FieldNames.GardeLinApiConnectionInwardReceiptCharacteristicId _
            & ", " & FieldNames.GardeLinApiConnectionId _
            & ", " & FieldNames.CharacteristicTypeId _
            & ", " & FieldNames.CharacteristicValues _
            & ", " & FieldNames.DeletedDate _
            & ", " & FieldNames.CreatedDateTime _
            & ", " & FieldNames.ConcurTimeStamp _
            & " FROM " & TABLE_NAME

        ''' <summary>
        ''' Used by GetFieldNames and InitDataRow. Adding a column means updating this array,
        ''' OpenRecordSelect and mDataTableInit together.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.GardeLinApiConnectionInwardReceiptCharacteristicId,
                FieldNames.GardeLinApiConnectionId,
                CharacteristicTypeId,
                CharacteristicValues,
                DeletedDate,
                CreatedDateTime,
                ConcurTimeStamp
            }
        End Function

    End Class

    ''' <summary>
    ''' Each property setter records a filter on TABLE_NAME and one column, with the comparison
    ''' taken from the optional index argument, for example .Id("&lt;&gt;") = 5 adds an Id &lt;&gt;
    ''' 5 parameter. The getters read the stored value back, or the given default, and ignore the
    ''' operator.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GardeLinApiConnectionInwardReceiptCharacteristicId, Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.GardeLinApiConnectionInwardReceiptCharacteristicId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Because this column is named through DISPLAY_FIELDNAME rather than FieldNames, the two
        ''' constants must stay equal for filters and saves to agree.
        ''' </summary>
        Public Property GardeLinApiConnectionId(Optional arithOperator As String = "=") As Integer
            Get
                ' DISPLAY_FIELDNAME holds the GardeLinApiConnectionId column name, so the
                ' filter is applied to that column.
                Return GetFilterValue(Of Integer)(TABLE_NAME, GardeLinApiConnectionInwardReceiptCharacteristic.DISPLAY_FIELDNAME, Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, GardeLinApiConnectionInwardReceiptCharacteristic.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CharacteristicTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CharacteristicTypeId, Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CharacteristicTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The setter binds this filter as DbType.AnsiString.
        ''' </summary>
        Public Property CharacteristicValues(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CharacteristicValues, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CharacteristicValues, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Callers below use this with "&gt;=" to add a minimum DeletedDate to a query.
        ''' </summary>
        Public Property DeletedDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Passes both bounds to the base SetDateRange for the DeletedDate column, so a single call
        ''' sets the whole range.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Used by IsTimeStampCurrent together with Id to ask whether the stored row still carries
        ''' the timestamp this object loaded.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new FilterArguments starts with the base class's default DeletedDate parameter.
        ''' Methods that call ClearFilterParameters do so straight after construction, so they act
        ''' on this default before adding their own filters; methods that skip that call keep it.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class


    ''' <summary>
    ''' Returning the nested type means that base class code creating filters for this object also
    ''' gets the DeletedDate default and the typed setters.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New GardeLinApiConnectionInwardReceiptCharacteristic.FilterArguments
    End Function

    ''' <summary>
    ''' Maps a member name from a filter expression to a column name. The cases compare exact names:
    ''' "ID" is matched, and so are members named GardeLinApiConnectionId and CharacteristicValues.
    ''' The properties UniqueParentId and CharacteristicValue do not appear in the list, so they
    ''' reach Case Else and raise NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        'Return a valid SQL fieldname (and any required table reference) for this Property.
        Select Case m.Name
            Case "ID"
                Return FieldNames.GardeLinApiConnectionInwardReceiptCharacteristicId

            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME

            Case "CharacteristicTypeId"
                Return "CharacteristicTypeId"

            Case "CharacteristicValues"
                Return "CharacteristicValues"

            Case FieldNames.DeletedDate
                Return FieldNames.DeletedDate

            Case FieldNames.CreatedDateTime
                Return FieldNames.CreatedDateTime

            Case FieldNames.ConcurTimeStamp
                Return FieldNames.ConcurTimeStamp

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Sub New()
        'Initialise object where no database var, transaction object are required.
    End Sub


    Sub New(ByVal sysArgs As ISystemArguments)
        'Initialise object where database var and transaction objects are supplied.
        MyBase.New(sysArgs)
    End Sub

    Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        'Initialise object where database var and transaction objects are supplied.
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Like the three constructors above, this only forwards its arguments to the matching base
    ''' constructor.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Calls the base NewCommon first, then sets the readable class name used in messages and flags
    ''' the class as using DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments,
                             ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' The getter converts the current row into a dictionary. The setter first creates a row if
    ''' none exists, then copies the values in and derives the tracking state from the copied data.
    ''' Worked example: an id of 0 in the data gives mbIsNew True, and a DeletedDate other than
    ''' EmptyDateValue gives RecordIsDeleted True. OldId is set from the copied id so that a later
    ''' update targets that row.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            If Me.mDataRow Is Nothing Then
                'Not initialised data row.
                Me.NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, Me.mDataRow)
            Me.OldId = Me.ID
            Me.mbIsNew = (CType(Me.mDataRow(FieldNames.GardeLinApiConnectionInwardReceiptCharacteristicId), Integer) = 0)
            Me.RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory columns and their defaults. A fresh row starts with id 0, connection
    ''' -1, type 0, an empty values string and DeletedDate set to EmptyDateValue. CreatedDateTime
    ''' has no default, so it stays DBNull until AddNew or loaded data fills it, and its getter then
    ''' returns Nothing.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        Me.mDataTable = New System.Data.DataTable
        With Me.mDataTable
            Dim objColumn As DataColumn

            'Example of how to code columns
            'ColumnKey
            'DataColName, SQLType, Length (if applicable), this is for unicode

            objColumn = New System.Data.DataColumn(FieldNames.GardeLinApiConnectionInwardReceiptCharacteristicId, GetType(Integer)) 'DataColName
            objColumn.DefaultValue = 0 'This sets the default value for the column
            .Columns.Add(objColumn)

            objColumn = New System.Data.DataColumn(GardeLinApiConnectionInwardReceiptCharacteristic.DISPLAY_FIELDNAME, GetType(Integer)) 'DataColName
            ' -1 marks an unset connection. GardeLinApiConnection then returns a blank new
            ' record instead of opening one.
            objColumn.DefaultValue = -1 'This sets the default value for the column
            .Columns.Add(objColumn)

            ' Type 0 is what ValidateRecord rejects as "must be specified", so a new row fails
            ' validation until a type is set.
            objColumn = New System.Data.DataColumn("CharacteristicTypeId", GetType(Integer))
            objColumn.DefaultValue = 0 'This sets the default value for the column
            .Columns.Add(objColumn)

            ' An empty string here fails ValidateRecord and yields an empty CharacteristicValueIds
            ' list.
            objColumn = New System.Data.DataColumn("CharacteristicValues", GetType(String))
            objColumn.DefaultValue = ""
            .Columns.Add(objColumn)

            objColumn = New System.Data.DataColumn(FieldNames.DeletedDate, GetType(DateTime)) 'DataColName
            objColumn.DefaultValue = Constants.EmptyDateValue 'This sets the default value for the column
            .Columns.Add(objColumn)

            objColumn = New System.Data.DataColumn(FieldNames.CreatedDateTime, GetType(DateTime)) 'DataColName
            .Columns.Add(objColumn)

            ' The ConcurTimeStamp getter turns a DBNull here into Nothing.
            objColumn = New System.Data.DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) 'DataColName
            objColumn.DefaultValue = Nothing 'This sets the default value for the column
            .Columns.Add(objColumn)

        End With
    End Sub

#Region " Properties "

    ''' <summary>
    ''' A DBNull id reads as 0, and Nothing or DBNull written to the setter is stored as DBNull. The
    ''' value is typed Object, so callers convert it with CInt.
    ''' </summary>
    Public Overrides Property ID As Object Implements ICharacteristicValue.ID
        Get
            If IsDBNull(Me.mDataRow(FieldNames.GardeLinApiConnectionInwardReceiptCharacteristicId)) Then Return 0
            Return Me.mDataRow(FieldNames.GardeLinApiConnectionInwardReceiptCharacteristicId)
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                Me.mDataRow(FieldNames.GardeLinApiConnectionInwardReceiptCharacteristicId) = DBNull.Value
                Exit Property
            End If
            Me.mDataRow(FieldNames.GardeLinApiConnectionInwardReceiptCharacteristicId) = value
        End Set
    End Property

    ''' <summary>
    ''' CharacteristicParentId, FromDate and ToDate below are plain auto-properties held on the
    ''' object; they are not columns in mDataRow and are not written by this class's INSERT or
    ''' UPDATE.
    ''' </summary>
    Public Property CharacteristicParentId As Integer Implements ICharacteristicValue.CharacteristicParentId

    ''' <summary>
    ''' Shadows re-exposes the base member under the same name so that it can satisfy the
    ''' ICharacteristicValue interface; the value still comes from the base class.
    ''' </summary>
    Public Shadows ReadOnly Property SysArgs As ISystemArguments Implements ICharacteristicValue.SysArgs
        Get
            Return MyBase.SysArgs
        End Get
    End Property

    Public Shadows ReadOnly Property IsNew As Boolean Implements ICharacteristicValue.IsNew
        Get
            Return MyBase.IsNew
        End Get
    End Property

    Public ReadOnly Property FormDescription As String Implements ICharacteristicValue.FormDescription
        Get
            Return "GardeLin API Connection Inwards Receipt Characteristic Edit"
        End Get
    End Property

    Public ReadOnly Property LabelDescription As String Implements ICharacteristicValue.LabelDescription
        Get
            Return "GardeLin Api Connection"
        End Get
    End Property

    ''' <summary>
    ''' This property and the two that follow give generic ICharacteristicValue code the column
    ''' names for the type, the value list and the parent connection, so that such code can address
    ''' this table without knowing it.
    ''' </summary>
    Public ReadOnly Property SohCharacteristicFieldName As String Implements ICharacteristicValue.SohCharacteristicFieldName
        Get
            Return FieldNames.CharacteristicTypeId
        End Get
    End Property

    Public ReadOnly Property CharacteristicValueFieldName As String Implements ICharacteristicValue.CharacteristicValueFieldName
        Get
            Return FieldNames.CharacteristicValues
        End Get
    End Property

    Public ReadOnly Property ParentFieldName As String Implements ICharacteristicValue.ParentFieldName
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Returning False here reports this class as not using the generic UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Joins the two related records' descriptions, for example "X, Y" for connection "X" and type
    ''' "Y". The first length test never fires because the builder is still empty. Reading this
    ''' property loads both related records, which can query the database or throw
    ''' ApplicationException, and ToString uses it, so ToString carries the same cost.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.GardeLinApiConnection.UniqueDescription)
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.CharacteristicType.UniqueDescription)
            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' The primary key and the value member are the same id column, while the display and find
    ''' members use the connection id.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.GardeLinApiConnectionInwardReceiptCharacteristicId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.GardeLinApiConnectionInwardReceiptCharacteristicId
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
    ''' Only passes the base value through.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' The cached object is created with this object's mSysArgs and mDbTransaction, so its reads
    ''' share the same transaction. Trace: UniqueParentId 7 with a cached ID of 0 leads to
    ''' OpenRecord(7); on the next read the IDs match and no query runs. A value of -1 resets the
    ''' cache to a blank new record instead of opening one.
    ''' </summary>
    Public ReadOnly Property GardeLinApiConnection As GardeLinApiConnection
        Get
            If _gardeLinApiConnection Is Nothing Then
                _gardeLinApiConnection = New GardeLinApiConnection(mSysArgs, mDbTransaction)
                _gardeLinApiConnection.AddNew()
            End If
            With _gardeLinApiConnection
                If CInt(.ID) <> Me.UniqueParentId Then
                    If Me.UniqueParentId = -1 Then
                        .AddNew()
                    Else
                        Dim methResult As IMethodResult = .OpenRecord(Me.UniqueParentId)
                        If methResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The cache is cleared before the throw so the next read starts again.
                            ' The message line still works because With evaluated its target once,
                            ' so .ClassNameAsWords reads the old object.
                            _gardeLinApiConnection = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _gardeLinApiConnection
        End Get
    End Property

    Public ReadOnly Property CharacteristicType As CharacteristicType
        Get
            ' Same caching rule as GardeLinApiConnection, keyed on CharacteristicTypeId.
            If _characteristicType Is Nothing Then
                _characteristicType = New CharacteristicType(mSysArgs, mDbTransaction)
                _characteristicType.AddNew()
            End If
            With _characteristicType
                If CInt(.ID) <> Me.CharacteristicTypeId Then
                    If Me.CharacteristicTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim methResult As IMethodResult = .OpenRecord(Me.CharacteristicTypeId)
                        If methResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _characteristicType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _characteristicType
        End Get
    End Property

    ''' <summary>
    ''' Reading this loads or reuses the cached CharacteristicType record, so it can query the
    ''' database.
    ''' </summary>
    Public ReadOnly Property CharacteristicPriorityValue As Integer Implements ICharacteristicValue.CharacteristicPriorityValue
        Get
            Return CharacteristicType.PriorityValue
        End Get
    End Property

    ''' <summary>
    ''' CInt on the row value throws if the column ever holds DBNull; new rows start at 0.
    ''' </summary>
    Public Property CharacteristicTypeId As Integer Implements ICharacteristicValue.CharacteristicTypeId
        Get
            Return CInt(Me.mDataRow("CharacteristicTypeId"))
        End Get
        Set(value As Integer)
            Me.mDataRow("CharacteristicTypeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Stored in the connection id column. The attributes supply the display name, the table and
    ''' column mapping, the required-field message, the drop-down hint and the list-filter flag to
    ''' the UI and query layers; ValidateRecord separately rejects 0 and -1.
    ''' </summary>
    <DisplayName("GardeLin Api Connection")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <Required(ErrorMessage:="GardeLin Api Connection is required")>
    <UIHint("DDLGardeLinApiConnections")>
    <RadListFilter(True, 0)>
    Public Property UniqueParentId As Integer
        Get
            Return CInt(Me.mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(value As Integer)
            Me.mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    <DisplayName("Characteristic Values")>
    <RadPropertyKey(TABLE_NAME, "CharacteristicValues")>
    <DataType(DataType.MultilineText)>
    <Required(ErrorMessage:="Characteristic Values is required")>
    Public Property CharacteristicValue As String
        Get
            Return CStr(Me.mDataRow("CharacteristicValues"))
        End Get
        Set(value As String)
            ' Trimming means a value of only spaces is stored as "" and then fails the required
            ' check in ValidateRecord.
            Me.mDataRow("CharacteristicValues") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' The getter splits on commas and converts each piece with CInt. Any piece that will not
    ''' convert, including the single empty piece produced by "", makes the whole getter return an
    ''' empty list, not a partial one: "3,5" gives {3,5}, while "3,x" gives {}. ToList forces the
    ''' deferred LINQ conversion inside the Try, which is why the Catch sees those failures.
    ''' </summary>
    Public Property CharacteristicValueIds As List(Of Object) Implements ICharacteristicValue.CharacteristicValueIds
        Get
            Try
                Dim arrItems() As String = CStr(Me.mDataRow("CharacteristicValues")).Split(","c)
                Return arrItems.Select(Function(charValue) CInt(charValue)).Cast(Of Object).ToList
            Catch ex As Exception
                Return New List(Of Object)
            End Try
        End Get
        Set(value As List(Of Object))
            ' String.Join writes each element's text with commas between them, so {3,5} is stored
            ' as "3,5". A Nothing list makes Join throw, and the Catch then stores "".
            Try
                Me.mDataRow("CharacteristicValues") = String.Join(",", value)
            Catch ex As Exception
                Me.mDataRow("CharacteristicValues") = ""
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The setter turns Nothing (DateTime's default) into EmptyDateValue and keeps RecordIsDeleted
    ''' in step with the stored date, so any non-empty date marks the record deleted.
    ''' </summary>
    Public Property DeletedDate As DateTime
        Get
            Return CDate(Me.mDataRow(FieldNames.DeletedDate))
        End Get
        Set(value As DateTime)
            If value = CDate(Nothing) Then value = Constants.EmptyDateValue
            Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
            Me.mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    'Read only - the server sets this via a default when the record is added.
    Public ReadOnly Property CreatedDateTime As DateTime
        Get
            If IsDBNull(Me.mDataRow(FieldNames.CreatedDateTime)) Then Return Nothing
            Return CDate(Me.mDataRow(FieldNames.CreatedDateTime))
        End Get
    End Property

    ''' <summary>
    ''' A DBNull timestamp reads as Nothing, which is what a new row carries until its first save
    ''' fills the value from the output parameter.
    ''' </summary>
    Public Overrides Property ConcurTimeStamp As Byte() Implements ICharacteristicValue.ConcurTimeStamp
        Get
            If IsDBNull(Me.mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
            Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    Public Overrides ReadOnly Property HasChanges As Boolean Implements ICharacteristicValue.HasChanges
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Public Property FromDate As DateTime Implements ICharacteristicValue.FromDate

    Public Property ToDate As DateTime Implements ICharacteristicValue.ToDate

    ''' <summary>
    ''' These two names are returned as-is for interface callers; they do not appear in FieldNames
    ''' or in the SQL built here.
    ''' </summary>
    Public ReadOnly Property FromDateFieldName As String Implements ICharacteristicValue.FromDateFieldName
        Get
            Return "FromDate"
        End Get
    End Property

    Public ReadOnly Property ToDateFieldName As String Implements ICharacteristicValue.ToDateFieldName
        Get
            Return "ToDate"
        End Get
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Goes through UniqueDescription, so it may load both related records.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Replaces the row with a fresh one carrying the column defaults, then stamps CreatedDateTime
    ''' with the local clock. The INSERT built here leaves CreatedDateTime out, so that local value
    ''' is not written by this class. The related-record caches are left alone; their properties
    ''' re-check the ids on each read.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every current value but zeroes the id and marks the record new, so the next save
    ''' inserts a copy. Saving that copy without changing the connection or the type hits the
    ''' duplicate-pair check in ValidateRecordUsingDatabase, because the original row holds the same
    ''' pair.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.GardeLinApiConnectionInwardReceiptCharacteristicId) = 0
    End Sub

    ''' <summary>
    ''' This overload only defers to the base class.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without a query. Other values go through CInt, so a non-numeric value
    ''' throws, and the lookup uses only the Id filter because the defaults are cleared first.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False

        Dim fargs As New FilterArguments
        With fargs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return RecordExists(fargs)
    End Function

    ''' <summary>
    ''' Takes a template row from a separate instance's table so that the columns and defaults match
    ''' mDataTableInit, then lets the base InitDataRow fill the caller's row from it using the
    ''' ToArray field list.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim newRow As DataRow = New GardeLinApiConnectionInwardReceiptCharacteristic(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, newRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Delegates to the base generic lookup with Integer as the id type.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Filters on both halves of the pair after clearing the defaults; ValidateRecordUsingDatabase
    ''' is what keeps this pair unique on save.
    ''' </summary>
    Public Function OpenRecordByGardeLinApiConnectionIdCharacteristicTypeId(ByVal gardeLinApiConnectionId As Integer, ByVal charTypeId As Integer) As IMethodResult
        Dim fargs As New FilterArguments
        With fargs
            .ClearFilterParameters()
            .GardeLinApiConnectionId("=") = gardeLinApiConnectionId
            .CharacteristicTypeId("=") = charTypeId
        End With
        Return OpenRecordByFilterArguments(fargs)
    End Function

    ''' <summary>
    ''' Uses the same two cleared filters as the method above, but only reports whether a match
    ''' exists.
    ''' </summary>
    Public Function RecordExistsForGardeLinApiConnectionIdCharacteristicTypeId(ByVal gardeLinApiConnectionId As Integer, ByVal charTypeId As Integer) As Boolean
        Dim fargs As New FilterArguments
        With fargs
            .ClearFilterParameters()
            .GardeLinApiConnectionId("=") = gardeLinApiConnectionId
            .CharacteristicTypeId("=") = charTypeId
        End With
        Return RecordExists(fargs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Web clients delegate to DalvaVanProvider. Other clients add a link for each checked id
    ''' that has none, then force-delete the link for each unchecked id. parentObjectTypeName
    ''' decides whether parentId is the connection or the characteristic type, and the checked
    ''' and unchecked ids are then the other side of the pair.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Dim parentIdValue As Integer
        Dim childId As Integer
        Dim fargs As FilterArguments

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebService
                Dim r As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, r.ErrorMessage) Then
                    r.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    r.Result = IMethodResult.MethodResultStatus.Exceptional
                End If
                Return r

            Case Else
                ' parentId is converted once. The same filter object is then cleared and refilled
                ' for each id, so no filter from one id carries over to the next.
                parentIdValue = CInt(parentId)
                fargs = New FilterArguments
                With fargs
                    For i As Integer = 0 To checkedValues.Length - 1
                        childId = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        Select Case parentObjectTypeName
                            Case "GardeLinApiConnection"
                                .GardeLinApiConnectionId("=") = parentIdValue
                                .CharacteristicTypeId("=") = childId
                            Case "CharacteristicType"
                                .CharacteristicTypeId("=") = parentIdValue
                                .GardeLinApiConnectionId("=") = childId
                        End Select
                        If Not RecordExists(fargs) Then
                            Me.AddNew()
                            ' The pair is read back from the filter getters, so these two lines
                            ' work whichever side parentId was. Example: parent
                            ' "CharacteristicType" with id 4 and checked id 9 gives UniqueParentId
                            ' 9 and CharacteristicTypeId 4.
                            Me.UniqueParentId = .GardeLinApiConnectionId("=")
                            Me.CharacteristicTypeId = .CharacteristicTypeId("=")
                            ' SaveRecord(False) broadcasts no events. The first failed save
                            ' returns at once, and rows saved for earlier ids are not undone by
                            ' this method.
                            Dim saveResult As IMethodResult = Me.SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return saveResult
                            End If
                        End If
                    Next

                    For i As Integer = 0 To unCheckedValues.Length - 1
                        childId = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        Select Case parentObjectTypeName
                            Case "GardeLinApiConnection"
                                .GardeLinApiConnectionId("=") = parentIdValue
                                .CharacteristicTypeId("=") = childId
                            Case "CharacteristicType"
                                .CharacteristicTypeId("=") = parentIdValue
                                .GardeLinApiConnectionId("=") = childId
                        End Select
                        If RecordExists(fargs) Then
                            ' EnforceDelete stays True on this instance after the loop, so later
                            ' DeleteRecord calls and GetDeleteFilterArguments on the same object
                            ' also act as enforced.
                            Me.EnforceDelete = True
                            Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(fargs, False, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return deleteResult
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select
    End Function

    ''' <summary>
    ''' Picks INSERT or UPDATE from mbIsNew but passes bIsInsert on to the parameter builder;
    ''' SaveRecord passes mbIsNew for both, which keeps the SQL text and the timestamp parameter
    ''' direction in agreement.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' The INSERT lists only the connection, type, values and DeletedDate columns. The trailing
    ''' SELECT in the same batch reads SCOPE_IDENTITY, the id made in this scope, and the row's new
    ''' ConcurTimeStamp into output parameters, and SaveRecord copies both back into the row.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sb As New StringBuilder
        sb.Append("INSERT INTO " & TABLE_NAME & "(")
        sb.Append(DISPLAY_FIELDNAME)
        sb.Append(", " & FieldNames.CharacteristicTypeId)
        sb.Append(", " & FieldNames.CharacteristicValues)
        sb.Append(", " & FieldNames.DeletedDate)
        sb.Append(") VALUES(")
        sb.Append(" @" & FieldNames.GardeLinApiConnectionId)
        sb.Append(", @" & FieldNames.CharacteristicTypeId)
        sb.Append(", @" & FieldNames.CharacteristicValues)
        sb.Append(", @" & FieldNames.DeletedDate)
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.Id & "= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function

    ''' <summary>
    ''' The WHERE clause matches both OldId and the timestamp this object loaded, so if someone else
    ''' has changed the row nothing is updated and SaveRecord reports Stale. WhereId comes from
    ''' OldId, not ID, so the update targets the row as it was loaded. The SET list comes from the
    ''' base SaveRecordUpdateSQLGet.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sb As New StringBuilder
        sb.Append("UPDATE " & TABLE_NAME & " SET ")
        sb.Append(SaveRecordUpdateSQLGet())
        sb.Append(" WHERE " & FieldNames.Id & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.Id & "=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' The parameter is named by DISPLAY_FIELDNAME, while the INSERT text refers to
        ' @GardeLinApiConnectionId. Both constants must keep the same value or the parameter
        ' will not bind.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.UniqueParentId)
        myDb.AddInParameter(myDbCommand, FieldNames.CharacteristicTypeId, DbType.Int32, Me.CharacteristicTypeId)
        ' CharacteristicValues is sent as DbType.String, taken from the trimmed property value.
        myDb.AddInParameter(myDbCommand, FieldNames.CharacteristicValues, DbType.String, Me.CharacteristicValue)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        ' The timestamp parameter is made by casting to SqlCommand, so this path needs a SQL
        ' Server command; any other command type fails the cast with InvalidCastException.
        Dim timeStampParameter As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the stamp is output only because the row has none yet; on update it carries
        ' the loaded stamp in for the WHERE test and the new stamp back out.
        If bIsInsert Then
            timeStampParameter.Direction = ParameterDirection.Output
        Else
            timeStampParameter.Direction = ParameterDirection.InputOutput
            timeStampParameter.Value = Me.ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Counts other rows with the same connection and type, excluding this record through Id
    ''' &lt;&gt; its id. Trace: a new record (id 0) with pair (7,4) while row 12 already holds (7,4)
    ''' gives a tally of 1 and a "Record already exists" error, whereas saving row 12 itself
    ''' excludes it and counts 0. The filters are not cleared first, so the constructor's
    ''' DeletedDate default also shapes the count.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' And, not AndAlso, evaluates both sides, which is harmless here because both are plain
        ' property reads.
        If Not (SkipDbUniquesness And Me.IsNew) Then
            Dim fargs As New FilterArguments
            fargs.GardeLinApiConnectionId("=") = Me.UniqueParentId
            fargs.CharacteristicTypeId("=") = Me.CharacteristicTypeId
            fargs.Id("<>") = CInt(Me.ID)
            Dim tally As Integer
            Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, fargs, "SELECT COUNT(" & FieldNames.Id & ") AS Tally FROM " & TABLE_NAME & " ")
                tally = Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, myDbCommand, 0)
            End Using
            If tally > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.Id, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If

        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' FieldNames.ConcurTimeStamp is a non-empty constant, so the first test never returns. The
    ''' base check is then asked whether a row with id OldId still holds this object's timestamp.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim fargs As New FilterArguments
        With fargs
            .ClearFilterParameters()
            .Id("=") = CInt(Me.OldId)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(fargs)
    End Function

    ''' <summary>
    ''' value.Equals(0) matches only a boxed Integer 0, so a Long 0 or the string "0" passes through
    ''' to OpenRecord, which applies CInt. For non-web clients the record is opened first. If it is
    ''' found and its DeletedDate is earlier than the server date, the method returns Successful
    ''' without touching it, unless EnforceDelete is set.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.Id & " has not been specified.")
        End If

        Dim methResult As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebService
                methResult = New MethodResult
                If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, methResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    methResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methResult.Result = IMethodResult.MethodResultStatus.Exceptional
                End If
                Return methResult

            Case Else
                Try
                    methResult = OpenRecord(value)
                    If methResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If
                    If methResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return methResult

                    ' True is always passed here, so the caller's ignoreWarnings reaches only the
                    ' web path and DeleteChildren.
                    methResult = DeleteRecordOK(value, True)
                    If methResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return methResult

                    methResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If methResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return methResult

                    Dim fargs As New FilterArguments
                    With fargs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With
                    ' The delete command is built by the base CreateDeleteDbCommand from an
                    ' Id-only filter, with the defaults cleared first.
                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(fargs)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using
                    ' The flag is set and the audit written only after the command has run without
                    ' an exception.
                    Me.RecordIsDeleted = True
                    Me.DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Catch ex As Exception
                    ' Only a SqlException with this Number is reported through the
                    ' foreign-key message helper. Every other failure gets the generic
                    ' deletion message.
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting 'GardeLin Api Connection Inward Receipt Characteristic' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' The web path asks the provider for errors and warnings. The non-web path adds no delete
    ''' rules of its own and only inspects the result it has just created, in this order: error
    ''' message, then ignoreWarnings, then warning message.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim methResult As New MethodResult(IMethodResult.MethodResultStatus.Invalid)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebService
                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methResult.ErrorMessage, methResult.WarningMessage, ignoreWarnings) Then
                    methResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methResult.Result = IMethodResult.MethodResultStatus.Invalid
                End If
                Return methResult

            Case Else
                If Len(methResult.ErrorMessage) > 0 Then
                    Return methResult
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                ElseIf Len(methResult.WarningMessage) > 0 Then
                    Return methResult
                Else
                    methResult.Result = IMethodResult.MethodResultStatus.Successful
                    Return methResult
                End If
        End Select
    End Function

    ''' <summary>
    ''' Passes the base overload a fresh instance built from mSysArgs alone, without this object's
    ''' transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New GardeLinApiConnectionInwardReceiptCharacteristic(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The new filter keeps its constructor default and is not cleared, so that default limits
    ''' which rows are deleted; no events are broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim fargs As New FilterArguments
        Return DeleteRecordsByFilterArguments(fargs, False, False)
    End Function

    ''' <summary>
    ''' This table has no child records, so the method always returns Successful; the Try only wraps
    ''' that return.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for GardeLin Api Connection Inward Receipt Characteristic", ex)
        End Try
    End Function

    ''' <summary>
    ''' When EnforceDelete is set, the constructor's default parameters are cleared, so the delete
    ''' filter holds only the key filter the caller adds next; otherwise the DeletedDate default
    ''' stays in place.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim fargs As New FilterArguments
        If Me.EnforceDelete Then
            fargs.ClearFilterParameters()
        End If
        Return fargs
    End Function

    Public Function DeleteRecordsByGardeLinApiConnectionId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim fargs As FilterArguments = GetDeleteFilterArguments()
        fargs.GardeLinApiConnectionId("=") = value
        Return DeleteRecordsByFilterArguments(fargs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByCharacteristicTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim fargs As FilterArguments = GetDeleteFilterArguments()
        fargs.CharacteristicTypeId("=") = value
        Return DeleteRecordsByFilterArguments(fargs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' The length test always passes because the constant is non-empty. A separate instance opens
    ''' the record, clears DeletedDate and saves it, so field validation, the duplicate check and
    ''' the timestamp check all apply. Children then receive the old deletion time minus one minute:
    ''' a record deleted at 10:30 passes 10:29. Open or save failures become
    ''' InvalidOperationException.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length <> 0 Then
            Dim record As New GardeLinApiConnectionInwardReceiptCharacteristic(mSysArgs, mDbTransaction)
            Dim methResult As IMethodResult = record.OpenRecord(value)
            If methResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New InvalidOperationException(methResult.ErrorMessage)
            End If
            Dim originalDeletedDate As DateTime = record.DeletedDate.AddMinutes(-1)
            record.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            methResult = record.SaveRecord()
            If methResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New InvalidOperationException(methResult.ErrorMessage)
            End If
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    ''' <summary>
    ''' Empty because this table has no children to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
    End Sub

    ''' <summary>
    ''' Loads the matching rows with the constructor's default filter, builds one object per row
    ''' sharing this object's sysArgs and transaction, and wraps the finished array with
    ''' AsQueryable. Any further LINQ on the result therefore runs in memory, not in SQL.
    ''' </summary>
    Public Function GardeLinApiConnectionInwardReceiptCharacteristics() As IQueryable(Of GardeLinApiConnectionInwardReceiptCharacteristic)
        Return GardeLinApiConnectionInwardReceiptCharacteristics(New FilterArguments)
    End Function

    Private Function GardeLinApiConnectionInwardReceiptCharacteristics(ByVal filterArgs As IFilterArguments) As IQueryable(Of GardeLinApiConnectionInwardReceiptCharacteristic)
        Dim records As New List(Of GardeLinApiConnectionInwardReceiptCharacteristic)
        Dim datTable As DataTable
        Dim record As GardeLinApiConnectionInwardReceiptCharacteristic
        Dim selectSql As String = FieldNames.OpenRecordSelect
        Dim whereSql As String = String.Empty
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each row As DataRow In datTable.Rows
            record = New GardeLinApiConnectionInwardReceiptCharacteristic(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(row)
            records.Add(record)
        Next
        Return records.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Web clients get the provider's table. Locally, only an empty OptionalStringArgument is
    ''' supported, and any other value throws NotImplementedException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim selectSql As String
        Dim orderBySql As String
        Dim groupBySql As String
        Dim whereSql As String
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        groupBySql = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, orderBySql, groupBySql)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' The LEFT OUTER JOIN keeps link rows whose connection row is missing and shows their URL as
    ''' NULL. Unlike ListAsDataTable, this method does not branch on client type, and only an empty
    ''' OptionalStringArgument is accepted.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim selectSql As String
        Dim orderBySql As String
        Dim groupBySql As String
        Dim whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                selectSql = "SELECT  [dbo].[GardeLinApiConnectionInwardReceiptCharacteristic].GardeLinApiConnectionInwardReceiptCharacteristicId As [ID], [dbo].[GardeLinApiConnection].GardeLinApiUrl AS [GardeLin Api Connection] FROM [dbo].[GardeLinApiConnectionInwardReceiptCharacteristic]  LEFT OUTER JOIN [dbo].[GardeLinApiConnection] ON [dbo].[GardeLinApiConnectionInwardReceiptCharacteristic].GardeLinApiConnectionId = [dbo].[GardeLinApiConnection].GardeLinApiConnectionId"
                orderBySql = " ORDER BY dbo.GardeLinApiConnection.GardeLinApiUrl ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' Checks uniqueness of the connection and type pair inside an in-memory table;
    ''' GetMappedFieldNames translates the two column names first, so the test uses the table's own
    ''' column names.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFields As String() = New String() {DISPLAY_FIELDNAME, FieldNames.CharacteristicTypeId}
        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' The INNER JOINs drop any link whose connection or type row is missing. The raw
    ''' CharacteristicValues list is passed with the type id to a database function, whose result is
    ''' shown as Characteristic Code(s). orderBySql comes from the caller and is empty when reached
    ''' through the one-argument overload.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Dim selectSql As String
        Dim groupBySql As String
        Dim whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                selectSql = "SELECT dbo.GardeLinApiConnectionInwardReceiptCharacteristic.GardeLinApiConnectionInwardReceiptCharacteristicId AS [ID], dbo.GardeLinApiConnection.GardeLinApiConnectionId, dbo.GardeLinApiConnection.GardeLinApiUrl AS [GardeLin Api Connection], [dbo].[CharacteristicType].CharacteristicTypeId, [dbo].[CharacteristicType].CharacteristicTypeDescription AS [Characteristic Type], [dbo].fnGetCharacteristicValueDescription([CharacteristicType].CharacteristicTypeId, CharacteristicValues) AS [Characteristic Code(s)], [dbo].[GardeLinApiConnectionInwardReceiptCharacteristic].DeletedDate AS [Deleted Date], [dbo].[GardeLinApiConnectionInwardReceiptCharacteristic].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[GardeLinApiConnectionInwardReceiptCharacteristic]  INNER JOIN dbo.GardeLinApiConnection ON [dbo].[GardeLinApiConnectionInwardReceiptCharacteristic].[GardeLinApiConnectionId] = dbo.GardeLinApiConnection.[GardeLinApiConnectionId] INNER JOIN dbo.[CharacteristicType] ON [dbo].[GardeLinApiConnectionInwardReceiptCharacteristic].[CharacteristicTypeId] = dbo.[CharacteristicType].[CharacteristicTypeId]"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' No fetch names are defined locally, so for non-web clients every call throws
    ''' NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' No local method names exist, so non-web clients always get False with errmsg naming the
    ''' method and this type.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' The DataSet overload behaves the same way, keyed on fetchName.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing rather than a new FilterArguments, so unlike the IQueryable loader this call
    ''' does not carry the constructor's DeletedDate default.
    ''' </summary>
    Public Function ListAsGardeLinApiConnectionInwardReceiptCharacteristics() As List(Of GardeLinApiConnectionInwardReceiptCharacteristic)
        Return ListAsGardeLinApiConnectionInwardReceiptCharacteristics(Nothing)
    End Function

    ''' <summary>
    ''' Builds objects the same way as the IQueryable loader, but returns the List itself.
    ''' </summary>
    Private Function ListAsGardeLinApiConnectionInwardReceiptCharacteristics(ByVal filterArgs As IFilterArguments) As List(Of GardeLinApiConnectionInwardReceiptCharacteristic)
        Dim records As New List(Of GardeLinApiConnectionInwardReceiptCharacteristic)
        Dim datTable As DataTable
        Dim record As GardeLinApiConnectionInwardReceiptCharacteristic
        Dim selectSql As String = FieldNames.OpenRecordSelect
        Dim whereSql As String = String.Empty
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each row As DataRow In datTable.Rows
            record = New GardeLinApiConnectionInwardReceiptCharacteristic(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(row)
            records.Add(record)
        Next
        Return records
    End Function

    ''' <summary>
    ''' Each row of the base FetchListWithProperties result, cast to DataTable, is opened into its
    ''' own object.
    ''' </summary>
    Public Function ListAsGardeLinApiConnectionInwardReceiptCharacteristicsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of GardeLinApiConnectionInwardReceiptCharacteristic)
        Dim records As New List(Of GardeLinApiConnectionInwardReceiptCharacteristic)
        Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim record As GardeLinApiConnectionInwardReceiptCharacteristic
        For Each row As DataRow In datTable.Rows
            record = New GardeLinApiConnectionInwardReceiptCharacteristic(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(row)
            records.Add(record)
        Next
        Return records
    End Function

    ''' <summary>
    ''' This and the three following helpers add DeletedDate &gt;= minDeletedDate and the connection
    ''' id to a new filter, which still holds its constructor defaults. They differ only in what
    ''' they return: IQueryable, DataTable, List or combo table.
    ''' </summary>
    Public Function GardeLinApiConnectionInwardReceiptCharacteristicsByGardeLinApiConnectionId(ByVal value As Integer, ByVal minDeletedDate As DateTime) As IQueryable(Of GardeLinApiConnectionInwardReceiptCharacteristic)
        Dim fargs As New FilterArguments
        fargs.DeletedDate(">=") = minDeletedDate
        fargs.GardeLinApiConnectionId("=") = value
        Return GardeLinApiConnectionInwardReceiptCharacteristics(fargs)
    End Function

    Public Function ListAsDataTableByGardeLinApiConnectionId(ByVal value As Integer, ByVal minDeletedDate As DateTime) As DataTable
        Dim fargs As New FilterArguments
        fargs.DeletedDate(">=") = minDeletedDate
        fargs.GardeLinApiConnectionId("=") = value
        Return ListAsDataTable(fargs)
    End Function

    Public Function ListAsGardeLinApiConnectionInwardReceiptCharacteristicsByGardeLinApiConnectionId(ByVal value As Integer, ByVal minDeletedDate As DateTime) As List(Of GardeLinApiConnectionInwardReceiptCharacteristic)
        Dim fargs As New FilterArguments
        fargs.DeletedDate(">=") = minDeletedDate
        fargs.GardeLinApiConnectionId("=") = value
        Return ListAsGardeLinApiConnectionInwardReceiptCharacteristics(fargs)
    End Function

    Public Function FetchListForComboControlByGardeLinApiConnectionId(ByVal value As Integer, ByVal minDeletedDate As DateTime) As DataTable
        Dim fargs As New FilterArguments
        fargs.DeletedDate(">=") = minDeletedDate
        fargs.GardeLinApiConnectionId("=") = value
        Return FetchListForComboControl(fargs)
    End Function

    ''' <summary>
    ''' The same four-way set of helpers, keyed on the characteristic type id.
    ''' </summary>
    Public Function GardeLinApiConnectionInwardReceiptCharacteristicsByCharacteristicTypeId(ByVal value As Integer, ByVal minDeletedDate As DateTime) As IQueryable(Of GardeLinApiConnectionInwardReceiptCharacteristic)
        Dim fargs As New FilterArguments
        fargs.DeletedDate(">=") = minDeletedDate
        fargs.CharacteristicTypeId("=") = value
        Return GardeLinApiConnectionInwardReceiptCharacteristics(fargs)
    End Function

    Public Function ListAsDataTableByCharacteristicTypeId(ByVal value As Integer, ByVal minDeletedDate As DateTime) As DataTable
        Dim fargs As New FilterArguments
        fargs.DeletedDate(">=") = minDeletedDate
        fargs.CharacteristicTypeId("=") = value
        Return ListAsDataTable(fargs)
    End Function

    Public Function ListAsGardeLinApiConnectionInwardReceiptCharacteristicsByCharacteristicTypeId(ByVal value As Integer, ByVal minDeletedDate As DateTime) As List(Of GardeLinApiConnectionInwardReceiptCharacteristic)
        Dim fargs As New FilterArguments
        fargs.DeletedDate(">=") = minDeletedDate
        fargs.CharacteristicTypeId("=") = value
        Return ListAsGardeLinApiConnectionInwardReceiptCharacteristics(fargs)
    End Function

    Public Function FetchListForComboControlByCharacteristicTypeId(ByVal value As Integer, ByVal minDeletedDate As DateTime) As DataTable
        Dim fargs As New FilterArguments
        fargs.DeletedDate(">=") = minDeletedDate
        fargs.CharacteristicTypeId("=") = value
        Return FetchListForComboControl(fargs)
    End Function

    ''' <summary>
    ''' These four helpers filter on DeletedDate &gt;= value alone, besides the constructor
    ''' defaults.
    ''' </summary>
    Public Function GardeLinApiConnectionInwardReceiptCharacteristicsByDeletedDate(ByVal value As DateTime) As IQueryable(Of GardeLinApiConnectionInwardReceiptCharacteristic)
        Dim fargs As New FilterArguments
        fargs.DeletedDate(">=") = value
        Return GardeLinApiConnectionInwardReceiptCharacteristics(fargs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim fargs As New FilterArguments
        fargs.DeletedDate(">=") = value
        Return ListAsDataTable(fargs)
    End Function

    Public Function ListAsGardeLinApiConnectionInwardReceiptCharacteristicsByDeletedDate(ByVal value As DateTime) As List(Of GardeLinApiConnectionInwardReceiptCharacteristic)
        Dim fargs As New FilterArguments
        fargs.DeletedDate(">=") = value
        Return ListAsGardeLinApiConnectionInwardReceiptCharacteristics(fargs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim fargs As New FilterArguments
        fargs.DeletedDate(">=") = value
        Return FetchListForComboControl(fargs)
    End Function

    ''' <summary>
    ''' The count helpers use the same filters as the list helpers and pass them to the base
    ''' RecordCount.
    ''' </summary>
    Public Function RecordCountByGardeLinApiConnectionId(ByVal value As Integer, ByVal minDeletedDate As DateTime) As Integer
        Dim fargs As New FilterArguments
        fargs.DeletedDate(">=") = minDeletedDate
        fargs.GardeLinApiConnectionId("=") = value
        Return RecordCount(fargs)
    End Function

    Public Function RecordCountByCharacteristicTypeId(ByVal value As Integer, ByVal minDeletedDate As DateTime) As Integer
        Dim fargs As New FilterArguments
        fargs.DeletedDate(">=") = minDeletedDate
        fargs.CharacteristicTypeId("=") = value
        Return RecordCount(fargs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim fargs As New FilterArguments
        fargs.DeletedDate(">=") = value
        Return RecordCount(fargs)
    End Function

    ''' <summary>
    ''' Nothing converts to 0 and is rejected with Invalid, while a non-numeric value throws from
    ''' CInt. The defaults are cleared, so the lookup is by Id alone.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, _
                      "Unable to open record where Id has not been specified.")
        End If

        Dim fargs As New FilterArguments
        With fargs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With

        Return Me.OpenRecordByFilterArguments(fargs)
    End Function

    ''' <summary>
    ''' The event kind is chosen from mbIsNew before branching. Locally, field rules and then
    ''' database rules run, and all errors are returned together. Unchanged data returns Successful
    ''' without writing, but only after those checks, which include a database count.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        'If broadCastEvents then broadcast saved events, otherwise don't broadcast.
        Dim methResult As IMethodResult = New MethodResult
        Dim evt As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            evt = IObjectEvents.zalbeRexAction.NewRec
        Else
            evt = IObjectEvents.zalbeRexAction.Updated
        End If

        ' Web clients and web services hand the whole save to DalvaVanProvider, so the local
        ' validation and SQL below only run for other client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebService
                Dim r As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, r.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(evt, Me.ID)
                    r.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    r.Result = IMethodResult.MethodResultStatus.Exceptional
                End If
                Return r

            Case Else
                Me.ReOpenRequired = False
                Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord()
                Me.ValidateRecordUsingDatabase(errors)

                Dim myDbCommand As DbCommand
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                Else
                    ' Checked after validation, so an unchanged but invalid record still reports
                    ' its errors.
                    If Not Me.HasChanges Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If
                    Try
                        myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                        ' A zero count from the timestamp-guarded UPDATE is treated as a
                        ' concurrent change: ReOpenRequired tells the caller to reload before
                        ' trying again.
                        If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                            Me.ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.Stale)
                        End If
                        ' The new id is taken from ReturnId only for inserts, and it is written
                        ' before OldId is copied from ID below; reversing that order would leave
                        ' OldId at 0 for the next update.
                        If mbIsNew Then mDataRow(FieldNames.GardeLinApiConnectionInwardReceiptCharacteristicId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                        If Not String.IsNullOrEmpty(FieldNames.ConcurTimeStamp) Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                        Me.SaveRecordAudit(evt)
                        ' Accepting the row's changes after the write marks its current values as
                        ' saved.
                        Me.mDataRow.AcceptChanges()
                        If broadCastEvents Then Broadcast(evt, Me.ID)
                        Me.OldId = Me.ID
                        ' mbIsNew is reset last so that the audit and broadcast above still run
                        ' with the event kind chosen for this save.
                        mbIsNew = False
                        methResult.Result = IMethodResult.MethodResultStatus.Successful
                    Catch ex As Exception
                        methResult = New MethodResult("Error Saving GardeLin Api Connection Inward Receipt Characteristic", ex)
                    End Try
                    Return methResult
                End If
        End Select
    End Function

    ''' <summary>
    ''' Checks only that fields are present. CharacteristicTypeId rejects 0 but not -1, and
    ''' CharacteristicValue is not checked for being numeric, so "3,x" passes here even though
    ''' CharacteristicValueIds would return an empty list for it.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        ' 0 is rejected here, and so is the -1 column default of the connection id.
        If Me.UniqueParentId = 0 OrElse Me.UniqueParentId = -1 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "GardeLin Api Connection must be specified."))
        End If

        If (Me.CharacteristicTypeId = 0) Then
            errors.Add(New ValidateRecordResult(FieldNames.CharacteristicTypeId, "Characteristic Type must be specified."))
        End If

        If String.IsNullOrEmpty(CharacteristicValue) Then
            errors.Add(New ValidateRecordResult(FieldNames.CharacteristicValues, "Characteristic Values must be specified."))
        End If

        Return errors
    End Function

    ''' <summary>
    ''' An Optional Integer defaulting to Nothing is 0, and both tests compare against 0, so passing
    ''' 0 explicitly also falls back to this object's own type or connection id.
    ''' </summary>
    Public Function GetKeyIds(Optional apiId As Integer = Nothing, Optional charId As Integer = Nothing) As List(Of Integer)
        Dim vals As New List(Of Integer)

        If charId = 0 Then
            charId = Me.CharacteristicTypeId
        End If

        If apiId = Nothing Then
            apiId = Me.UniqueParentId
        End If

        ' The query is built on a separate instance that shares this object's transaction and
        ' selects only the CharacteristicValues column.
        Dim rad = RadQueryBuilderUtils.BuildQuery(New GardeLinApiConnectionInwardReceiptCharacteristic(mSysArgs, Me.DbTransaction)).Select(Of GardeLinApiConnectionInwardReceiptCharacteristic)(FieldNames.CharacteristicValues)
        Dim f As New GardeLinApiConnectionInwardReceiptCharacteristic.FilterArguments
        f.GardeLinApiConnectionId("=") = apiId
        f.CharacteristicTypeId("=") = charId
        Dim dtChar = rad.Execute(f, False, False)
        ' No matching row, or no result at all, yields an empty list rather than an error.
        If dtChar Is Nothing OrElse dtChar.Rows.Count = 0 Then
            Return vals
        End If

        ' Only the first row is used. Pieces are trimmed before CInt, so "3, 5,8" gives [3,5,8],
        ' but unlike CharacteristicValueIds a non-numeric piece throws here instead of being
        ' caught.
        Dim charIds = Split(dtChar.AsEnumerable.First.NzStr(FieldNames.CharacteristicValues), ",")

        For Each charIdStr In charIds
            vals.Add(CInt(charIdStr.Trim))
        Next

        Return vals
    End Function

    ''' <summary>
    ''' For each key column named in fieldNameList, this loads the ids stored for the connection and
    ''' a fixed type id, and adds an IN filter on tableName. Example: a stored "12,15" gives
    ''' SupplierId IN (12,15). The same fargs object is changed and returned.
    ''' </summary>
    Public Function BuildCharacteristicFilterArguments(tableName As String, fieldNameList As String(), apiConnectionId As Integer, fargs As BaseFilterArguments) As BaseFilterArguments
        'Fresh characteristics
        If fieldNameList.Contains(DorleZa.BusinessObjects.Supplier.FieldNames.SupplierId) Then
            Dim supplierIds = Me.GetKeyIds(apiConnectionId, 4)
            If supplierIds.Count > 0 Then
                fargs.FilterParameters.Add(New FilterParameter(tableName, DorleZa.BusinessObjects.Supplier.FieldNames.SupplierId, DbType.Int32, supplierIds, "IN"))
            Else
                ' With no supplier ids stored, the filter falls back to SupplierId > 0 instead of
                ' being left out; the grade and variety blocks below add no filter in that case.
                fargs.FilterParameters.Add(New FilterParameter(tableName, DorleZa.BusinessObjects.Supplier.FieldNames.SupplierId, DbType.Int32, 0, ">"))
            End If
        End If

        If fieldNameList.Contains(DorleZa.BusinessObjects.Grade.FieldNames.GradeId) Then
            Dim gradeId = Me.GetKeyIds(apiConnectionId, 1)
            If gradeId.Count > 0 Then
                fargs.FilterParameters.Add(New FilterParameter(tableName, DorleZa.BusinessObjects.Grade.FieldNames.GradeId, DbType.Int32, gradeId, "IN"))
            End If
        End If

        If fieldNameList.Contains(DorleZa.BusinessObjects.Variety.FieldNames.VarietyId) Then
            Dim varietyIds = Me.GetKeyIds(apiConnectionId, 5)
            If varietyIds.Count > 0 Then
                fargs.FilterParameters.Add(New FilterParameter(tableName, DorleZa.BusinessObjects.Variety.FieldNames.VarietyId, DbType.Int32, varietyIds, "IN"))
            End If
        End If

        Return fargs
    End Function
#End Region


End Class
