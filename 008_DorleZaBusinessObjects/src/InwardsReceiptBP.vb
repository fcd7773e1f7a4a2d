' Configures InwardsReceipt as a business object with DeletedDate handling. It supplies the SELECT
' used to open records, the in-memory DataTable schema with a default for each column, and the
' RecordData conversion between that row and a dictionary. The SELECT column list and the columns
' created in mDataTableInit describe the same record in the same order, so keep them in step. A
' Fresh Quality region runs direct SQL against the pack and pallet tables. It offers summary
' queries for the current receipt, keyed by ID, and a filtered search over receipts created in the
' last seven days of server time. Each query passes the object's mSysArgs and mDbTransaction to
' the data helpers.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces

Partial Public Class InwardsReceipt
    Inherits BaseBusinessClass
    Implements ICustomFileExportObject

    ''' <summary>
    ''' Runs after the base setup. Setting UsesDeletedDate turns on the base class's DeletedDate
    ''' handling; RecordData also reads DeletedDate to set RecordIsDeleted.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
    ''' <summary>
    ''' The four constructors add nothing of their own and forward their arguments to
    ''' BaseBusinessClass.
    ''' </summary>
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
    ''' Column order matches the order in which mDataTableInit creates its columns, from
    ''' InwardsReceiptId to PickTypeId. The fourth column is named there through DISPLAY_FIELDNAME.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  InwardsReceiptId, SupplierId, SourceFacilityId, InwardsReceiptNumber, DestinationFacilityId, Truck, InwardsReceiptTypeId, Driver, ReceiptedDate, DeletedDate, CreatedDateTime, ConcurTimeStamp, ExternalLoadNumber, ExternalLoadRef, ImportedFromFile, ImportFileName, ChargeableFreight, EdiExported, DestinationPort, ETA, TransportCompanyId, PickGangId, TransportCost, Comment, InwardsReceiptStatusId, ShipmentId, HarvestDate, LotNumber, MasterPurchaseOrderID, Liquidated, LiquidatedDate, IntendedRunTypeId, PickTypeId FROM [dbo].[InwardsReceipt]"
    End Function

    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            ' Built from mDataRow by DataRowToRecordData each time the property is read.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' Values can only be written into a row that exists, so NewData is called first when
            ' the object has no row yet.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' A row whose InwardsReceiptId is 0, the default set in mDataTableInit, counts as new.
            ' For example, a dictionary carrying InwardsReceiptId 0 sets mbIsNew True, while 57
            ' sets it False.
            mbIsNew = CInt(mDataRow.Item("InwardsReceiptId")) = 0
            ' Any DeletedDate other than EmptyDateValue, which is the column default, marks the
            ' loaded record as deleted.
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the schema and the defaults for new rows. Most id columns default to -1,
    ''' InwardsReceiptId and InwardsReceiptTypeId to 0, text to empty, flags to False, TransportCost
    ''' to 0, and dates to EmptyDateValue.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        Dim lcol As System.Data.DataColumn
        mDataTable = New System.Data.DataTable
        With mDataTable

            lcol = New System.Data.DataColumn("InwardsReceiptId", GetType(Integer))
            lcol.DefaultValue = 0
            .Columns.Add(lcol)
            lcol = New System.Data.DataColumn("SupplierId", GetType(Integer))
            lcol.DefaultValue = -1
            .Columns.Add(lcol)
            lcol = New System.Data.DataColumn("SourceFacilityId", GetType(Integer))
            lcol.DefaultValue = -1
            .Columns.Add(lcol)
            lcol = New System.Data.DataColumn(InwardsReceipt.DISPLAY_FIELDNAME, GetType(String))
            lcol.DefaultValue = ""
            .Columns.Add(lcol)
            lcol = New System.Data.DataColumn("DestinationFacilityId", GetType(Integer))
            lcol.DefaultValue = -1
            .Columns.Add(lcol)
            lcol = New System.Data.DataColumn("Truck", GetType(String))
            lcol.DefaultValue = ""
            .Columns.Add(lcol)
            lcol = New System.Data.DataColumn("InwardsReceiptTypeId", GetType(Integer))
            lcol.DefaultValue = 0
            .Columns.Add(lcol)
            lcol = New System.Data.DataColumn("Driver", GetType(String))
            lcol.DefaultValue = ""
            .Columns.Add(lcol)
            lcol = New System.Data.DataColumn("ReceiptedDate", GetType(DateTime))
            lcol.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(lcol)
            lcol = New System.Data.DataColumn("DeletedDate", GetType(DateTime))
            lcol.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(lcol)
            ' CreatedDateTime is given no default, so it holds DBNull on a new row until a value
            ' is set.
            lcol = New System.Data.DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(lcol)
            lcol = New System.Data.DataColumn("ConcurTimeStamp", GetType(Byte()))
            lcol.DefaultValue = Nothing
            .Columns.Add(lcol)
            ' Add Columns for new Freight Fields.
            lcol = New System.Data.DataColumn("ExternalLoadNumber", GetType(String))
            lcol.DefaultValue = ""
            .Columns.Add(lcol)
            lcol = New System.Data.DataColumn("ExternalLoadRef", GetType(String))
            lcol.DefaultValue = ""
            .Columns.Add(lcol)
            lcol = New System.Data.DataColumn("ImportedFromFile", GetType(Boolean))
            lcol.DefaultValue = False
            .Columns.Add(lcol)
            lcol = New System.Data.DataColumn("ImportFileName", GetType(String))
            lcol.DefaultValue = ""
            .Columns.Add(lcol)
            lcol = New System.Data.DataColumn("ChargeableFreight", GetType(Boolean))
            lcol.DefaultValue = False
            .Columns.Add(lcol)
            lcol = New System.Data.DataColumn("EdiExported", GetType(Boolean))
            lcol.DefaultValue = False
            .Columns.Add(lcol)
            lcol = New System.Data.DataColumn("DestinationPort", GetType(String))
            lcol.DefaultValue = ""
            .Columns.Add(lcol)
            lcol = New System.Data.DataColumn("ETA", GetType(DateTime))
            lcol.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(lcol)
            lcol = New System.Data.DataColumn("TransportCompanyId", GetType(Integer))
            lcol.DefaultValue = -1
            .Columns.Add(lcol)
            lcol = New System.Data.DataColumn("PickGangId", GetType(Integer))
            lcol.DefaultValue = -1
            .Columns.Add(lcol)

            lcol = New System.Data.DataColumn("TransportCost", GetType(Decimal))
            lcol.DefaultValue = 0
            .Columns.Add(lcol)
            lcol = New System.Data.DataColumn("Comment", GetType(String))
            lcol.DefaultValue = ""
            .Columns.Add(lcol)

            ' InwardsReceiptStatusId is the only id column that defaults to 3 rather than 0 or -1.
            lcol = New System.Data.DataColumn("InwardsReceiptStatusId", GetType(Integer))
            lcol.DefaultValue = 3
            .Columns.Add(lcol)
            lcol = New System.Data.DataColumn("ShipmentId", GetType(Integer))
            lcol.DefaultValue = -1
            .Columns.Add(lcol)
            lcol = New System.Data.DataColumn("HarvestDate", GetType(DateTime))
            lcol.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(lcol)
            lcol = New System.Data.DataColumn("LotNumber", GetType(String))
            lcol.DefaultValue = ""
            .Columns.Add(lcol)
            lcol = New System.Data.DataColumn("MasterPurchaseOrderID", GetType(Integer))
            lcol.DefaultValue = -1
            .Columns.Add(lcol)
            lcol = New System.Data.DataColumn("Liquidated", GetType(Boolean))
            lcol.DefaultValue = False
            .Columns.Add(lcol)
            lcol = New System.Data.DataColumn("LiquidatedDate", GetType(DateTime))
            lcol.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(lcol)
            lcol = New System.Data.DataColumn("IntendedRunTypeId", GetType(Integer))
            lcol.DefaultValue = -1
            .Columns.Add(lcol)
            lcol = New System.Data.DataColumn("PickTypeId", GetType(Integer))
            lcol.DefaultValue = -1
            .Columns.Add(lcol)

        End With
    End Sub

#Region "Fresh Quality"

    ''' <summary>
    ''' Returns one row per receipt and product. Quantity is the pack count for that product, and
    ''' PalletQuantity is the receipt's total pallet count, repeated on each of its product rows.
    ''' Facility, receipt number, supplier code and receipted day each narrow the search only when
    ''' supplied.
    ''' </summary>
    Public Function GetInwardsReceiptsAndLinesForFreshQuality(ByVal facilityId As Nullable(Of Integer),
                                                              ByVal receiptNumber As String,
                                                              ByVal supplierCode As String,
                                                                ByVal receiptedDate As DateTime) As DataTable

        ' The inner joins drop any receipt with no packs, no pallets, or no matching supplier,
        ' source facility or destination facility row. Pallets are counted per receipt in the pq
        ' subquery before joining, so pallet rows do not multiply the pack COUNT.
        Dim lsSQL As String = "SELECT
				COUNT(irp.InwardsReceiptPackId) AS Quantity,
				p.ProductId,
pd.ProductCode,
pd.ProductDescription,
				ir.InwardsReceiptId,
				ir.InwardsReceiptNumber,
ir.ExternalLoadNumber,
ir.ExternalLoadRef,
				ir.DestinationFacilityId,
				df.FacilityCode as DestinationFacilityCode,
				ir.SourceFacilityId,
				sf.FacilityCode as SourceFacilityCode,
				ir.ReceiptedDate,
				ir.DeletedDate,
				ir.SupplierId,
				s.SupplierCode,
				ir.ConcurTimeStamp,
				pq.PalletQuantity
			FROM
				InwardsReceiptPack as irp
					INNER JOIN
				Pack as p ON irp.PackId = p.PackID
INNER JOIN
Product as pd ON
pd.ProductId = p.ProductId
Inner Join InwardsReceipt as ir on ir.InwardsReceiptId = irp.InwardsReceiptId
Inner Join Supplier as s on s.SupplierId = ir.SupplierId
Inner Join Facility as sf on sf.FacilityId = ir.SourceFacilityId
Inner Join Facility as df on df.FacilityId = ir.DestinationFacilityId
Inner Join
(Select Count(irpl.InwardsReceiptPalletId) as PalletQuantity, irpl.InwardsReceiptId from
InwardsREceiptPallet as irpl group by irpl.InwardsReceiptId)
as pq on pq.InwardsReceiptId = ir.InwardsReceiptId"

        Dim lFilterParams As New System.Collections.Generic.List(Of Torvovia.Interfaces.IFilterParameter)
        ' This seven-day window is applied on every call. It is measured from
        ' mSysArgs.GetServerDate rather than the local clock.
        lFilterParams.Add(New FilterParameter("ir", "CreatedDateTime", DbType.Date, mSysArgs.GetServerDate(mDbTransaction).AddDays(-7), ">"))

        ' Nothing, zero or a negative id leaves the facility unrestricted.
        If facilityId.HasValue AndAlso facilityId > 0 Then
            lFilterParams.Add(New FilterParameter("ir", "DestinationFacilityId", DbType.Int32, facilityId, "="))
        End If

        If Not String.IsNullOrEmpty(receiptNumber) Then
            ' Wrapping the input in % makes this a substring match: receiptNumber "123" becomes
            ' "%123%" and matches any receipt number containing 123. A null or empty input skips
            ' the filter.
            lFilterParams.Add(New FilterParameter("ir", InwardsReceipt.DISPLAY_FIELDNAME, DbType.String, String.Format("%{0}%", receiptNumber), "LIKE"))
        End If

        If Not String.IsNullOrEmpty(supplierCode) Then
            lFilterParams.Add(New FilterParameter("s", "SupplierCode", DbType.String, String.Format("%{0}%", supplierCode), "LIKE"))
        End If

        ' EmptyDateValue means no receipted-date filter.
        If receiptedDate <> Torvovia.Interfaces.Constants.EmptyDateValue Then
            ' .Date drops the time, so an input of 14:30 on a day gives a lower bound of that
            ' day's midnight. The last argument names each bound separately, because both test
            ' ReceiptedDate.
            lFilterParams.Add(New FilterParameter("ir", "ReceiptedDate", DbType.DateTime, receiptedDate.Date, ">=", "StartReceiptDate"))
            ' The upper bound is midnight of the next day, which is itself excluded, so the filter
            ' covers the whole day.
            lFilterParams.Add(New FilterParameter("ir", "ReceiptedDate", DbType.DateTime, receiptedDate.Date.AddDays(1), "<", "EndReceiptDate"))
        End If

        ' The WHERE text is built now from lFilterParams, and the same list is passed to
        ' CreateCommand below. A parameter added after this line would be bound but would not
        ' appear in the WHERE.
        Dim lsWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(lFilterParams)
        ' Lists every non-aggregated SELECT column, which SQL requires alongside COUNT. A column
        ' added to the SELECT must also be added here.
        Dim lsGroup As String = "GROUP BY p.ProductId, pd.ProductCode, pd.ProductDescription,
				ir.InwardsReceiptId,
				ir.InwardsReceiptNumber,
ir.ExternalLoadNumber,
ir.ExternalLoadRef,
				ir.DestinationFacilityId,
				df.FacilityCode,
				ir.SourceFacilityId,
				sf.FacilityCode,
				ir.ReceiptedDate,
				ir.DeletedDate,
				ir.SupplierId,
				s.SupplierCode,
				ir.ConcurTimeStamp,
				pq.PalletQuantity"

        Try
            Using lCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs,
                                                                                          mDbTransaction,
                                                                                          lFilterParams,
                                                                                          lsSQL, lsWhere, "", lsGroup)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, lCommand)
            End Using

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Counts InwardsReceiptPallet rows for this receipt's ID with a parameterised query. For a new
    ''' receipt whose ID is still 0, it looks up InwardsReceiptId 0.
    ''' </summary>
    Public Function GetPalletQuantity() As Integer
        Dim lsSQL As String = "SELECT COUNT(InwardsReceiptPallet.InwardsReceiptPalletId) AS Quantity FROM InwardsReceiptPallet WHERE (InwardsReceiptPallet.InwardsReceiptId = @InwardsReceiptId)"
        ' DirectCast requires mSysArgs to be a SystemArguments instance; any other
        ' ISystemArguments implementation throws InvalidCastException here.
        Dim loDb As Microsoft.Practices.EnterpriseLibrary.Data.Database = DirectCast(mSysArgs, SystemArguments).Db

        Try
            Dim lDbCommand As System.Data.Common.DbCommand = loDb.GetSqlStringCommand(lsSQL)
            loDb.AddInParameter(lDbCommand, "InwardsReceiptId", DbType.Int32, CInt(ID))
            GetPalletQuantity = Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, lDbCommand, 0)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Same shape as GetPalletQuantity but counts InwardsReceiptPack rows; the two counts come from
    ''' separate queries.
    ''' </summary>
    Public Function GetPackQuantity() As Integer
        Dim lsSQL As String = "SELECT COUNT(InwardsReceiptPack.InwardsReceiptPackId) AS Quantity FROM InwardsReceiptPack WHERE (InwardsReceiptPack.InwardsReceiptId = @InwardsReceiptId)"
        Dim loDb As Microsoft.Practices.EnterpriseLibrary.Data.Database = DirectCast(mSysArgs, SystemArguments).Db

        Try
            Dim lDbCommand As System.Data.Common.DbCommand = loDb.GetSqlStringCommand(lsSQL)
            loDb.AddInParameter(lDbCommand, "InwardsReceiptId", DbType.Int32, CInt(ID))
            GetPackQuantity = Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, lDbCommand, 0)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Returns one row per product on this receipt with its pack count. This is the per-receipt
    ''' part of the Fresh Quality search, without the receipt, supplier, facility and pallet
    ''' columns. A product with no packs on the receipt produces no row.
    ''' </summary>
    Public Function GetInwardsReceiptLines() As DataTable

        Dim lsSQL As String = "
			SELECT
				COUNT(irp.InwardsReceiptPackId) AS Quantity,
				p.ProductId,
pd.ProductCode,
pd.ProductDescription
			FROM
				InwardsReceiptPack as irp
					INNER JOIN
				Pack as p ON irp.PackId = p.PackID
INNER JOIN
Product as pd ON
pd.ProductId = p.ProductId
			WHERE (irp.InwardsReceiptId = @InwardsReceiptId)
			GROUP BY p.ProductId, pd.ProductCode, pd.ProductDescription"
        Dim loDb As Microsoft.Practices.EnterpriseLibrary.Data.Database = DirectCast(mSysArgs, SystemArguments).Db

        Try
            Dim lDbCommand As System.Data.Common.DbCommand = loDb.GetSqlStringCommand(lsSQL)
            loDb.AddInParameter(lDbCommand, "InwardsReceiptId", DbType.Int32, CInt(ID))
            GetInwardsReceiptLines = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, lDbCommand)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
