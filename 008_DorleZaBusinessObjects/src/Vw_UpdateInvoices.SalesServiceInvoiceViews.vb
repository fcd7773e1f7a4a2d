Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces


' <Summary>
' vw_UpdateInvoices ListAsDataTable Return Type Class( View vw_UpdateInvoicesSalesInvoice )
' </Summary>
<Runtime.Serialization.DataContract>
Public Class vw_UpdateInvoicesSalesInvoice

    ''' <summary>
    ''' Set only in the constructor and never replaced, so an instance always queries through
    ''' the same system arguments and transaction.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' This name is the table key for every SetFilter and GetFilterValue call in
    ''' FilterArguments. It also matches the RadPropertyKey attribute on Id, so change them
    ''' together.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_UpdateInvoicesSalesInvoice"

    ' <Summary>
    ' Property Field Name( Field Name equals Property Name )
    ' </Summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String

        Dim PropertyName As String = m.Name
        ' Only these nine names map to a field, and any other member name throws
        ' NotSupportedException. Ids is not listed, so a member named Ids throws here. A
        ' column added to the view needs a case here as well as in FieldNames and the column
        ' index enum.
        Select Case PropertyName

            Case "Id" : Return "Id"

            Case "InvoiceType" : Return "InvoiceType"
            Case "InvoiceNumber" : Return "InvoiceNumber"
            Case "InvoiceDate" : Return "InvoiceDate"
            Case "Customer" : Return "Customer"
            Case "Finalised" : Return "Finalised"
            Case "Exported" : Return "Exported"
            Case "Supplier" : Return "Supplier"
            Case "Debtor" : Return "Debtor"

            Case Else
                Throw New NotSupportedException("Using the property '" & PropertyName & "' in filter expressions is not supported.")
        End Select

    End Function
    ' <Summary>
    ' tostring
    ' </Summary>
    Public Overrides Function ToString() As String
        ' Returns the class name, which equals TABLE_NAME only because the two are spelled
        ' alike. Renaming the class changes ToString but not TableName.
        Return Me.GetType.Name
    End Function
    ' <Summary>
    ' TableName( vw_UpdateInvoicesSalesInvoice )
    ' </Summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ' <summary>
    ' Returns a DataTable of records from vw_UpdateInvoicesSalesInvoice using the provided Filter Arguments
    ' </summary>
    ' <param name="filterArgs">The filter criteria used to limit the resulting records returned</param>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim RetVal As DataTable
        Dim WhereClause As String
        Const Sort As String = ""
        Const FieldList As String = ""

        ' The where clause is built before the Try. An exception raised while building it
        ' reaches the caller with its own type and is not rewrapped by the Catch below.
        WhereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' The column order in this SELECT sets the DataTable column positions. It must
            ' stay in step with ListAsDataTableColumnIndex (Id = 0 through Debtor = 8),
            ' FieldNames.ToArray and FieldNames.OpenRecordSelect, or index-based reads will
            ' pick the wrong column.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, "SELECT  dbo.vw_UpdateInvoicesSalesInvoice.Id, dbo.vw_UpdateInvoicesSalesInvoice.InvoiceType, dbo.vw_UpdateInvoicesSalesInvoice.InvoiceNumber, dbo.vw_UpdateInvoicesSalesInvoice.InvoiceDate, dbo.vw_UpdateInvoicesSalesInvoice.Customer, dbo.vw_UpdateInvoicesSalesInvoice.Finalised, dbo.vw_UpdateInvoicesSalesInvoice.Exported, dbo.vw_UpdateInvoicesSalesInvoice.Supplier, dbo.vw_UpdateInvoicesSalesInvoice.Debtor FROM dbo.vw_UpdateInvoicesSalesInvoice", WhereClause, Sort, FieldList)

                RetVal = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Any failure while creating or running the command reaches the caller as a plain
            ' System.Exception that holds only the message. The original exception type, inner
            ' exception and stack trace are not passed on, so callers cannot catch a more
            ' specific type from this method.
            Throw New Exception(ex.Message)
        End Try

        ' RetVal is assigned only inside the Try. Any failure throws before this line, so it
        ' is never returned unassigned.
        Return RetVal

    End Function
    ' <Summary>
    ' Creates An Instance Of The View vw_UpdateInvoicesSalesInvoice
    ' </Summary>
    Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        ' The transaction is held for the life of the instance and handed to every command, so
        ' ListAsDataTable runs inside it. Neither argument is checked for Nothing here.
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ' <Summary>
    ' FilterArguments
    ' </Summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ' <summary>
        ' Id( Int32 )
        ' </summary>
        <ComponentModel.DisplayName("False")>
        <RadPropertyKey("vw_UpdateInvoicesSalesInvoice", "Id")>
        Public Overloads Property [Id](Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "Id", 0)
            End Get
            Set(ByVal value As Int32)
                ' arithOperator goes to SetFilter unchanged, and "=" is used when the caller
                ' leaves it out.
                SetFilter(TABLE_NAME, "Id", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ' <summary>
        ' Set Multiple Values
        ' </summary>
        Public WriteOnly Property [Ids](Optional arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                ' Ids targets the same Id column as the Id property but takes a list instead
                ' of one value. It is write-only, so the list cannot be read back through this
                ' class.
                SetFilter(TABLE_NAME, "Id", DbType.Int32, value, arithOperator, "Ids", "Ids")
            End Set
        End Property

        ' <summary>
        ' InvoiceType( String )
        ' </summary>
        Public Overloads Property [InvoiceType](Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "InvoiceType", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "InvoiceType", DbType.String, value, arithOperator)
            End Set
        End Property

        ' <summary>
        ' InvoiceNumber( String )
        ' </summary>
        Public Overloads Property [InvoiceNumber](Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "InvoiceNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "InvoiceNumber", DbType.String, value, arithOperator)
            End Set
        End Property

        ' <summary>
        ' InvoiceDate( DateTime )
        ' </summary>
        Public Overloads Property [InvoiceDate](Optional arithOperator As String = "=") As DateTime
            Get
                ' Nothing for a DateTime is DateTime.MinValue, not a null. The fallback handed
                ' to GetFilterValue is therefore a real date value.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "InvoiceDate", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "InvoiceDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub InvoiceDateRangeSet(fromDate As DateTime, toDate As DateTime)
            ' This sets a range on the same InvoiceDate column as the single-value InvoiceDate
            ' property. Both ends are passed as given, and there is no check here that
            ' fromDate comes before toDate.
            SetDateRange(TABLE_NAME, "InvoiceDate", fromDate, toDate)
        End Sub

        ' <summary>
        ' Customer( String )
        ' </summary>
        Public Overloads Property [Customer](Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Customer", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Customer", DbType.String, value, arithOperator)
            End Set
        End Property

        ' <summary>
        ' Finalised( Int32 )
        ' </summary>
        Public Overloads Property [Finalised](Optional arithOperator As String = "=") As Int32
            Get
                ' Finalised is an Int32 in this view but a Boolean in
                ' vw_UpdateInvoicesServiceInvoice. Code that builds filters for both views
                ' cannot pass one value type to both, and DbType.Int32 here must stay in step
                ' with this view's column.
                Return GetFilterValue(Of Int32)(TABLE_NAME, "Finalised", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "Finalised", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ' <summary>
        ' Exported( Boolean )
        ' </summary>
        Public Overloads Property [Exported](Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "Exported", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "Exported", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ' <summary>
        ' Supplier( String )
        ' </summary>
        Public Overloads Property [Supplier](Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Supplier", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Supplier", DbType.String, value, arithOperator)
            End Set
        End Property

        ' <summary>
        ' Debtor( String )
        ' </summary>
        Public Overloads Property [Debtor](Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Debtor", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Debtor", DbType.String, value, arithOperator)
            End Set
        End Property


    End Class ' Filter Args

    ' <Summary>
    ' vw_UpdateInvoicesSalesInvoice FieldNames
    ' </Summary>
    Public Class FieldNames

        ' <summary>
        '[Int32] Id
        ' </summary>
        Public Const Id As String = "Id"

        ' <summary>
        '[String] InvoiceType
        ' </summary>
        Public Const InvoiceType As String = "InvoiceType"

        ' <summary>
        '[String] InvoiceNumber
        ' </summary>
        Public Const InvoiceNumber As String = "InvoiceNumber"

        ' <summary>
        '[DateTime] InvoiceDate
        ' </summary>
        Public Const InvoiceDate As String = "InvoiceDate"

        ' <summary>
        '[String] Customer
        ' </summary>
        Public Const Customer As String = "Customer"

        ' <summary>
        '[Int32] Finalised
        ' </summary>
        Public Const Finalised As String = "Finalised"

        ' <summary>
        '[Boolean] Exported
        ' </summary>
        Public Const Exported As String = "Exported"

        ' <summary>
        '[String] Supplier
        ' </summary>
        Public Const Supplier As String = "Supplier"

        ' <summary>
        '[String] Debtor
        ' </summary>
        Public Const Debtor As String = "Debtor"
        ' <summary>
        ' Open Recordset Sql( SELECT Statement )
        ' </summary>
        Public Const OpenRecordSelect As String = "SELECT  Id, InvoiceType, InvoiceNumber, InvoiceDate, Customer, Finalised, Exported, Supplier, Debtor FROM dbo.vw_UpdateInvoicesSalesInvoice"

        ' <Summary>
        ' Returns an array of vw_UpdateInvoicesSalesInvoice Field Names
        ' </Summary>
        Public Shared Function ToArray() As String()
            ' Order matches the SELECT in ListAsDataTable and ListAsDataTableColumnIndex. For
            ' example, position 5 is Finalised in all three.
            Return New String() {Id, FieldNames.InvoiceType, InvoiceNumber, InvoiceDate, FieldNames.Customer, Finalised, Exported, FieldNames.Supplier, FieldNames.Debtor}
        End Function

    End Class ' Field Names

    ' <Summary>
    ' ListAsDataTable ColumnIndexs( Select Field Indexes )
    ' </Summary>
    Public Enum ListAsDataTableColumnIndex As Integer


        ' <summary>
        ' [Id] Int32
        ' </summary>
        [Id] = 0

        ' <summary>
        ' [InvoiceType] String
        ' </summary>
        [InvoiceType] = 1

        ' <summary>
        ' [InvoiceNumber] String
        ' </summary>
        [InvoiceNumber] = 2

        ' <summary>
        ' [InvoiceDate] DateTime
        ' </summary>
        [InvoiceDate] = 3

        ' <summary>
        ' [Customer] String
        ' </summary>
        [Customer] = 4

        ' <summary>
        ' [Finalised] Int32
        ' </summary>
        [Finalised] = 5

        ' <summary>
        ' [Exported] Boolean
        ' </summary>
        [Exported] = 6

        ' <summary>
        ' [Supplier] String
        ' </summary>
        [Supplier] = 7

        ' <summary>
        ' [Debtor] String
        ' </summary>
        [Debtor] = 8

    End Enum ' ListAsDataTable ColumnIndex

End Class ' vw_UpdateInvoicesSalesInvoice

' <Summary>
' vw_UpdateInvoices ListAsDataTable Return Type Class( View vw_UpdateInvoicesServiceInvoice )
' </Summary>
<Runtime.Serialization.DataContract>
Public Class vw_UpdateInvoicesServiceInvoice

    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' This name is the table key for every filter call in FilterArguments and matches the
    ''' RadPropertyKey attribute on Id. Change them together.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_UpdateInvoicesServiceInvoice"

    ' <Summary>
    ' Property Field Name( Field Name equals Property Name )
    ' </Summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String

        Dim PropertyName As String = m.Name
        ' Only these nine names map to a field, and any other member name, including Ids,
        ' throws NotSupportedException. A new view column needs a case here too.
        Select Case PropertyName

            Case "Id" : Return "Id"

            Case "InvoiceType" : Return "InvoiceType"
            Case "InvoiceNumber" : Return "InvoiceNumber"
            Case "InvoiceDate" : Return "InvoiceDate"
            Case "Customer" : Return "Customer"
            Case "Finalised" : Return "Finalised"
            Case "Exported" : Return "Exported"
            Case "Supplier" : Return "Supplier"
            Case "Debtor" : Return "Debtor"

            Case Else
                Throw New NotSupportedException("Using the property '" & PropertyName & "' in filter expressions is not supported.")
        End Select

    End Function
    ' <Summary>
    ' tostring
    ' </Summary>
    Public Overrides Function ToString() As String
        ' Returns the class name, not TABLE_NAME. The two match only while the class keeps its
        ' current name.
        Return Me.GetType.Name
    End Function
    ' <Summary>
    ' TableName( vw_UpdateInvoicesServiceInvoice )
    ' </Summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ' <summary>
    ' Returns a DataTable of records from vw_UpdateInvoicesServiceInvoice using the provided Filter Arguments
    ' </summary>
    ' <param name="filterArgs">The filter criteria used to limit the resulting records returned</param>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim RetVal As DataTable
        Dim WhereClause As String
        Const Sort As String = ""
        Const FieldList As String = ""

        ' The where clause is built outside the Try, so an exception raised here keeps its own
        ' type instead of being rewrapped below.
        WhereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' The column order in this SELECT sets the DataTable column positions. Keep it
            ' matched to ListAsDataTableColumnIndex (Id = 0 through Debtor = 8),
            ' FieldNames.ToArray and FieldNames.OpenRecordSelect.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, "SELECT  dbo.vw_UpdateInvoicesServiceInvoice.Id, dbo.vw_UpdateInvoicesServiceInvoice.InvoiceType, dbo.vw_UpdateInvoicesServiceInvoice.InvoiceNumber, dbo.vw_UpdateInvoicesServiceInvoice.InvoiceDate, dbo.vw_UpdateInvoicesServiceInvoice.Customer, dbo.vw_UpdateInvoicesServiceInvoice.Finalised, dbo.vw_UpdateInvoicesServiceInvoice.Exported, dbo.vw_UpdateInvoicesServiceInvoice.Supplier, dbo.vw_UpdateInvoicesServiceInvoice.Debtor FROM dbo.vw_UpdateInvoicesServiceInvoice", WhereClause, Sort, FieldList)

                RetVal = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Any failure while creating or running the command reaches the caller as a plain
            ' System.Exception that holds only the message. The original type, inner exception
            ' and stack trace are dropped.
            Throw New Exception(ex.Message)
        End Try

        ' RetVal is set only inside the Try. Any failure throws first, so it is never returned
        ' unassigned.
        Return RetVal

    End Function
    ' <Summary>
    ' Creates An Instance Of The View vw_UpdateInvoicesServiceInvoice
    ' </Summary>
    Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        ' The transaction is kept for the life of the instance and used by every
        ' ListAsDataTable call. Neither argument is checked for Nothing.
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ' <Summary>
    ' FilterArguments
    ' </Summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ' <summary>
        ' Id( Int32 )
        ' </summary>
        <ComponentModel.DisplayName("False")>
        <RadPropertyKey("vw_UpdateInvoicesServiceInvoice", "Id")>
        Public Overloads Property [Id](Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "Id", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "Id", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ' <summary>
        ' Set Multiple Values
        ' </summary>
        Public WriteOnly Property [Ids](Optional arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                ' Ids targets the same Id column as the Id property but takes a list. It is
                ' write-only, so the list cannot be read back here.
                SetFilter(TABLE_NAME, "Id", DbType.Int32, value, arithOperator, "Ids", "Ids")
            End Set
        End Property

        ' <summary>
        ' InvoiceType( String )
        ' </summary>
        Public Overloads Property [InvoiceType](Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "InvoiceType", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "InvoiceType", DbType.String, value, arithOperator)
            End Set
        End Property

        ' <summary>
        ' InvoiceNumber( String )
        ' </summary>
        Public Overloads Property [InvoiceNumber](Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "InvoiceNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "InvoiceNumber", DbType.String, value, arithOperator)
            End Set
        End Property

        ' <summary>
        ' InvoiceDate( DateTime )
        ' </summary>
        Public Overloads Property [InvoiceDate](Optional arithOperator As String = "=") As DateTime
            Get
                ' Nothing for a DateTime is DateTime.MinValue, not a null, so the fallback is
                ' a real date value.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "InvoiceDate", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "InvoiceDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub InvoiceDateRangeSet(fromDate As DateTime, toDate As DateTime)
            ' This sets a range on the same InvoiceDate column as the single-value property.
            ' There is no check here that fromDate comes before toDate.
            SetDateRange(TABLE_NAME, "InvoiceDate", fromDate, toDate)
        End Sub

        ' <summary>
        ' Customer( String )
        ' </summary>
        Public Overloads Property [Customer](Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Customer", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Customer", DbType.String, value, arithOperator)
            End Set
        End Property

        ' <summary>
        ' Finalised( Boolean )
        ' </summary>
        Public Overloads Property [Finalised](Optional arithOperator As String = "=") As Boolean
            Get
                ' Finalised is a Boolean in this view but an Int32 in
                ' vw_UpdateInvoicesSalesInvoice. Keep DbType.Boolean matched to this view's
                ' column, not the sales one.
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "Finalised", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "Finalised", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ' <summary>
        ' Exported( Boolean )
        ' </summary>
        Public Overloads Property [Exported](Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "Exported", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "Exported", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ' <summary>
        ' Supplier( String )
        ' </summary>
        Public Overloads Property [Supplier](Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Supplier", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Supplier", DbType.String, value, arithOperator)
            End Set
        End Property

        ' <summary>
        ' Debtor( String )
        ' </summary>
        Public Overloads Property [Debtor](Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Debtor", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Debtor", DbType.String, value, arithOperator)
            End Set
        End Property


    End Class ' Filter Args

    ' <Summary>
    ' vw_UpdateInvoicesServiceInvoice FieldNames
    ' </Summary>
    Public Class FieldNames

        ' <summary>
        '[Int32] Id
        ' </summary>
        Public Const Id As String = "Id"

        ' <summary>
        '[String] InvoiceType
        ' </summary>
        Public Const InvoiceType As String = "InvoiceType"

        ' <summary>
        '[String] InvoiceNumber
        ' </summary>
        Public Const InvoiceNumber As String = "InvoiceNumber"

        ' <summary>
        '[DateTime] InvoiceDate
        ' </summary>
        Public Const InvoiceDate As String = "InvoiceDate"

        ' <summary>
        '[String] Customer
        ' </summary>
        Public Const Customer As String = "Customer"

        ' <summary>
        '[Boolean] Finalised
        ' </summary>
        Public Const Finalised As String = "Finalised"

        ' <summary>
        '[Boolean] Exported
        ' </summary>
        Public Const Exported As String = "Exported"

        ' <summary>
        '[String] Supplier
        ' </summary>
        Public Const Supplier As String = "Supplier"

        ' <summary>
        '[String] Debtor
        ' </summary>
        Public Const Debtor As String = "Debtor"
        ' <summary>
        ' Open Recordset Sql( SELECT Statement )
        ' </summary>
        Public Const OpenRecordSelect As String = "SELECT  Id, InvoiceType, InvoiceNumber, InvoiceDate, Customer, Finalised, Exported, Supplier, Debtor FROM dbo.vw_UpdateInvoicesServiceInvoice"

        ' <Summary>
        ' Returns an array of vw_UpdateInvoicesServiceInvoice Field Names
        ' </Summary>
        Public Shared Function ToArray() As String()
            ' Order matches the SELECT in ListAsDataTable and ListAsDataTableColumnIndex. For
            ' example, position 5 is Finalised in all three.
            Return New String() {Id, FieldNames.InvoiceType, InvoiceNumber, InvoiceDate, FieldNames.Customer, Finalised, Exported, FieldNames.Supplier, FieldNames.Debtor}
        End Function

    End Class ' Field Names

    ' <Summary>
    ' ListAsDataTable ColumnIndexs( Select Field Indexes )
    ' </Summary>
    Public Enum ListAsDataTableColumnIndex As Integer


        ' <summary>
        ' [Id] Int32
        ' </summary>
        [Id] = 0

        ' <summary>
        ' [InvoiceType] String
        ' </summary>
        [InvoiceType] = 1

        ' <summary>
        ' [InvoiceNumber] String
        ' </summary>
        [InvoiceNumber] = 2

        ' <summary>
        ' [InvoiceDate] DateTime
        ' </summary>
        [InvoiceDate] = 3

        ' <summary>
        ' [Customer] String
        ' </summary>
        [Customer] = 4

        ' <summary>
        ' [Finalised] Boolean
        ' </summary>
        [Finalised] = 5

        ' <summary>
        ' [Exported] Boolean
        ' </summary>
        [Exported] = 6

        ' <summary>
        ' [Supplier] String
        ' </summary>
        [Supplier] = 7

        ' <summary>
        ' [Debtor] String
        ' </summary>
        [Debtor] = 8

    End Enum ' ListAsDataTable ColumnIndex

End Class ' vw_UpdateInvoicesServiceInvoice
