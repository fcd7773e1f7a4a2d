' Reads rows from the database view dbo.vw_PaymentPricingReceived into DataTables, either one row
' per view row or with received quantities summed over rows that share the same descriptive
' columns. A caller fills a FilterArguments object, whose properties record a column, DbType,
' value and comparison operator under TABLE_NAME. The caller then passes that object to
' ListAsDataTable or FetchReceivedForPayments. Each query method turns the filters into WHERE text
' with CreateWhereFromArrayList and runs the SQL pieces through CreateCommand and
' ExecuteDataTable, using the system arguments and transaction held since construction.
' FieldNames, ListAsDataTableColumnIndex and GetPropertysFieldName give callers column names and
' positions for reading results and for mapping members to columns.
#Region "Imports"

Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces

#End Region

''' <summary>
''' The only constructor takes system arguments and a transaction, so an instance can't be created
''' without them. FilterArguments, ListAsDataTableColumnIndex, GetPropertysFieldName and
''' FieldNames.ToArray each cover the same 35 view columns, so a column change here has to be
''' repeated in all of them.
''' </summary>
<DataContract()> _
Public Class vw_PaymentPricingReceived

#Region "Class Member Declarations"
    ''' <summary>
    ''' System arguments handed unchanged to every CreateCommand and ExecuteDataTable call made by
    ''' this object. The constructor sets this field, and nothing else in the class assigns it.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction handed alongside mSysArgs to every command this object builds and executes, so
    ''' every query made through one instance receives the same transaction object. Like mSysArgs,
    ''' it is assigned only in the constructor.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction
#End Region

#Region "Constants"
    ''' <summary>
    ''' Passed as the first argument to every GetFilterValue, SetFilter and SetDateRange call in
    ''' FilterArguments and to the RadPropertyKey attribute, so filters are recorded against this
    ''' name. It matches the view named in both FROM clauses.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PaymentPricingReceived"
#End Region
    ''' <summary>
    ''' Maps a member, given as reflection MemberInfo, to the view column used for it in filter
    ''' expressions. Every supported name maps to itself, so a member named ReceivedTce gives
    ''' "ReceivedTce". Only the 35 view columns listed by FieldNames.ToArray are accepted.
    ''' </summary>
    Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String

        Select Case m.Name
            Case "SupplierId"
                Return "SupplierId"
            Case "SupplierCode"
                Return "SupplierCode"
            Case "SupplierDescription"
                Return "SupplierDescription"
            Case "PaymentNote"
                Return "PaymentNote"
            Case "PlantingId"
                Return "PlantingId"
            Case "PlantingCode"
                Return "PlantingCode"
            Case "VarietyId"
                Return "VarietyId"
            Case "VarietyCode"
                Return "VarietyCode"
            Case "VarietyDescription"
                Return "VarietyDescription"
            Case "SubVarietyId"
                Return "SubVarietyId"
            Case "SubVarietyCode"
                Return "SubVarietyCode"
            Case "SubVarietyDescription"
                Return "SubVarietyDescription"
            Case "ReceivedTce"
                Return "ReceivedTce"
            Case "PaymentGroupId"
                Return "PaymentGroupId"
            Case "PaymentGroupCode"
                Return "PaymentGroupCode"
            Case "PaymentGroupDescription"
                Return "PaymentGroupDescription"
            Case "SupplierModuleId"
                Return "SupplierModuleId"
            Case "SupplierModuleCode"
                Return "SupplierModuleCode"
            Case "SupplierModuleDescription"
                Return "SupplierModuleDescription"
            Case "PlantingSeasonId"
                Return "PlantingSeasonId"
            Case "PaymentAccountId"
                Return "PaymentAccountId"
            Case "ProduceId"
                Return "ProduceId"
            Case "ProduceCode"
                Return "ProduceCode"
            Case "ProduceDescription"
                Return "ProduceDescription"
            Case "InwardsReceiptId"
                Return "InwardsReceiptId"
            Case "InwardsReceiptNumber"
                Return "InwardsReceiptNumber"
            Case "ReceiptedDate"
                Return "ReceiptedDate"
            Case "PickTypeId"
                Return "PickTypeId"
            Case "PickTypeCode"
                Return "PickTypeCode"
            Case "PickTypeDescription"
                Return "PickTypeDescription"
            Case "ReceivedUnits"
                Return "ReceivedUnits"
            Case "IsBin"
                Return "IsBin"
            Case "DefaultRate"
                Return "DefaultRate"
            Case "ReceivedWeight"
                Return "ReceivedWeight"
            Case "IncludeInwardsReceipts"
                Return "IncludeInwardsReceipts"
            Case Else
                ' Any other name raises NotSupportedException with the member name in the message.
                ' That includes calculated names that FieldNames defines, such as SalesTotal or
                ' AmountToPay, and also IRPickTypeCode, which FetchReceivedForPayments selects. A
                ' new view column therefore needs its own Case here before it can be used through
                ' this method.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#Region "Class Overrides"
    ''' <summary>
    ''' Returns the runtime type name, so an instance prints as vw_PaymentPricingReceived, or as the
    ''' derived class's name if the class is inherited.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function
#End Region
    ''' <summary>
    ''' Instance access to TABLE_NAME, the same view name the filter properties record their
    ''' conditions under.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property
    ''' <summary>
    ''' Returns one DataTable row per view row that passes the filters, with no aggregation. All 35
    ''' columns come back in the order of ListAsDataTableColumnIndex, so values can be read either
    ''' by that index or by column name. CreateCommand receives the SELECT text, the WHERE text
    ''' built from filterArgs, and empty ORDER BY and GROUP BY parts.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' Both stay empty in this method. No GROUP BY means rows are returned unaggregated, and no
        ' ORDER BY text is supplied here, so SQL promises no particular row order.
        Dim sSQLOrderByStatement As String = String.Empty
        Dim sSQLGroupByStatement As String = String.Empty
        ' Columns are fully qualified with dbo.vw_PaymentPricingReceived and listed in exactly the
        ' ListAsDataTableColumnIndex order. For example, ReceivedTce is the thirteenth column and
        ' so index 12. Adding, removing or reordering a column here shifts every later index, so
        ' the enum, FieldNames.ToArray and FieldNames.OpenRecordSelect need the same change.
        Dim sSQL As String = "SELECT " & _
        " dbo.vw_PaymentPricingReceived.SupplierId," & _
        " dbo.vw_PaymentPricingReceived.SupplierCode," & _
        " dbo.vw_PaymentPricingReceived.SupplierDescription," & _
        " dbo.vw_PaymentPricingReceived.PaymentNote," & _
        " dbo.vw_PaymentPricingReceived.PlantingId," & _
        " dbo.vw_PaymentPricingReceived.PlantingCode," & _
        " dbo.vw_PaymentPricingReceived.VarietyId," & _
        " dbo.vw_PaymentPricingReceived.VarietyCode," & _
        " dbo.vw_PaymentPricingReceived.VarietyDescription," & _
        " dbo.vw_PaymentPricingReceived.SubVarietyId," & _
        " dbo.vw_PaymentPricingReceived.SubVarietyCode," & _
        " dbo.vw_PaymentPricingReceived.SubVarietyDescription," & _
        " dbo.vw_PaymentPricingReceived.ReceivedTce," & _
        " dbo.vw_PaymentPricingReceived.PaymentGroupId," & _
        " dbo.vw_PaymentPricingReceived.PaymentGroupCode," & _
        " dbo.vw_PaymentPricingReceived.PaymentGroupDescription," & _
        " dbo.vw_PaymentPricingReceived.SupplierModuleId," & _
        " dbo.vw_PaymentPricingReceived.SupplierModuleCode," & _
        " dbo.vw_PaymentPricingReceived.SupplierModuleDescription," & _
        " dbo.vw_PaymentPricingReceived.PlantingSeasonId," & _
        " dbo.vw_PaymentPricingReceived.PaymentAccountId," & _
        " dbo.vw_PaymentPricingReceived.ProduceId," & _
        " dbo.vw_PaymentPricingReceived.ProduceCode," & _
        " dbo.vw_PaymentPricingReceived.ProduceDescription," & _
        " dbo.vw_PaymentPricingReceived.InwardsReceiptId," & _
        " dbo.vw_PaymentPricingReceived.InwardsReceiptNumber," & _
        " dbo.vw_PaymentPricingReceived.ReceiptedDate," & _
        " dbo.vw_PaymentPricingReceived.PickTypeId," & _
        " dbo.vw_PaymentPricingReceived.PickTypeCode," & _
        " dbo.vw_PaymentPricingReceived.PickTypeDescription," & _
        " dbo.vw_PaymentPricingReceived.ReceivedUnits," & _
        " dbo.vw_PaymentPricingReceived.IsBin," & _
        " dbo.vw_PaymentPricingReceived.DefaultRate," & _
        " dbo.vw_PaymentPricingReceived.ReceivedWeight," & _
        " dbo.vw_PaymentPricingReceived.IncludeInwardsReceipts" & _
        " FROM dbo.vw_PaymentPricingReceived"

        ' Filter values set through FilterArguments are turned into WHERE text here. The same
        ' filterArgs object is also handed to CreateCommand on the next line, after this text is
        ' built.
        Dim sSQLWhereStatement As String = CreateWhereFromArrayList(filterArgs)
        Dim dt As DataTable
        Try
            ' CreateCommand gets the held system arguments and transaction together with the
            ' separate SELECT, WHERE, ORDER BY and GROUP BY strings. The Using block disposes the
            ' command as soon as ExecuteDataTable has produced dt, before the table is returned
            ' below.
            Using cmd = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sSQL, sSQLWhereStatement, sSQLOrderByStatement, sSQLGroupByStatement)
                dt = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return dt
        Catch ex As Exception
            ' Any failure while building or running the command is rethrown as a plain Exception
            ' that carries only the message. Callers can't catch it by its original type, and no
            ' inner exception or original stack trace is attached.
            Throw New Exception(ex.Message)
        End Try

    End Function


    ''' <summary>
    ''' Holds typed filter conditions for this view. Each setter records the column name, DbType,
    ''' value and operator through the inherited SetFilter, always under TABLE_NAME. Each getter
    ''' reads a value back with GetFilterValue, passing 0, an empty string, False or Nothing as the
    ''' default argument. The plural list properties and the ReceiptedDate range target the same
    ''' column names as their single-value counterparts.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments
#Region "Fields"
        ''' <summary>
        ''' Among the filter properties, only SupplierId carries these two attributes.
        ''' RadPropertyKey pairs TABLE_NAME with "SupplierId", the same pair its accessors pass to
        ''' GetFilterValue and SetFilter.
        ''' </summary>
        <DisplayName("False")> _
        <RadPropertyKey(TABLE_NAME, "SupplierId")>
        Public Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                ' The getter accepts the arithOperator index argument but doesn't pass it on. So
                ' reading SupplierId(">") looks up the same TABLE_NAME and SupplierId pair as
                ' SupplierId(). The same holds for every getter in this class.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierId", 0)
            End Get
            Set(value As Integer)
                ' The operator defaults to "=". Writing f.SupplierId(">=") = 10 records SupplierId
                ' with operator >= and value 10, typed as DbType.Int32.
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only because there is no list form of GetFilterValue to read back. It records the
        ''' whole list against the same SupplierId column and passes "SupplierIds" twice as extra
        ''' name arguments to the list overload of SetFilter. Every other plural Ids property
        ''' follows this pattern with its own name.
        ''' </summary>
        Public WriteOnly Property SupplierIds(Optional arithOperator As String = "=") As List(Of Integer)

            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property
        ''' <summary>
        ''' String filters are recorded as DbType.AnsiString, and their getters pass an empty string
        ''' as the default argument to GetFilterValue.
        ''' </summary>
        Public Property SupplierCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SupplierDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PaymentNote(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PaymentNote", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PaymentNote", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PlantingId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PlantingId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PlantingIds(Optional arithOperator As String = "=") As List(Of Integer)

            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
            End Set
        End Property
        Public Property PlantingCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PlantingCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PlantingCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property VarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property VarietyIds(Optional arithOperator As String = "=") As List(Of Integer)

            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property
        Public Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VarietyCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "VarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property VarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VarietyDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "VarietyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SubVarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SubVarietyId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SubVarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property SubVarietyIds(Optional arithOperator As String = "=") As List(Of Integer)

            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "SubVarietyId", DbType.Int32, value, arithOperator, "SubVarietyIds", "SubVarietyIds")
            End Set
        End Property
        Public Property SubVarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SubVarietyCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SubVarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SubVarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SubVarietyDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SubVarietyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' ReceivedTce, DefaultRate and ReceivedWeight are Decimal filters sent as DbType.Decimal,
        ''' and their getters pass 0 as the default argument.
        ''' </summary>
        Public Property ReceivedTce(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "ReceivedTce", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "ReceivedTce", DbType.[Decimal], value, arithOperator)
            End Set
        End Property
        Public Property PaymentGroupId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentGroupId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PaymentGroupId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PaymentGroupIds(Optional arithOperator As String = "=") As List(Of Integer)

            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PaymentGroupId", DbType.Int32, value, arithOperator, "PaymentGroupIds", "PaymentGroupIds")
            End Set
        End Property
        Public Property PaymentGroupCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PaymentGroupCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PaymentGroupCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PaymentGroupDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PaymentGroupDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PaymentGroupDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SupplierModuleId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierModuleId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property SupplierModuleIds(Optional arithOperator As String = "=") As List(Of Integer)

            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
            End Set
        End Property
        Public Property SupplierModuleCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierModuleCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SupplierModuleDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierModuleDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' PlantingSeasonId can be filtered here even though FetchReceivedForPayments neither
        ''' selects nor groups this column.
        ''' </summary>
        Public Property PlantingSeasonId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PlantingSeasonId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PlantingSeasonId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PlantingSeasonIds(Optional arithOperator As String = "=") As List(Of Integer)

            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PlantingSeasonId", DbType.Int32, value, arithOperator, "PlantingSeasonIds", "PlantingSeasonIds")
            End Set
        End Property
        Public Property PaymentAccountId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentAccountId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PaymentAccountId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PaymentAccountIds(Optional arithOperator As String = "=") As List(Of Integer)

            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PaymentAccountId", DbType.Int32, value, arithOperator, "PaymentAccountIds", "PaymentAccountIds")
            End Set
        End Property
        Public Property ProduceId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ProduceIds(Optional arithOperator As String = "=") As List(Of Integer)

            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property
        Public Property ProduceCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProduceCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProduceCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProduceDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProduceDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProduceDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property InwardsReceiptId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property InwardsReceiptIds(Optional arithOperator As String = "=") As List(Of Integer)

            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property
        Public Property InwardsReceiptNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "InwardsReceiptNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "InwardsReceiptNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ReceiptedDate(Optional arithOperator As String = "=") As Date
            Get
                ' Nothing for a Date is Date.MinValue, so that is the default argument passed when
                ' reading ReceiptedDate.
                Return GetFilterValue(Of Date)(TABLE_NAME, "ReceiptedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "ReceiptedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Records a from/to pair on the ReceiptedDate column through the inherited SetDateRange,
        ''' instead of a single SetFilter with an operator. How the two bounds are compared is
        ''' decided by SetDateRange.
        ''' </summary>
        Public Sub ReceiptedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "ReceiptedDate", fromDate, toDate)
        End Sub
        Public Property PickTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PickTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PickTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PickTypeIds(Optional arithOperator As String = "=") As List(Of Integer)

            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PickTypeId", DbType.Int32, value, arithOperator, "PickTypeIds", "PickTypeIds")
            End Set
        End Property
        Public Property PickTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PickTypeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PickTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PickTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PickTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PickTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ReceivedUnits(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ReceivedUnits", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ReceivedUnits", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' IsBin and IncludeInwardsReceipts are sent as DbType.Boolean, with False as the default
        ''' argument to GetFilterValue. Of the two, only IncludeInwardsReceipts is selected by
        ''' FetchReceivedForPayments.
        ''' </summary>
        Public Property IsBin(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "IsBin", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "IsBin", DbType.[Boolean], value, arithOperator)
            End Set
        End Property
        Public Property DefaultRate(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "DefaultRate", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "DefaultRate", DbType.[Decimal], value, arithOperator)
            End Set
        End Property
        Public Property ReceivedWeight(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "ReceivedWeight", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "ReceivedWeight", DbType.[Decimal], value, arithOperator)
            End Set
        End Property
        Public Property IncludeInwardsReceipts(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "IncludeInwardsReceipts", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "IncludeInwardsReceipts", DbType.[Boolean], value, arithOperator)
            End Set
        End Property
#End Region
        ''' <summary>
        ''' Parameterless, so a caller can create an empty filter set and assign properties one at a
        ''' time before passing it to a query method.
        ''' </summary>
        Public Sub New()
        End Sub
    End Class
    ''' <summary>
    ''' String constants for column names, each equal to its own name. The group from SalesActual to
    ''' SubsidyId and the last four constants are not selected from this view by either query
    ''' method, and GetPropertysFieldName rejects them.
    ''' </summary>
    Public Class FieldNames
        Public Const SalesActual As String = "SalesActual"
        Public Const SalesTotal As String = "SalesTotal"
        Public Const NetPerTce As String = "NetPerTce"
        Public Const SoldTce As String = "SoldTce"
        Public Const TotalDespatchCosts As String = "TotalDespatchCosts"
        Public Const TotalPaymentAccountCosts As String = "TotalPaymentAccountCosts"
        Public Const PaidTotalDespatchCosts As String = "PaidTotalDespatchCosts"
        Public Const PaidTotalPaymentAccountCosts As String = "PaidTotalPaymentAccountCosts"
        Public Const TotalSubsidies As String = "TotalSubsidies"
        Public Const Type As String = "Type"
        Public Const FreightChargeTypeId As String = "FreightChargeTypeId"
        Public Const AmountToPay As String = "AmountToPay"
        Public Const ProductId As String = "ProductId"
        Public Const PaidToDate As String = "PaidToDate"
        Public Const PaymentDue As String = "PaymentDue"
        Public Const AvailableToPay As String = "AvailableToPay"
        Public Const TotalToPay As String = "TotalToPay"
        Public Const SoldUnits As String = "SoldUnits"
        Public Const ActualRateToPay As String = "ActualRateToPay"
        Public Const GrossSales As String = "GrossSales"
        Public Const SoldWeight As String = "SoldWeight"
        Public Const DespatchId As String = "DespatchId"
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const GrossLessDespatchCosts As String = "GrossLessDespatchCosts"
        Public Const SoldUnitsUnrounded As String = "SoldUnitsUnrounded"
        Public Const SoldTceUnrounded As String = "SoldTceUnrounded"
        Public Const SoldWeightUnrounded As String = "SoldWeightUnrounded"
        Public Const SubsidyId As String = "SubsidyId"
        ''' <summary>
        ''' From here through IncludeInwardsReceipts, each constant matches a view column, a Case in
        ''' GetPropertysFieldName, an entry in ToArray and a member of ListAsDataTableColumnIndex.
        ''' </summary>
        Public Const SupplierId As String = "SupplierId"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const PaymentNote As String = "PaymentNote"
        Public Const PlantingId As String = "PlantingId"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const VarietyId As String = "VarietyId"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const SubVarietyId As String = "SubVarietyId"
        Public Const SubVarietyCode As String = "SubVarietyCode"
        Public Const SubVarietyDescription As String = "SubVarietyDescription"
        Public Const ReceivedTce As String = "ReceivedTce"
        Public Const PaymentGroupId As String = "PaymentGroupId"
        Public Const PaymentGroupCode As String = "PaymentGroupCode"
        Public Const PaymentGroupDescription As String = "PaymentGroupDescription"
        Public Const SupplierModuleId As String = "SupplierModuleId"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
        Public Const PlantingSeasonId As String = "PlantingSeasonId"
        Public Const PaymentAccountId As String = "PaymentAccountId"
        Public Const ProduceId As String = "ProduceId"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
        Public Const ReceiptedDate As String = "ReceiptedDate"
        Public Const PickTypeId As String = "PickTypeId"
        Public Const PickTypeCode As String = "PickTypeCode"
        Public Const PickTypeDescription As String = "PickTypeDescription"
        Public Const ReceivedUnits As String = "ReceivedUnits"
        Public Const IsBin As String = "IsBin"
        Public Const DefaultRate As String = "DefaultRate"
        Public Const ReceivedWeight As String = "ReceivedWeight"
        Public Const IncludeInwardsReceipts As String = "IncludeInwardsReceipts"
        Public Const TotalCreditCosts As String = "TotalCreditCosts"
        Public Const PaidTotalCreditCosts As String = "PaidTotalCreditCosts"
        Public Const TotalDebitCosts As String = "TotalDebitCosts"
        Public Const PaidTotalDebitCosts As String = "PaidTotalDebitCosts"

        ''' <summary>
        ''' A complete SELECT over the same 35 columns, in the same order as ListAsDataTable but
        ''' without the view prefix, and with no WHERE, GROUP BY or ORDER BY text.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " & _
        " SupplierId, SupplierCode, SupplierDescription, PaymentNote, PlantingId, PlantingCode, VarietyId, " & _
        "VarietyCode, VarietyDescription, SubVarietyId, SubVarietyCode, SubVarietyDescription, ReceivedTce, " & _
        "PaymentGroupId, PaymentGroupCode, PaymentGroupDescription, SupplierModuleId, SupplierModuleCode, " & _
        "SupplierModuleDescription, PlantingSeasonId, PaymentAccountId, ProduceId, ProduceCode, ProduceDescription, InwardsReceiptId, " & _
        "InwardsReceiptNumber, ReceiptedDate, PickTypeId, PickTypeCode, PickTypeDescription, " & _
        "ReceivedUnits, IsBin, DefaultRate, ReceivedWeight, IncludeInwardsReceipts" & _
        " FROM dbo.vw_PaymentPricingReceived"

        ''' <summary>
        ''' Return an array of the field names
        ''' </summary>
        ''' <returns>An String array</returns>
        Public Shared Function ToArray() As String()
            ' The order matches ListAsDataTableColumnIndex, so ToArray()(i) names the column at
            ' index i of a ListAsDataTable result. The array literal builds a new array on each
            ' call, so changing the returned array doesn't affect later calls.
            Return {SupplierId, SupplierCode, SupplierDescription, PaymentNote, PlantingId, PlantingCode, VarietyId, _
                    VarietyCode, VarietyDescription, SubVarietyId, SubVarietyCode, SubVarietyDescription, ReceivedTce, _
                    PaymentGroupId, PaymentGroupCode, PaymentGroupDescription, SupplierModuleId, SupplierModuleCode, _
                    SupplierModuleDescription, PlantingSeasonId, PaymentAccountId, ProduceId, ProduceCode, ProduceDescription, InwardsReceiptId, _
                    InwardsReceiptNumber, ReceiptedDate, PickTypeId, PickTypeCode, PickTypeDescription, _
                    ReceivedUnits, IsBin, DefaultRate, ReceivedWeight, IncludeInwardsReceipts}
        End Function
    End Class
    ''' <summary>
    ''' Zero-based positions of the columns in a ListAsDataTable result, from SupplierId = 0 to
    ''' IncludeInwardsReceipts = 34. These positions don't fit FetchReceivedForPayments. That result
    ''' drops PlantingSeasonId and IsBin, moves the summed columns after PickTypeDescription and
    ''' adds IRPickTypeCode. There ReceivedTce is column 28 while index 12 lands on PaymentGroupId,
    ''' so read that result by column name.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        SupplierId
        SupplierCode
        SupplierDescription
        PaymentNote
        PlantingId
        PlantingCode
        VarietyId
        VarietyCode
        VarietyDescription
        SubVarietyId
        SubVarietyCode
        SubVarietyDescription
        ReceivedTce
        PaymentGroupId
        PaymentGroupCode
        PaymentGroupDescription
        SupplierModuleId
        SupplierModuleCode
        SupplierModuleDescription
        PlantingSeasonId
        PaymentAccountId
        ProduceId
        ProduceCode
        ProduceDescription
        InwardsReceiptId
        InwardsReceiptNumber
        ReceiptedDate
        PickTypeId
        PickTypeCode
        PickTypeDescription
        ReceivedUnits
        IsBin
        DefaultRate
        ReceivedWeight
        ''' <summary>
        ''' IncludeInwardsReceipts is the last of 35 columns, so any column appended to the
        ''' ListAsDataTable SELECT would take index 35.
        ''' </summary>
        IncludeInwardsReceipts
    End Enum

    ''' <summary>
    ''' Returns received quantities summed over every view row that shares the same values in all
    ''' the grouped columns. These are supplier, planting, variety, sub-variety, payment group,
    ''' supplier module, payment account, produce, receipt, pick type, DefaultRate,
    ''' IncludeInwardsReceipts and IRPickTypeCode, together with their codes, descriptions and
    ''' PaymentNote. ReceivedTce, ReceivedUnits and ReceivedWeight are sums that keep their names
    ''' through AS. Because PlantingSeasonId and IsBin are in neither list, rows that differ only in
    ''' those columns are merged.
    ''' </summary>
    Public Function FetchReceivedForPayments(filterArgs As IFilterArguments) As DataTable
        Dim sSQLOrderByStatement As String = String.Empty
        Dim sSQLGroupByStatement As String = String.Empty
        ' IRPickTypeCode appears only in this query. It has no FieldNames constant, enum member or
        ' filter property, so it can be read from the result only by its name as a string.
        Dim sSQL As String = "SELECT " & _
        " dbo.vw_PaymentPricingReceived.SupplierId," & _
        " dbo.vw_PaymentPricingReceived.SupplierCode," & _
        " dbo.vw_PaymentPricingReceived.SupplierDescription," & _
        " dbo.vw_PaymentPricingReceived.PaymentNote," & _
        " dbo.vw_PaymentPricingReceived.PlantingId," & _
        " dbo.vw_PaymentPricingReceived.PlantingCode," & _
        " dbo.vw_PaymentPricingReceived.VarietyId," & _
        " dbo.vw_PaymentPricingReceived.VarietyCode," & _
        " dbo.vw_PaymentPricingReceived.VarietyDescription," & _
        " dbo.vw_PaymentPricingReceived.SubVarietyId," & _
        " dbo.vw_PaymentPricingReceived.SubVarietyCode," & _
        " dbo.vw_PaymentPricingReceived.SubVarietyDescription," & _
        " dbo.vw_PaymentPricingReceived.PaymentGroupId," & _
        " dbo.vw_PaymentPricingReceived.PaymentGroupCode," & _
        " dbo.vw_PaymentPricingReceived.PaymentGroupDescription," & _
        " dbo.vw_PaymentPricingReceived.SupplierModuleId," & _
        " dbo.vw_PaymentPricingReceived.SupplierModuleCode," & _
        " dbo.vw_PaymentPricingReceived.SupplierModuleDescription," & _
        " dbo.vw_PaymentPricingReceived.PaymentAccountId," & _
        " dbo.vw_PaymentPricingReceived.ProduceId," & _
        " dbo.vw_PaymentPricingReceived.ProduceCode," & _
        " dbo.vw_PaymentPricingReceived.ProduceDescription," & _
        " dbo.vw_PaymentPricingReceived.InwardsReceiptId," & _
        " dbo.vw_PaymentPricingReceived.InwardsReceiptNumber," & _
        " dbo.vw_PaymentPricingReceived.ReceiptedDate," & _
        " dbo.vw_PaymentPricingReceived.PickTypeId," & _
        " dbo.vw_PaymentPricingReceived.PickTypeCode," & _
        " dbo.vw_PaymentPricingReceived.PickTypeDescription," & _
        " SUM(dbo.vw_PaymentPricingReceived.ReceivedTce) AS ReceivedTce," & _
        " SUM(dbo.vw_PaymentPricingReceived.ReceivedUnits) AS ReceivedUnits," & _
        " SUM(dbo.vw_PaymentPricingReceived.ReceivedWeight) AS ReceivedWeight," & _
        " dbo.vw_PaymentPricingReceived.DefaultRate," & _
        " dbo.vw_PaymentPricingReceived.IncludeInwardsReceipts," & _
       " dbo.vw_PaymentPricingReceived.IRPickTypeCode" & _
        " FROM dbo.vw_PaymentPricingReceived"

        ' Every non-aggregated column of the SELECT above has to appear here for SQL to accept the
        ' grouping, so a plain column added to the SELECT must be added to this list too. For
        ' example, two view rows with ReceivedTce 1.5 and 2.0 and equal values in all grouped
        ' columns come back as one row with ReceivedTce 3.5.
        sSQLGroupByStatement = " GROUP BY" & _
        " dbo.vw_PaymentPricingReceived.SupplierId," & _
        " dbo.vw_PaymentPricingReceived.SupplierCode," & _
        " dbo.vw_PaymentPricingReceived.SupplierDescription," & _
        " dbo.vw_PaymentPricingReceived.PaymentNote," & _
        " dbo.vw_PaymentPricingReceived.PlantingId," & _
        " dbo.vw_PaymentPricingReceived.PlantingCode," & _
        " dbo.vw_PaymentPricingReceived.VarietyId," & _
        " dbo.vw_PaymentPricingReceived.VarietyCode," & _
        " dbo.vw_PaymentPricingReceived.VarietyDescription," & _
        " dbo.vw_PaymentPricingReceived.SubVarietyId," & _
        " dbo.vw_PaymentPricingReceived.SubVarietyCode," & _
        " dbo.vw_PaymentPricingReceived.SubVarietyDescription," & _
        " dbo.vw_PaymentPricingReceived.PaymentGroupId," & _
        " dbo.vw_PaymentPricingReceived.PaymentGroupCode," & _
        " dbo.vw_PaymentPricingReceived.PaymentGroupDescription," & _
        " dbo.vw_PaymentPricingReceived.SupplierModuleId," & _
        " dbo.vw_PaymentPricingReceived.SupplierModuleCode," & _
        " dbo.vw_PaymentPricingReceived.SupplierModuleDescription," & _
        " dbo.vw_PaymentPricingReceived.PaymentAccountId," & _
        " dbo.vw_PaymentPricingReceived.ProduceId," & _
        " dbo.vw_PaymentPricingReceived.ProduceCode," & _
        " dbo.vw_PaymentPricingReceived.ProduceDescription," & _
        " dbo.vw_PaymentPricingReceived.InwardsReceiptId," & _
        " dbo.vw_PaymentPricingReceived.InwardsReceiptNumber," & _
        " dbo.vw_PaymentPricingReceived.ReceiptedDate," & _
        " dbo.vw_PaymentPricingReceived.PickTypeId," & _
        " dbo.vw_PaymentPricingReceived.PickTypeCode," & _
        " dbo.vw_PaymentPricingReceived.PickTypeDescription," & _
        " dbo.vw_PaymentPricingReceived.DefaultRate," & _
        " dbo.vw_PaymentPricingReceived.IncludeInwardsReceipts," & _
        " dbo.vw_PaymentPricingReceived.IRPickTypeCode"
        ' The WHERE text is built the same way as in ListAsDataTable. As WHERE conditions they
        ' filter individual view rows before SQL sums them. A filter on PlantingSeasonId therefore
        ' still narrows the totals even though that column isn't selected.
        Dim sSQLWhereStatement As String = CreateWhereFromArrayList(filterArgs)
        Dim dt As DataTable
        Try
            ' Same path as ListAsDataTable, except that the non-empty GROUP BY text is passed to
            ' CreateCommand as well.
            Using cmd = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sSQL, sSQLWhereStatement, sSQLOrderByStatement, sSQLGroupByStatement)
                dt = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return dt
        Catch ex As Exception
            ' Errors are reduced to a message-only Exception here as well, so the original
            ' exception type is lost to callers.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Stores the system arguments and transaction that both query methods pass on. Nothing is
    ''' checked here, so whatever the caller supplies is used as given on every later CreateCommand
    ''' and ExecuteDataTable call.
    ''' </summary>
    Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

End Class
