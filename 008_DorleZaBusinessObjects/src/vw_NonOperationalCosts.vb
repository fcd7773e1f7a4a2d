' Queries the database view dbo.vw_NonOperationalCosts and returns the matching rows as a
' DataTable. A caller constructs the outer class with system arguments and a transaction. It then
' fills a nested FilterArguments by assigning its properties and passes that object to
' ListAsDataTable. ListAsDataTable turns the recorded filters into WHERE text and runs a fixed
' 29-column SELECT through Torvovia.Core.Data. FieldNames supplies the column-name strings used by
' the filter properties, by GetPropertysFieldName and by ToArray, and ListAsDataTableColumnIndex
' numbers the same 29 columns in SELECT order. The two private fields are set only in the
' constructor and are reused by every query.
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Runtime.Serialization

''' <summary>
''' Marked DataContract, but no member carries DataMember, so under DataContractSerializer rules no
''' instance state is written out.
''' </summary>
<DataContract()> _
Public Class vw_NonOperationalCosts
    ''' <summary>
    ''' Connection context handed unchanged to CreateCommand and ExecuteDataTable on each
    ''' ListAsDataTable call.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Passed to the same two calls on each query; nothing in this class commits, rolls back or
    ''' disposes it, so the caller owns its lifetime.
    ''' </summary>
    Private mdbTransaction As DbTransaction
    ''' <summary>
    ''' View name used as the key in every FilterArguments setter and returned by TableName; it
    ''' matches the view named in the SELECT text, so a rename has to change both.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_NonOperationalCosts"
    ''' <summary>
    ''' Maps a member to its column name for filter expressions, as the error text states. The
    ''' lookup uses only the member's Name, so a member of any type with a listed name resolves the
    ''' same way. For example, a member named CustomerId returns "CustomerID".
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            ' Each case returns the FieldNames constant that shares the member's name, so a new
            ' column needs a case here as well as a constant.
            Case "OperationalCostObjectTypeId"
                Return FieldNames.OperationalCostObjectTypeId
            Case "OperationalCostObjectTypeDescription"
                Return FieldNames.OperationalCostObjectTypeDescription
            ' The property and column names differ in case here: ObjectId resolves to "ObjectID".
            Case "ObjectId"
                Return FieldNames.ObjectId
            Case "KeyId"
                Return FieldNames.KeyId
            Case "Reference"
                Return FieldNames.Reference
            Case "OperationalCostTypeId"
                Return FieldNames.OperationalCostTypeId
            Case "ObjectDate"
                Return FieldNames.ObjectDate
            Case "FacilityDescription"
                Return FieldNames.FacilityDescription
            Case "SupplierDescription"
                Return FieldNames.SupplierDescription
            Case "VendorId"
                Return FieldNames.VendorId
            Case "VendorDescription"
                Return FieldNames.VendorDescription
            Case "VendorRate"
                Return FieldNames.VendorRate
            Case "VendorInvoiceNumber"
                Return FieldNames.VendorInvoiceNumber
            Case "VendorDueDate"
                Return FieldNames.VendorDueDate
            Case "VendorReference"
                Return FieldNames.VendorReference
            Case "CurrentRate"
                Return FieldNames.CurrentRate
            Case "Quantity"
                Return FieldNames.Quantity
            Case "Exported"
                Return FieldNames.Exported
            Case "CostTypeDescription"
                Return FieldNames.CostTypeDescription
            Case "GstApplicable"
                Return FieldNames.GstApplicable
            Case "AccountingCode"
                Return FieldNames.AccountingCode
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CharacteristicParentId"
                Return FieldNames.CharacteristicParentId
            Case "DespatchChargeToCustomer"
                Return FieldNames.DespatchChargeToCustomer
            ' Another case difference: CustomerId resolves to "CustomerID".
            Case "CustomerId"
                Return FieldNames.CustomerId
            Case "CustomerCode"
                Return FieldNames.CustomerCode
            Case "SupplierId"
                Return FieldNames.SupplierId
            Case "SupplierCode"
                Return FieldNames.SupplierCode
            Case "PaymentGroupId"
                Return FieldNames.PaymentGroupId
            ' Any other name raises NotSupportedException. This includes list properties such as
            ' ObjectIds and the range methods, which exist only on FilterArguments.
            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the runtime type's name, so an instance prints as vw_NonOperationalCosts and a
    ''' derived class would print its own name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function
    ''' <summary>
    ''' Instance access to TABLE_NAME; reading it touches no database.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property


    ''' <summary>
    ''' Builds WHERE text from filterArgs, creates a command from the fixed SELECT, and returns
    ''' ExecuteDataTable's result. The stored system arguments and transaction go to both calls, so
    ''' the query runs within whatever transaction the constructor received.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' This local and strColumns below are never reassigned, so every call passes CreateCommand
        ' the values they start with.
        Dim strSortColumns As String = String.Empty
        Dim strColumns As String = String.Empty

        ' Fixed column list qualified with the view name, with no WHERE clause; strWhere is passed
        ' separately to CreateCommand. Its order, from OperationalCostObjectTypeId at 0 to
        ' PaymentGroupId at 28, is the order ListAsDataTableColumnIndex assumes. Adding or moving
        ' a column here means updating that enum, FieldNames and OpenRecordSelect together.
        Const SQL_SELECT As String = "SELECT  dbo.vw_NonOperationalCosts.OperationalCostObjectTypeId, dbo.vw_NonOperationalCosts.OperationalCostObjectTypeDescription, dbo.vw_NonOperationalCosts.ObjectID, dbo.vw_NonOperationalCosts.KeyId, dbo.vw_NonOperationalCosts.Reference, dbo.vw_NonOperationalCosts.OperationalCostTypeId, dbo.vw_NonOperationalCosts.ObjectDate, dbo.vw_NonOperationalCosts.FacilityDescription, dbo.vw_NonOperationalCosts.SupplierDescription, dbo.vw_NonOperationalCosts.VendorId, dbo.vw_NonOperationalCosts.VendorDescription, dbo.vw_NonOperationalCosts.VendorRate, dbo.vw_NonOperationalCosts.VendorInvoiceNumber, dbo.vw_NonOperationalCosts.VendorDueDate, dbo.vw_NonOperationalCosts.VendorReference, dbo.vw_NonOperationalCosts.CurrentRate, dbo.vw_NonOperationalCosts.Quantity, dbo.vw_NonOperationalCosts.Exported, dbo.vw_NonOperationalCosts.CostTypeDescription, dbo.vw_NonOperationalCosts.GstApplicable, dbo.vw_NonOperationalCosts.AccountingCode, dbo.vw_NonOperationalCosts.DeletedDate, dbo.vw_NonOperationalCosts.CharacteristicParentId, dbo.vw_NonOperationalCosts.DespatchChargeToCustomer, dbo.vw_NonOperationalCosts.CustomerID, dbo.vw_NonOperationalCosts.CustomerCode, dbo.vw_NonOperationalCosts.SupplierId, dbo.vw_NonOperationalCosts.SupplierCode, dbo.vw_NonOperationalCosts.PaymentGroupId FROM dbo.vw_NonOperationalCosts"

        ' Built before the Try, so an exception thrown while building the WHERE text reaches the
        ' caller with its own type, unlike failures inside the Try.
        Dim strWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            ' Using disposes the command both when the DataTable is returned and when execution
            ' throws; filterArgs is passed again alongside the prepared WHERE text.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, SQL_SELECT, strWhere, strColumns, strSortColumns)
                ' The transaction is passed here as well as to CreateCommand, so both steps
                ' receive the same one.
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Callers receive a plain Exception that carries only the original message. The
            ' original type is not kept, and neither the inner exception nor the first stack trace
            ' is attached.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Both arguments are stored as given, without checks, and are read on each ListAsDataTable
    ''' call.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
    ''' <summary>
    ''' Collects query criteria for ListAsDataTable. Each setter records one condition against
    ''' TABLE_NAME and a FieldNames column through the inherited SetFilter, using the optional
    ''' arithOperator (default "=") as the comparison. Each getter reads back through GetFilterValue
    ''' and passes a typed fallback: 0, an empty string or DateTime.MinValue. Example:
    ''' f.VendorId("&gt;") = 10 records VendorId with operator "&gt;" and value 10.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Only this property carries attributes: RadPropertyKey pairs the view with the column,
        ''' and DisplayName holds the literal text "False".
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.OperationalCostObjectTypeId)> _
        <DisplayName("False")> _
        Public Overloads Property OperationalCostObjectTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter ignores arithOperator, so reading with any operator argument passes
                ' GetFilterValue the same table, column and fallback 0.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OperationalCostObjectTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                ' Example: OperationalCostObjectTypeId("<>") = 3 hands SetFilter the column,
                ' Int32, the value 3 and "<>".
                Me.SetFilter(TABLE_NAME, FieldNames.OperationalCostObjectTypeId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the same column. It is write-only and passes the whole List to a different
        ''' SetFilter overload, together with two name strings.
        ''' </summary>
        Public WriteOnly Overloads Property OperationalCostObjectTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Both trailing strings repeat the property's own name, and every list setter
                ' below follows the same pattern.
                Me.SetFilter(TABLE_NAME, FieldNames.OperationalCostObjectTypeId, DbType.Int32, value, arithOperator, "OperationalCostObjectTypeIds", "OperationalCostObjectTypeIds")
            End Set
        End Property


        Public Overloads Property OperationalCostObjectTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.OperationalCostObjectTypeDescription, "")
            End Get
            Set(ByVal value As String)
                ' String columns are sent as DbType.AnsiString, which is non-Unicode text, rather
                ' than DbType.String.
                Me.SetFilter(TABLE_NAME, FieldNames.OperationalCostObjectTypeDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Targets FieldNames.ObjectId, whose value is "ObjectID", so the filter names the column
        ''' with that casing.
        ''' </summary>
        Public Overloads Property ObjectId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ObjectId, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.ObjectId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The list is written against the same ObjectID column as the single-value setter above.
        ''' </summary>
        Public WriteOnly Overloads Property ObjectIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.ObjectId, DbType.Int32, value, arithOperator, "ObjectIds", "ObjectIds")
            End Set
        End Property


        Public Overloads Property KeyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.KeyId, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.KeyId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Overloads Property KeyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.KeyId, DbType.Int32, value, arithOperator, "KeyIds", "KeyIds")
            End Set
        End Property


        Public Overloads Property Reference(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Reference, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.Reference, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property OperationalCostTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OperationalCostTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.OperationalCostTypeId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Overloads Property OperationalCostTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.OperationalCostTypeId, DbType.Int32, value, arithOperator, "OperationalCostTypeIds", "OperationalCostTypeIds")
            End Set
        End Property


        ''' <summary>
        ''' The getter falls back to DateTime.MinValue, and the setter sends the value as
        ''' DbType.DateTime.
        ''' </summary>
        Public Overloads Property ObjectDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.ObjectDate, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                Me.SetFilter(TABLE_NAME, FieldNames.ObjectDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Passes both bounds for the ObjectDate column to the inherited SetDateRange in one call.
        ''' </summary>
        Public Sub ObjectDateRangeSet(fromDate As DateTime, toDate As DateTime)
            Me.SetDateRange(TABLE_NAME, FieldNames.ObjectDate, fromDate, toDate)
        End Sub

        Public Overloads Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.FacilityDescription, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.FacilityDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierDescription, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.SupplierDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property VendorId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.VendorId, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.VendorId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Overloads Property VendorIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.VendorId, DbType.Int32, value, arithOperator, "VendorIds", "VendorIds")
            End Set
        End Property


        Public Overloads Property VendorDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.VendorDescription, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.VendorDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' VendorRate, like CurrentRate and Quantity below, is typed Integer and sent as Int32, so
        ''' a fractional value cannot be given through this property.
        ''' </summary>
        Public Overloads Property VendorRate(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.VendorRate, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.VendorRate, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property VendorInvoiceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.VendorInvoiceNumber, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.VendorInvoiceNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property VendorDueDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.VendorDueDate, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                Me.SetFilter(TABLE_NAME, FieldNames.VendorDueDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' ObjectDate and VendorDueDate are the only columns with a range method; other columns
        ''' take single values or lists.
        ''' </summary>
        Public Sub VendorDueDateRangeSet(fromDate As DateTime, toDate As DateTime)
            Me.SetDateRange(TABLE_NAME, FieldNames.VendorDueDate, fromDate, toDate)
        End Sub

        Public Overloads Property VendorReference(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.VendorReference, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.VendorReference, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property CurrentRate(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CurrentRate, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.CurrentRate, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Quantity, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.Quantity, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Exported, GstApplicable and DespatchChargeToCustomer are all filtered as Int32 values,
        ''' with 0 as the getter's fallback.
        ''' </summary>
        Public Overloads Property Exported(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Exported, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.Exported, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property CostTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.CostTypeDescription, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.CostTypeDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property GstApplicable(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GstApplicable, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.GstApplicable, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property AccountingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.AccountingCode, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.AccountingCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Unlike ObjectDate and VendorDueDate, DeletedDate is typed String and sent as AnsiString,
        ''' so callers pass text and there is no range method for it.
        ''' </summary>
        Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.DeletedDate, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.DeletedDate, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' One of the Id columns that also has a List setter right below.
        ''' </summary>
        Public Overloads Property CharacteristicParentId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CharacteristicParentId, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.CharacteristicParentId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Overloads Property CharacteristicParentIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.CharacteristicParentId, DbType.Int32, value, arithOperator, "CharacteristicParentIds", "CharacteristicParentIds")
            End Set
        End Property


        Public Overloads Property DespatchChargeToCustomer(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DespatchChargeToCustomer, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.DespatchChargeToCustomer, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Uses FieldNames.CustomerId, whose value is "CustomerID", matching the casing in the
        ''' SELECT text.
        ''' </summary>
        Public Overloads Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomerId, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.CustomerId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The customer list filter goes to the same "CustomerID" column as the single-value
        ''' setter.
        ''' </summary>
        Public WriteOnly Overloads Property CustomerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator, "CustomerIds", "CustomerIds")
            End Set
        End Property


        Public Overloads Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerCode, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.CustomerCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SupplierId is a separate column from SupplierDescription and SupplierCode, and each has
        ''' its own setter.
        ''' </summary>
        Public Overloads Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierId, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.SupplierId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Overloads Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property


        ''' <summary>
        ''' Text filter sent as AnsiString, like CustomerCode.
        ''' </summary>
        Public Overloads Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierCode, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.SupplierCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property PaymentGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PaymentGroupId, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.PaymentGroupId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Last list filter. Like the others it has no getter, so a list once assigned cannot be
        ''' read back through this class.
        ''' </summary>
        Public WriteOnly Overloads Property PaymentGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.PaymentGroupId, DbType.Int32, value, arithOperator, "PaymentGroupIds", "PaymentGroupIds")
            End Set
        End Property



    End Class

    ''' <summary>
    ''' Column-name constants for the view. Their values are what the filters and the SELECT use,
    ''' and two differ in case from their constant names: ObjectId is "ObjectID" and CustomerId is
    ''' "CustomerID".
    ''' </summary>
    Public Class FieldNames
        Public Const OperationalCostObjectTypeId As String = "OperationalCostObjectTypeId"
        Public Const OperationalCostObjectTypeDescription As String = "OperationalCostObjectTypeDescription"
        Public Const ObjectId As String = "ObjectID"
        Public Const KeyId As String = "KeyId"
        Public Const Reference As String = "Reference"
        Public Const OperationalCostTypeId As String = "OperationalCostTypeId"
        Public Const ObjectDate As String = "ObjectDate"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const VendorId As String = "VendorId"
        Public Const VendorDescription As String = "VendorDescription"
        Public Const VendorRate As String = "VendorRate"
        Public Const VendorInvoiceNumber As String = "VendorInvoiceNumber"
        Public Const VendorDueDate As String = "VendorDueDate"
        Public Const VendorReference As String = "VendorReference"
        Public Const CurrentRate As String = "CurrentRate"
        Public Const Quantity As String = "Quantity"
        Public Const Exported As String = "Exported"
        Public Const CostTypeDescription As String = "CostTypeDescription"
        Public Const GstApplicable As String = "GstApplicable"
        Public Const AccountingCode As String = "AccountingCode"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CharacteristicParentId As String = "CharacteristicParentId"
        Public Const DespatchChargeToCustomer As String = "DespatchChargeToCustomer"
        Public Const CustomerId As String = "CustomerID"
        Public Const CustomerCode As String = "CustomerCode"
        Public Const SupplierId As String = "SupplierId"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const PaymentGroupId As String = "PaymentGroupId"


        ''' <summary>
        ''' Holds the same 29 columns as SQL_SELECT, in the same order but without the view prefix;
        ''' a column change has to be made in both strings.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  OperationalCostObjectTypeId, OperationalCostObjectTypeDescription, ObjectID, KeyId, Reference, OperationalCostTypeId, ObjectDate, FacilityDescription, SupplierDescription, VendorId, VendorDescription, VendorRate, VendorInvoiceNumber, VendorDueDate, VendorReference, CurrentRate, Quantity, Exported, CostTypeDescription, GstApplicable, AccountingCode, DeletedDate, CharacteristicParentId, DespatchChargeToCustomer, CustomerID, CustomerCode, SupplierId, SupplierCode, PaymentGroupId FROM dbo.vw_NonOperationalCosts"


        ''' <summary>
        ''' Builds a new array on each call, so a caller can change the result without affecting
        ''' later calls. Element i names the column at position i of SQL_SELECT; for example, index
        ''' 24 is "CustomerID".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() _
            {OperationalCostObjectTypeId, OperationalCostObjectTypeDescription, ObjectId, KeyId, Reference, OperationalCostTypeId, ObjectDate, FacilityDescription, SupplierDescription, VendorId, VendorDescription, VendorRate, VendorInvoiceNumber, VendorDueDate, VendorReference, CurrentRate, Quantity, Exported, CostTypeDescription, GstApplicable, AccountingCode, DeletedDate, CharacteristicParentId, DespatchChargeToCustomer, CustomerId, CustomerCode, SupplierId, SupplierCode, PaymentGroupId}
        End Function
    End Class

    ''' <summary>
    ''' Zero-based positions of the columns in SQL_SELECT, for reading ListAsDataTable rows by
    ''' ordinal. Values 0 through 28 cover all 29 columns, and each value must stay equal to its
    ''' column's place in the SELECT.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        OperationalCostObjectTypeId = 0
        OperationalCostObjectTypeDescription = 1
        ''' <summary>
        ''' Index 2 is the ObjectID column, the third in the SELECT.
        ''' </summary>
        ObjectId = 2
        KeyId = 3
        Reference = 4
        OperationalCostTypeId = 5
        ObjectDate = 6
        FacilityDescription = 7
        SupplierDescription = 8
        VendorId = 9
        VendorDescription = 10
        VendorRate = 11
        VendorInvoiceNumber = 12
        VendorDueDate = 13
        VendorReference = 14
        CurrentRate = 15
        Quantity = 16
        Exported = 17
        CostTypeDescription = 18
        GstApplicable = 19
        AccountingCode = 20
        DeletedDate = 21
        CharacteristicParentId = 22
        DespatchChargeToCustomer = 23
        ''' <summary>
        ''' Index 24 is the "CustomerID" column, matching ToArray's element 24.
        ''' </summary>
        CustomerId = 24
        CustomerCode = 25
        SupplierId = 26
        SupplierCode = 27
        ''' <summary>
        ''' PaymentGroupId is the last of the 29 selected columns, hence 28.
        ''' </summary>
        PaymentGroupId = 28
    End Enum
End Class
