' Extends the Packrun business object with lookups and updates for regrade runs, tipped, allocated
' and packed pallets, return-to-supplier processing and the tipped-summary export flag. Most
' queries are built from FilterArguments or FilterParameter lists and run through the shared Data
' helpers on mSysArgs and mDbTransaction, so they join whatever transaction the instance carries.
' The return-to-supplier flow must run in a fixed order: open the run, check the packed products
' against the order, update order lines, create the despatch, then validate, allocate and dispatch
' each pallet.
Imports System.Data
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces.DorleZaConstants.TransTypeIndex

Partial Public Class Packrun
    Inherits BaseBusinessClass

#Region "Fields"

#End Region
#Region "Properties"

    ''' <summary>
    ''' Lazily builds one cached Packrun that follows RegradePackrunId: a RegradePackrunId of -1
    ''' gives a blank new record, and any other id is loaded only when it differs from the cached
    ''' ID, so repeated reads skip the database.
    ''' </summary>
    Public ReadOnly Property RegradePackrun() As Packrun
        Get
            If _regradePackrun Is Nothing Then
                _regradePackrun = New Packrun(mSysArgs, mDbTransaction)
                _regradePackrun.AddNew()
            End If
            With _regradePackrun
                If CInt(.ID) <> Me.RegradePackrunId Then
                    If Me.RegradePackrunId = -1 Then
                        .AddNew()
                    Else
                        ' The With block keeps its own reference, so .ClassNameAsWords in the
                        ' exception below still reads the failed instance after the field is
                        ' cleared. Clearing the field makes the next read start from a fresh
                        ' object.
                        Dim MyMethod As IMethodResult = .OpenRecord(Me.RegradePackrunId)
                        If MyMethod.Result <> 1 Then
                            _regradePackrun = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & MyMethod.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _regradePackrun
        End Get
    End Property

#End Region

    ''' <summary>
    ''' This and the next three methods share one filter: runs whose RegradePackrunId equals value
    ''' and whose DeletedDate is at or after deletedDate. They differ only in the shape of the
    ''' result.
    ''' </summary>
    Public Function PackrunsByRegradePackrunId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Packrun)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.RegradePackrunId("=") = value
        Return Packruns(filterArgs)
    End Function

    Public Function ListAsDataTableByRegradePackrunId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.RegradePackrunId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackrunsByRegradePackrunId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Packrun)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.RegradePackrunId("=") = value
        Return ListAsPackruns(filterArgs)
    End Function

    ''' <summary>
    ''' Returns a DataTable for a ComboBox populated by a filtered Packrun List.
    ''' </summary>
    Public Function FetchListForComboControlByRegradePackrunId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.RegradePackrunId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Updates the auto generated value within the Packrun
    ''' </summary>
    Public Sub UpdateGraderPackrunCode()
        ' regenCode gates the rebuild and is cleared at the end, so further calls do nothing until
        ' something sets it again.
        If regenCode Then
            Me.OldId = Me.ID
            ' The record is forced down the existing-record path before SaveRecordDbCommandCreate
            ' is called with mbIsNew.
            Me.mbIsNew = False
            Me.DescriptionField = ""
            Dim myPrToGraderAL As List(Of PackrunToGrader) = New PackrunToGrader(mSysArgs, mDbTransaction).ListAsPackrunToGradersByPackrunId(CInt(Me.ID), Now)
            Dim graderCodeList As New List(Of String)
            For Each myPackToGrThis As PackrunToGrader In myPrToGraderAL
                graderCodeList.Add(myPackToGrThis.Grader.GraderCode)
            Next
            ' Sorting makes the code independent of the order the graders were linked. For
            ' example, graders B and A on run 42 give "AB42".
            graderCodeList = graderCodeList.OrderBy(Function(x) x).ToList
            For Each graderCode As String In graderCodeList
                Me.DescriptionField &= graderCode
            Next
            Me.DescriptionField &= CStr(Me.ID)
            Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' The description is also written through a freshly opened copy of the run and saved
            ' with SaveRecord, on the same transaction.
            Dim _packrun As New Packrun(mSysArgs, mDbTransaction)
            _packrun.OpenRecord(Me.ID)
            _packrun.DescriptionField = Me.DescriptionField
            _packrun.SaveRecord()
            regenCode = False
        End If
    End Sub

    ''' <summary>
    ''' Finds a run started today that is linked to the given grader and has DeletedDate equal to
    ''' Constants.EmptyDateValue. It returns 0 both when no row is found and when anything throws,
    ''' so callers cannot tell the two apart.
    ''' </summary>
    Public Function GetDailyPackrunId(ByVal graderId As Integer) As Integer
        Try
            Dim filterArgs As New List(Of IFilterParameter)
            filterArgs.Add(New FilterParameter(Me.TableName, "StartDateTime", DbType.Date, Now.StartOfDay, ">="))
            ' The extra "ToDate" name keeps this second StartDateTime bound separate from the
            ' first. Together they give a range from the start of today, inclusive, to the end of
            ' today, exclusive.
            filterArgs.Add(New FilterParameter(Me.TableName, "StartDateTime", DbType.DateTime, Now.EndOfDay, "<", "ToDate"))
            filterArgs.Add(New FilterParameter("[dbo].[PackrunToGrader]", "GraderId", DbType.Int32, graderId, "="))
            filterArgs.Add(New FilterParameter(Me.TableName, "DeletedDate", DbType.DateTime, Constants.EmptyDateValue, "="))
            Dim selectStm As String = "SELECT TOP (1) Packrun.PackrunId FROM Grader INNER JOIN PackrunToGrader ON Grader.GraderId = PackrunToGrader.GraderId INNER JOIN Packrun ON PackrunToGrader.PackrunId = Packrun.PackrunId"
            Dim whereClause As String = Data.CreateWhereFromArrayList(filterArgs)
            Using myCmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, filterArgs, selectStm, whereClause, "")
                Return Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, myCmd, 0)
            End Using
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Result codes: 1 is success, 3 is a mismatch or rejected pallet, and 10 is a load or update
    ''' failure. myOrder and myDespatch are filled in for the caller. Pallets already dispatched
    ''' before a failure are not undone here, because trans belongs to the caller.
    ''' </summary>
    Public Function ProcessReturnToSupplierRun(ByVal PackrunId As Integer, ByRef myOrder As Order, ByRef myDespatch As Despatch, ByVal PackedPallets As List(Of Pallet), ByRef errMsg As String, ByRef trans As DbTransaction) As IMethodResult
        Try
            Dim myMethod As IMethodResult = OpenRecord(PackrunId)
            If myMethod.Result <> 1 Then
                Return New MethodResult(10, "Unable to open selected Packrun. " & vbCrLf & myMethod.ErrorMessage)
            End If
            ' When the run has no order, myOrder is used exactly as the caller passed it in.
            If OrderId > 0 Then
                myMethod = myOrder.OpenRecord(OrderId)
                If myMethod.Result <> 1 Then
                    Return New MethodResult(10, "Unable to open Order associated with the selected Packrun. " & vbCrLf & myMethod.ErrorMessage)
                End If
            End If
            Dim packedProductTable As DataTable = GetPackoutPackedProductDs(CInt(ID))
            ' matchCount adds up across all packed rows and is never reset. A row fails only if it
            ' reaches the last order line while no match has happened yet. Example with lines A
            ' and B: packed rows A then C pass, but a first row X fails. Once matchCount equals
            ' the line count, every later row skips its inner loop.
            Dim matchCount As Integer = 0
            For Each row As DataRow In packedProductTable.Rows
                Dim remainingLines As Integer = myOrder.OrderLines.Count
                For Each line As OrderLine In myOrder.OrderLines
                    If matchCount = myOrder.OrderLines.Count Then
                        Exit For
                    End If
                    remainingLines -= 1
                    If line.Product.ProductDescription.Equals(row("ProductDescription")) Then
                        matchCount += 1
                    ElseIf remainingLines = 0 And matchCount < 1 Then
                        Return New MethodResult(3, "The Order Lines associated with the Order of this run do not match the packed products. Check the Order Lines before continuing.")
                    End If
                Next
            Next
            myMethod = myOrder.UpdateOrderLinesForReturnOrder(packedProductTable)
            If myMethod.Result <> 1 Then
                Return New MethodResult(10, "Failed to update order lines. " & vbCrLf & myMethod.ErrorMessage)
            End If
            ' The despatch is created only after the order lines are updated. Its ID, along with
            ' the order's, configures the validator below in Despatch mode.
            myMethod = myDespatch.CreateNewReturnDespatch(myOrder, Me)
            If myMethod.Result <> 1 Then
                Return New MethodResult(10, "Failed to create a new despatch. " & vbCrLf & myMethod.ErrorMessage)
            End If
            Dim orderPalletValidator As IOrderPalletValidator = OrderPalletValidatorFactory.GetOrderPalletValidatorInstance(mSysArgs)
            orderPalletValidator.Init(New OrderAllocationOptions(mSysArgs, trans, CInt(myOrder.ID), CInt(myDespatch.ID), OrderAllocationMode.Despatch))
            For Each packedPallet As Pallet In PackedPallets
                ' Each pallet is bound to the caller's transaction before validation, so its reads
                ' and writes stay inside the same unit of work.
                packedPallet.SetDbTransaction(trans)
                If Not orderPalletValidator.IsPalletValidForDespatch(CInt(packedPallet.ID), errMsg, False) Then
                    Return New MethodResult(3, "Could not despatch pallet. " & errMsg)
                End If
                ' Allocation comes before dispatch and books the pallet's pack count and total
                ' pack weight against its product and facility.
                orderPalletValidator.AllocateProduct(packedPallet.ProductId, packedPallet.FacilityId, packedPallet.Packs.Count, packedPallet.Packs.Sum(Function(x) x.Weight))
                If Not packedPallet.DispatchPallets(errMsg, {CInt(packedPallet.ID)}, CInt(myDespatch.ID), ReturnToSupplier, 1, False, orderPalletValidator, trans, False, True, Nothing, False, "") Then
                    Return New MethodResult(10, errMsg)
                End If
            Next
            Return New MethodResult(1)
        Catch ex As Exception
            Return New MethodResult(10, ex.Message)
        End Try
    End Function

    Public Function GetTippedAndAllocatedPallets(ByVal packrunId As Integer) As DataTable
        Dim sSQLCmd As String = "SELECT Pallet.PalletNumber" & vbCrLf &
            ", PalletStatus.PalletStatusDescription" & vbCrLf &
            ", SUM(Pack.Weight) AS Weight" & vbCrLf &
            "FROM Pallet INNER JOIN" & vbCrLf &
            "Pack ON Pallet.PalletId = Pack.PalletID INNER JOIN" & vbCrLf &
            "PalletStatus ON Pallet.PalletStatusId = PalletStatus.PalletStatusID" & vbCrLf &
            "WHERE Pallet.TippedPackrunId = @PackrunId GROUP BY Pallet.PalletNumber" & vbCrLf &
            ", PalletStatus.PalletStatusDescription" & vbCrLf &
            vbCrLf &
            "UNION" & vbCrLf &
            vbCrLf &
            "SELECT Pallet.PalletNumber" & vbCrLf &
            ", PalletStatus.PalletStatusDescription" & vbCrLf &
            ", SUM(Pack.Weight) AS Weight" & vbCrLf &
            "FROM Pallet INNER JOIN" & vbCrLf &
            "Pack ON Pallet.PalletId = Pack.PalletID INNER JOIN" & vbCrLf &
            "PalletStatus ON Pallet.PalletStatusId = PalletStatus.PalletStatusID" & vbCrLf &
            "WHERE Pallet.AllocatedPackrunId = @PackrunId GROUP BY Pallet.PalletNumber" & vbCrLf &
            ", PalletStatus.PalletStatusDescription"
        Dim myDb As Database = CType(mSysArgs, SystemArguments).Db
        Try
            Dim aDbCommand As DbCommand = myDb.GetSqlStringCommand(sSQLCmd)
            myDb.AddInParameter(aDbCommand, "PackrunId", DbType.Int32, packrunId)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, aDbCommand)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function GetTippedPallets(ByVal packrunId As Integer) As DataTable
        ' One row per pallet tipped into the run.
        Dim selectStm As String = "SELECT Pallet.TippedPackrunId AS PackrunID, Pallet.PalletId, Pallet.PalletNumber FROM Pallet"
        Dim filterArgs As New List(Of IFilterParameter)
        filterArgs.Add(New FilterParameter("[dbo].[Pallet]", "TippedPackrunId", DbType.Int32, packrunId, "="))
        Dim whereClause As String = Data.CreateWhereFromArrayList(filterArgs)
        Try
            Using myCmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, filterArgs, selectStm, whereClause, "", "")
                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Counts Pallet records with the run as TippedPackrunId. Unlike the list filters above,
    ''' DeletedDate must be strictly later than deletedDate.
    ''' </summary>
    Public Function GetNumberOfBinsTipped(ByVal packrunId As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New Pallet.FilterArguments
        filterArgs.TippedPackrunId("=") = packrunId
        filterArgs.DeletedDate(">") = deletedDate
        Return New Pallet(mSysArgs).RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Same count as above, keyed on AllocatedPackrunId instead.
    ''' </summary>
    Public Function GetNumberOfBinsAllocated(ByVal packrunId As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New Pallet.FilterArguments
        filterArgs.AllocatedPackrunId("=") = packrunId
        filterArgs.DeletedDate(">") = deletedDate
        Return New Pallet(mSysArgs).RecordCount(filterArgs)
    End Function

    Public Function GetPackedPallets(ByVal packrunId As Integer) As DataTable
        Dim selectStm As String = "SELECT PackJob.PackrunID, Pallet.PalletId, Pallet.PalletNumber FROM PackJob INNER JOIN Pack ON PackJob.PackJobID = Pack.PackJobID INNER JOIN Pallet ON Pack.PalletID = Pallet.PalletId"
        Dim filterArgs As New List(Of IFilterParameter)
        filterArgs.Add(New FilterParameter("PackrunID", DbType.Int32, packrunId))
        Dim whereClause As String = Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' A pallet holding many packs from the run's pack jobs would appear once per pack. The
            ' GROUP BY collapses these to one row per pallet.
            Using myCmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, filterArgs, selectStm, whereClause, "", " GROUP BY PackJob.PackrunID, Pallet.PalletId, Pallet.PalletNumber")
                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Each row becomes a separate Packrun through OpenRecordByDataRow, sharing this instance's
    ''' transaction. No extra query is run per record. An empty result gives an empty list.
    ''' </summary>
    Public Function ListAsPackruns(ByVal filterArgs As IFilterArguments) As List(Of Packrun)
        Dim myList As New List(Of Packrun)
        Dim myTable As DataTable
        Dim myPackrun As Packrun
        Dim selectStm As String = "SELECT  PackrunId, PlantingId, BatchId, FacilityId, PackrunCode, Comments, StartDateTime, EndDateTime, GraderCode, DeletedDate, CreatedDateTime, ConcurTimeStamp, Inweight, LostKgs, PackrunGroupID, PackrunTypeID, ProductOwnerID, PackrunStatusID, PaymentRunID, LastUpdated, FruitTipped, Invoiced, Active, CustomerGroupId, RegradePackrunId, PackrunChargeTypeId, OrderId, IsMultiBatch, TippedWeightFromProduct, ApprovedForWebPortal, TippedSummaryExportedToGardeLin, HarvestDate, TippedQuantity, ValidateHarvestDate, PickDays, MarketId, InwardsStartDate, InwardsEndDate, ProductionPlanId, OnlyTipAllocatedPallets, AllowMixedVarietyPrepackRetip, ProductionArea, ReworkReportTitle, Instructions, EdiSent, ReworkPackrunTemplateId, FairTrade, PackingAttributeId, PaymentRequired, PackrunPaymentTypeId, LastPackagingCalculationDate, PlantingSeasonId, PackoutReportComments, SupervisorAppUserId FROM [dbo].[Packrun]"
        Dim whereClause As String = String.Empty
        Using myCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectStm, whereClause)
            myTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
        End Using
        For Each row As DataRow In myTable.Rows
            myPackrun = New Packrun(mSysArgs, mDbTransaction)
            myPackrun.OpenRecordByDataRow(row)
            myList.Add(myPackrun)
        Next
        Return myList
    End Function

    Public Function UpdateGardeLinExportFlag(packrunIds As List(Of Integer)) As IMethodResult
        ' A null or empty list counts as success and touches no rows.
        If packrunIds Is Nothing OrElse packrunIds.Count = 0 Then Return New MethodResult(1)

        Try
            ' Each batch from InBatches(2000) becomes one UPDATE, keeping the IN list bounded. The
            ' values are Integers, so the joined text holds only numbers and commas. Batches
            ' already run stay applied if a later one throws, unless the surrounding transaction
            ' is rolled back.
            For Each subPackrunIds In packrunIds.InBatches(2000)
                ' This only ever sets the flag to 1. Use UpdateExportedToGardeLinStatus to set
                ' it to any other value.
                Dim sql As String = String.Format("UPDATE {0} SET {1} = 1 WHERE {2} IN ({3})", TABLE_NAME, "TippedSummaryExportedToGardeLin", "PackrunId", String.Join(",", subPackrunIds))
                Dim sqlCmd As DbCommand = mDb.GetSqlStringCommand(sql)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCmd)
            Next
            Return New MethodResult(1)
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
    End Function

    Public Function GetMinimumPackedHarvestDate(packrunId As Integer) As Date
        Try
            ' A non-positive id throws on purpose, so the catch below returns
            ' Constants.EmptyDateValue.
            If packrunId <= 0 Then Throw New Exception
            Dim strSql As String = String.Empty
            Dim whereClause As String = String.Empty
            Dim groupByClause = String.Empty

            Dim lp As New List(Of IFilterParameter)
            lp.Add(New FilterParameter(TABLE_NAME, "PackrunId", DbType.Int32, packrunId, "="))
            ' The separate parameter names keep the PackJob and Pack DeletedDate bounds apart.
            ' Only pack jobs and packs not deleted as of now are counted.
            lp.Add(New FilterParameter("[dbo].[PackJob]", "DeletedDate", DbType.Date, Now, ">", "PackjobDeletedDate"))
            lp.Add(New FilterParameter("[dbo].[Pack]", "DeletedDate", DbType.Date, Now, ">", "PackDeletedDate"))

            strSql = "SELECT MIN(Pack.HarvestDate) AS HarvestDate FROM Packrun INNER JOIN PackJob ON Packrun.PackrunId = PackJob.PackrunID INNER JOIN Pack ON PackJob.PackJobID = Pack.PackJobID"
            ' Grouping by the single filtered PackrunId gives at most one row. A run with no
            ' qualifying packs gives no rows, Rows(0) throws, and the caller gets
            ' Constants.EmptyDateValue.
            groupByClause = " GROUP BY Packrun.PackrunId"
            whereClause = Data.CreateWhereFromArrayList(lp)

            Using myCmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, lp, strSql, whereClause, groupByClause)
                Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCmd).Rows(0).NzDate("HarvestDate").Value
            End Using
        Catch ex As Exception
            Return Constants.EmptyDateValue
        End Try
    End Function

    ''' <summary>
    ''' Unlike UpdateGardeLinExportFlag, this sets the flag for a single run and can set it either
    ''' way.
    ''' </summary>
    Public Sub UpdateExportedToGardeLinStatus(ByVal packrunId As Integer, exported As Boolean)
        ' Both values are bound as parameters, and only the one run's flag is written.
        Dim sSQLCmd As String = " UPDATE Packrun SET TippedSummaryExportedToGardeLin = @Exported WHERE PackrunId = @PackrunId"
        Dim myDb As Database = CType(mSysArgs, SystemArguments).Db
        Try
            Dim aDbCommand As DbCommand = myDb.GetSqlStringCommand(sSQLCmd)
            myDb.AddInParameter(aDbCommand, "PackrunId", DbType.Int32, packrunId)
            myDb.AddInParameter(aDbCommand, "Exported", DbType.Boolean, exported)
            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, aDbCommand)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Class
