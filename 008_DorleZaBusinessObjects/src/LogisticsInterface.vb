' Reads logistics lookup data from the database held by the ISystemArguments given to the
' constructor. Each Get method builds a fixed SQL text command and runs it through the Enterprise
' Library Database. Most of them return the first table of the resulting DataSet, while
' GetConsignmentNumberFromID returns a single scalar converted to String. Any failure is rethrown
' as a plain Exception that carries only the original message.
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces

Public Class LogisticsInterface

    Private mdb As Database
    Private mSysArgs As ISystemArguments

    Public Sub New(ByVal sysargs As ISystemArguments)
        MyBase.New()
        ' The Database is captured once here, and every query in this class runs against this
        ' instance.
        mdb = sysargs.Db
        mSysArgs = sysargs
    End Sub

   
    Public Function GetCustomersList() As DataTable

        ' Only Entity rows whose EntityTypeId is 1 are returned, sorted by Code.
        Dim sSQL As String = "Select EntityId, Code, EntityName From Entity " & _
                            "Where EntityTypeId = 1 " & _
                            "Order By Code"

        Dim dt As DataTable
        Try

            dt = mdb.ExecuteDataSet(CommandType.Text, sSQL).Tables(0)

        Catch ex As Exception
            ' Wrapping keeps only the message, so callers cannot catch the original exception
            ' type.
            Throw New Exception(ex.Message)
        End Try
        Return dt

    End Function

    Public Function GetDefaultCustomerCharges() As DataTable

        ' The inner join drops any charge whose ChargeTypeID has no ChargeType row. Only rows
        ' whose ExpiryDate equals the fixed literal are returned.
        Dim sSQL As String = "SELECT     dbo.DefaultCustomerCharge.DefaulCustomerChargeID, " & _
                             "dbo.DefaultCustomerCharge.Code, " & _
                             "dbo.DefaultCustomerCharge.Description, " & _
                             "dbo.ChargeType.Code AS ChargeType, " & _
                             "dbo.DefaultCustomerCharge.ChargeAmount  " & _
                             "FROM         dbo.DefaultCustomerCharge INNER JOIN " & _
                             "dbo.ChargeType ON dbo.DefaultCustomerCharge.ChargeTypeID = dbo.ChargeType.ChargeTypeId " & _
                             "WHERE ExpiryDate = '2099-12-31'"

        Dim dt As DataTable
        Try

            dt = mdb.ExecuteDataSet(CommandType.Text, sSQL).Tables(0)

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
        Return dt

    End Function

    Public Function GetTransportCompanies() As DataTable

        ' There is no ORDER BY, so row order is whatever the database returns.
        Dim sSQL As String = "SELECT TransportCompanyId, Code, Description FROM dbo.TransportCompany "

        Dim dt As DataTable
        Try

            dt = mdb.ExecuteDataSet(CommandType.Text, sSQL).Tables(0)

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
        Return dt

    End Function

    Public Function GetConsignmentTypes() As DataTable

        Dim sSQL As String = "Select ConsignmentTypeId, Code," & _
                             " Description From ConsignmentType"

        Dim dt As DataTable
        Try

            dt = mdb.ExecuteDataSet(CommandType.Text, sSQL).Tables(0)

        Catch ex As Exception
            Throw New Exception(ex.Message)

        End Try
        Return dt

    End Function

    Public Function GetLogisticsProductList() As DataTable

        ' Left joins keep products that lack a produce, variety, pack, handling or size row, and
        ' those code columns come back as NULL. With SQL Server's default null handling, Display
        ' is NULL if either Code or Description is NULL.
        Dim sSQL As String = "SELECT Product.ProductId, " & _
                                "Product.Code as [Product], " & _
                                 "Product.Description as Description, " & _
                                 "Produce.Code AS Produce, " & _
                                 "Variety.Code AS Variety, " & _
                                 "PackType.Code AS [Pack Type], " & _
                                 "HandlingType.Code AS [Handling Type], " & _
                                 "FruitSize.Code AS [Fruit Size], " & _
                                 "Product.Code + ' - ' + Product.Description as Display " & _
                                 "FROM Product " & _
                                 "LEFT OUTER JOIN Produce ON Product.ProduceId = Produce.ProduceId " & _
                                 "LEFT OUTER JOIN Variety ON Product.VarietyId = Variety.VarietyId " & _
                                 "LEFT OUTER JOIN PackType ON Product.PackTypeId = PackType.PackTypeId " & _
                                 "LEFT OUTER JOIN HandlingType ON Product.HandlingTypeId = HandlingType.HandlingTypeId " & _
                                 "LEFT OUTER JOIN FruitSize ON Product.FruitSizeId = FruitSize.FruitSizeId " & _
                                 "Order By Product.Code"

        Dim dt As DataTable
        Try

            dt = mdb.ExecuteDataSet(CommandType.Text, sSQL).Tables(0)

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
        Return dt

    End Function

    Public Function GetConsignmentNumberFromID(ByVal nConsignmentId As Integer) As String

        ' The Integer id is formatted into the SQL text, so the text holds only digits and an
        ' optional minus sign.
        Dim sSQL As String = String.Format("Select ConsignmentNoteNo From Consignment Where ConsignmentId = {0}", nConsignmentId)
        Dim sConsignmentNo As String
        Try

            ' If no row matches, ExecuteScalar returns Nothing and CStr gives Nothing. A DBNull
            ' value makes CStr throw, and that exception is rethrown as a plain Exception.
            sConsignmentNo = CStr(mdb.ExecuteScalar(CommandType.Text, sSQL))

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
        Return sConsignmentNo

    End Function


End Class
