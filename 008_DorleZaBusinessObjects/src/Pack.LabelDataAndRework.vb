' Deletes, returns and reworks batches of packs, builds the one-row label data tables that label
' layouts print from, and lists candidate packs for reassign and delete screens. Each batch
' operation opens every pack, creates one TransPack per pack under a single TransHeader of the
' matching transaction type, and then hands the header to TransactionManager.Process inside one
' database transaction. A batch either commits as a whole or is rolled back together with the
' object event cache. Label data goes through GetLabelData, which picks a builder from the pack
' job's label type. Each builder's Code column comes from GetDateCode applied to the current date.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.CoolstoreMap
Imports DorleZa.Interfaces
Imports System.Windows.Forms
Imports System.Drawing
Imports Newtonsoft.Json
Imports DorleZa.Models.DataModels
Imports DorleZa.Models
Imports DorleZa.DapperObjects
Imports DorleZa.FreshPlatformApiCommunication
Imports Z.BulkOperations

Partial Public Class Pack
  Inherits BaseBusinessClass
  Implements IBulkTransactionClass

  ''' <summary>
  ''' Marks every pack in the list as Deleted with the given reason for loss. When no transaction is
  ''' passed, the method opens its own connection and transaction, starts the event cache, and
  ''' commits or rolls back itself. When a transaction is passed, the caller owns commit, rollback
  ''' and the cache; a failure then only comes back as a Failed result.
  ''' </summary>
  Public Function DeletePacks(ByVal packList As List(Of Pack), ByVal reasonForLossId As Integer, Optional tran As DbTransaction = Nothing) As IMethodResult

    Dim errmsg As String = String.Empty
    ' Remembered once so that commit, rollback, cache handling and connection closing only happen
    ' for a transaction this call created.
    Dim bNewTransaction = tran Is Nothing
    Dim conNew As DbConnection = Nothing

    If bNewTransaction Then
      mSysArgs.ObjectEvents.CacheStart()
      conNew = mSysArgs.Db.CreateConnection
      conNew.Open()
      tran = conNew.BeginTransaction
    End If

    Try
      Dim transMan As TransactionManager = New TransactionManager(mSysArgs, tran)
      Dim th As TransHeader = transMan.CreateTransHeader(DorleZaConstants.TransTypeIndex.PackDelete)
      ' One Pallet object, bound to the same transaction, is reused to take every pack in the
      ' batch off its pallet.
      Dim palletObj As New Pallet(mSysArgs, tran)

      Dim packIds As New List(Of Integer)

      For Each p As Pack In packList
        Dim tp As TransPack = th.CreateTransPack

        ' A PalletId of -1 skips unpalletising. Otherwise the pack is removed from its pallet
        ' before its delete row is written, and any failure there aborts the whole batch.
        If Not p.PalletId = -1 Then
          If Not palletObj.UnPalletisePack(p.PalletId, CInt(p.ID), errmsg, True, tran, , , DorleZaConstants.TransTypeIndex.ExportLabelPrinted, True, False) Then
            Throw New Exception(errmsg)
          End If
        End If

        tp.AddNew()
        tp.PackId = p.ID
        tp.LookupField = p.LookupField
        tp.PlantingId = p.PlantingId
        tp.PackrunId = p.PackJob.PackrunId
        tp.PackedOnDate = p.PackedOnDate
        tp.BestBeforeDate = p.BestBeforeDate
        tp.ProductId = p.ProductId
        tp.PalletId = p.PalletId
        ' Only the status and reason for loss change. The despatch date is cleared, and every
        ' other field is copied from the pack so the transaction row carries the pack's full
        ' state.
        tp.PackStatusId = Interfaces.DorleZaConstants.PackStatusIndex.Deleted
        tp.PackedOrderLineId = p.PackedOrderLineId
        tp.DespatchDate = Torvovia.Interfaces.Constants.EmptyDateValue
        tp.PackJobId = p.PackJobId
        tp.WriteOffValue = p.WriteOffValue
        tp.ReasonForLossId = reasonForLossId
        tp.BatchId = p.BatchId
        tp.DisplayUntilDate = p.DisplayUntilDate
        tp.PayrollExported = p.PayrollExported
        packIds.Add(p.ID)
      Next

      ' Nothing is written until this point. All the rows built in the loop are processed together
      ' under the one header, so any exception above leaves the database untouched.
      Dim proc As TransactionManagerProcessObjects = New TransactionManagerProcessObjects(mSysArgs, tran, th)
      transMan.Process(proc)

      If bNewTransaction Then
        tran.Commit()
        conNew.Close()
        mSysArgs.ObjectEvents.CacheObjectTypeCommit()
      End If

      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    Catch ex As ArgumentException
      ' Both handlers do the same work and return the message wrapped as a Failed result instead
      ' of rethrowing. A caller-supplied transaction is left for the caller to roll back.
      If tran IsNot Nothing Then
        If bNewTransaction Then
          tran.Rollback()
          mSysArgs.ObjectEvents.CacheDrop()
        End If
      End If
      Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Format("Error deleting pack - {0}", ex.Message))
    Catch ex As Exception
      If tran IsNot Nothing Then
        If bNewTransaction Then
          tran.Rollback()
          mSysArgs.ObjectEvents.CacheDrop()
        End If
      End If
      Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Format("Error deleting pack - {0}", ex.Message))
    Finally
      ' Closing here covers the failure paths. On success the connection has already been closed
      ' after commit.
      If conNew IsNot Nothing Then
        If bNewTransaction Then
          conNew.Close()
        End If
      End If
    End Try
  End Function

  ''' <summary>
  ''' DataTable front end to the list overload. It reads the PackID column of every row, opens each
  ''' pack, and then deletes them all in a new transaction of their own. It reports failure through
  ''' errmsg and a False return.
  ''' </summary>
  Public Function DeletePacks(ByVal dtPacks As DataTable, ByRef errmsg As String, ByVal nReasonForLossId As Integer) As Boolean
    Try

      Dim nPackId As Integer
      Dim nPackIDcol As Integer = dtPacks.Columns.IndexOf("PackID")
      Dim oMethRes As IMethodResult

      Dim packList As New List(Of Pack)

      For Each R As DataRow In dtPacks.Rows
        Dim p = New Pack(mSysArgs)
        ' The column index is looked up once by name. If the table has no PackID column, IndexOf
        ' returns -1 and the row access throws, which ends up as a False return.
        nPackId = R(nPackIDcol)
        oMethRes = p.OpenRecord(nPackId)
        ' The first pack that cannot be opened stops the method before anything is deleted. The
        ' message carries both the pack ID and the underlying error.
        If oMethRes.Result <> IMethodResult.MethodResultStatus.Successful Then
          errmsg = oMethRes.ErrorMessage
          Throw New Exception(String.Format("Could not open pack: {1} - {0}", errmsg, nPackId))
        End If

        packList.Add(p)
      Next R

      ' No transaction is passed, so the list overload opens, commits or rolls back its own.
      oMethRes = DeletePacks(packList, nReasonForLossId)

      If oMethRes.Result <> IMethodResult.MethodResultStatus.Successful Then
        Throw New Exception(oMethRes.ErrorMessage)
      End If
      oMethRes = Nothing

      Return True
    Catch ex As ArgumentException
      errmsg = ex.Message
      Return False
    Catch ex As Exception
      errmsg = ex.Message
      Return False
    End Try

  End Function

  ''' <summary>
  ''' Sets every listed pack back to ReturnedToPackRun in one transaction that this method always
  ''' opens itself. A contract pack or a failed unpalletise aborts the whole batch. When bUnPal is
  ''' False, packs keep their pallet assignment.
  ''' </summary>
  Public Function ReturnPacks(ByVal dtPacks As DataTable, ByRef errmsg As String, Optional bUnPal As Boolean = True) As Boolean
    Dim con As DbConnection = Nothing
    Dim tran As DbTransaction = Nothing
    Try

      mSysArgs.ObjectEvents.CacheStart()
      con = mSysArgs.Db.CreateConnection()
      con.Open()
      tran = con.BeginTransaction

      Dim oTransMan As New TransactionManager(mSysArgs, tran)
      Dim oTransHead As TransHeader = oTransMan.CreateTransHeader(DorleZaConstants.TransTypeIndex.PackReturn)

      Dim nPackId As Integer
      Dim nPackIDcol As Integer = dtPacks.Columns.IndexOf("PackID")
      Dim oMethRes As IMethodResult

      Dim oTransPack As TransPack
      ' One Pack instance is reopened for each row. Its properties therefore always reflect the
      ' row currently being processed.
      Dim oPackId As New Pack(mSysArgs, mDbTransaction)

      Dim plObj As New Pallet(mSysArgs, mDbTransaction)

      For Each R As DataRow In dtPacks.Rows
        oTransPack = oTransHead.CreateTransPack()
        nPackId = R(nPackIDcol)
        oMethRes = oPackId.OpenRecord(nPackId)
        If oMethRes.Result <> IMethodResult.MethodResultStatus.Successful Then
          errmsg = oMethRes.ErrorMessage
          Throw New Exception(String.Format("Could not open pack: {1} - {0}", errmsg, nPackId))
        End If

        ' Contract packs cannot be returned. Throwing here rolls back every row already prepared
        ' in this batch.
        If oPackId.Contract Then
          Throw New Exception(String.Format("Pack {0} could not be returned as it is a contract pack.", oPackId.LookupField))
        End If


        If bUnPal Then
          If Not oPackId.PalletId = -1 Then
            If Not plObj.UnPalletisePack(oPackId.PalletId, nPackId, errmsg, False, tran, , , DorleZaConstants.TransTypeIndex.ExportLabelMissing, True, False) Then
              errmsg = "Failed to unpalletise " + errmsg
              Throw New Exception(errmsg)
            End If
          End If
        End If

        With oTransPack
          .AddNew()
          .PackId = oPackId.ID
          .LookupField = oPackId.LookupField
          .PlantingId = oPackId.PlantingId
          .PackrunId = oPackId.PackJob.PackrunId
          .PackedOnDate = oPackId.PackedOnDate
          .BestBeforeDate = oPackId.BestBeforeDate
          .ProductId = oPackId.ProductId
          .PalletId = oPackId.PalletId
          .PackStatusId = DorleZaConstants.PackStatusIndex.ReturnedToPackRun
          .PackedOrderLineId = oPackId.PackedOrderLineId
          .DespatchDate = Torvovia.Interfaces.Constants.EmptyDateValue
          .PackJobId = oPackId.PackJobId
          .WriteOffValue = oPackId.WriteOffValue
          ' Unlike delete, the existing reason for loss is carried over unchanged, and BatchId is
          ' not copied onto the return row.
          .ReasonForLossId = oPackId.ReasonForLossId
          .DisplayUntilDate = oPackId.DisplayUntilDate
        End With
      Next R

      Dim oProc As New TransactionManagerProcessObjects(mSysArgs, tran, oTransHead)
      oTransMan.Process(oProc)
      tran.Commit()
      ' Clearing the reference after commit means the handlers below won't try to roll back an
      ' already committed transaction if a later step throws.
      tran = Nothing
      mSysArgs.ObjectEvents.CacheObjectTypeCommit()
      Return True

    Catch ex As ArgumentException
      ' The cache is dropped on any failure, before the rollback. The connection is closed in
      ' Finally whether or not the batch succeeded.
      mSysArgs.ObjectEvents.CacheDrop()
      If tran IsNot Nothing Then
        tran.Rollback()
      End If
      errmsg = ex.Message
      Return False
    Catch ex As Exception
      mSysArgs.ObjectEvents.CacheDrop()
      If tran IsNot Nothing Then
        tran.Rollback()
      End If
      errmsg = ex.Message
      Return False
    Finally
      If con IsNot Nothing Then
        con.Close()
      End If
    End Try

  End Function

  ''' <summary>
  ''' Drops the stored transaction reference, so later calls that pass mDbTransaction, such as the
  ''' two queries at the end, pass Nothing instead of the old transaction.
  ''' </summary>
  Public Sub ClearTransaction()
    mDbTransaction = Nothing
  End Sub

  ''' <summary>
  ''' Picks the label data builder from the pack job's label type. For DRLMap and Weck style
  ''' layouts, the packed-date variants pass False and the plain variants pass True. Any label type
  ''' not listed returns Nothing, so callers must check for it.
  ''' </summary>
  Public Function GetLabelData() As DataTable

    Select Case PackJob.LabelTypeId
      Case DorleZaConstants.LabelTypeFormatIndex.DRLMap, DorleZaConstants.LabelTypeFormatIndex.MrsFields
        Return GetPDLData(True)
      Case DorleZaConstants.LabelTypeFormatIndex.DRLMapWithPackedDates, DorleZaConstants.LabelTypeFormatIndex.MrsFieldsPackedDates
        Return GetPDLData(False)

      Case DorleZaConstants.LabelTypeFormatIndex.Weck, DorleZaConstants.LabelTypeFormatIndex.WeckOriginal
        Return GetWeckData(True)
      Case DorleZaConstants.LabelTypeFormatIndex.WeckWithPackedDates, DorleZaConstants.LabelTypeFormatIndex.WeckWithPackedDatesOriginal
        Return GetWeckData(False)

      Case DorleZaConstants.LabelTypeFormatIndex.Simple
        Return GetSimpleLabelData()

      Case DorleZaConstants.LabelTypeFormatIndex.NZGAP, DorleZaConstants.LabelTypeFormatIndex.NZGAPWithoutCode
        Return GetExportLabelData(True)

      Case DorleZaConstants.LabelTypeFormatIndex.JandBCount, DorleZaConstants.LabelTypeFormatIndex.JandBWeight
        Return GetExportLabelData(False)
      Case Else
        Return Nothing
    End Select

  End Function

  ''' <summary>
  ''' Builds a single-row table of export label fields from the pack's product, its planting's
  ''' supplier and the application registry. bCount is True for the NZGAP layouts and False for the
  ''' weight layouts.
  ''' </summary>
  Public Function GetExportLabelData(ByVal bCount As Boolean) As DataTable

    Dim dt As DataTable = New DataTable

    dt.Columns.Add("PropertyNo", GetType(String))
    dt.Columns.Add("Product", GetType(String))
    dt.Columns.Add("PackhouseNo", GetType(String))
    dt.Columns.Add("HPin", GetType(String))
    dt.Columns.Add("ProductNumber", GetType(String))
    dt.Columns.Add("PackedDate", GetType(String))
    dt.Columns.Add("VendorNumber", GetType(String))
    dt.Columns.Add(DISPLAY_FIELDNAME, GetType(String))
    dt.Columns.Add("Colour", GetType(String))


    dt.Columns.Add("Size", GetType(String))

    dt.Columns.Add("Count", GetType(String))

    dt.Columns.Add("LargeText", GetType(String))
    dt.Columns.Add("Code", GetType(String))


    Dim row As DataRow = dt.NewRow

    ' This column is not added in the block above, so the name must match DISPLAY_FIELDNAME, which
    ' is added there.
    row("Packnumber") = LookupField

    ' Property number, export label code and export year code are joined with hyphens.
    row("PropertyNo") = Planting.SupplierModule.Supplier.PropertyNumber & "-" & Product.ExportLabelCode & "-" & Registry.AppReg(mSysArgs).ExportYearCode
    row("Product") = Planting.SupplierModule.Supplier.ExportSiteName & " " & Product.LabelProductText
    row("PackhouseNo") = Registry.AppReg(mSysArgs).ExportPackHouseNo & "-TCPACK-" & Registry.AppReg(mSysArgs).ExportYearCode
    ' DataRow lookup by name falls back to a case-insensitive match, so this fills the HPin
    ' column.
    row("Hpin") = "Hpin " & Planting.SupplierModule.Supplier.HPin
    row("ProductNumber") = "Item # " & Product.ExternalProductCode
    ' Formats the date as two-digit day, two-digit month and four-digit year, separated by spaces.
    row("PackedDate") = PackedOnDate.ToString("dd MM yyyy")
    row("VendorNumber") = "Vendor # 980101992"


    row("Colour") = Product.ProductColour.ProductColourCode

    row("Size") = Product.ProductSize.ProductSizeCode

    row("LargeText") = Product.LargeText
    ' Uses the current date rather than the packed date. For example, an alias "M1" on the 7th of
    ' the month gives "M1KH".
    row("Code") = Planting.SupplierModule.SupplierModuleAlias & GetDateCode(Now)

    ' On count layouts, Count is filled only when the pack job asks to show weight, and is
    ' otherwise left null. For example, 12 fruit at 1.5 kg gives "12 Count, Weight - 1.50KG".
    ' Weight layouts always get just the weight, such as "1.50 KG".
    If bCount Then
      If PackJob.ExportShowWeightOnCountLabel Then
        row("Count") = Product.FruitPerPack & " Count, Weight - " & Product.Weight.ToString("n2") & "KG"
      End If
    Else
      row("Count") = Product.Weight.ToString("n2") & " KG"
    End If


    dt.Rows.Add(row)

    Return dt

  End Function

  ''' <summary>
  ''' Builds the single-row table for the DRLMap and MrsFields layouts. The one Date column holds
  ''' the best before date when bBestBefore is True and the packed-on date otherwise.
  ''' </summary>
  Public Function GetPDLData(ByVal bBestBefore As Boolean) As DataTable

    Dim dt As DataTable = New DataTable
    dt.Columns.Add(DISPLAY_FIELDNAME, GetType(String))
    dt.Columns.Add("BarCode", GetType(String))
    dt.Columns.Add("ProductCode", GetType(String))
    dt.Columns.Add("Product", GetType(String))
    dt.Columns.Add("Date", GetType(DateTime))
    dt.Columns.Add("Grower", GetType(String))
    dt.Columns.Add("HHCode", GetType(String))
    dt.Columns.Add("ProductOf", GetType(String))

    Dim row As DataRow = dt.NewRow

    row("Packnumber") = LookupField
    row("Barcode") = Product.ExternalProductBarCode
    row("ProductCode") = Product.ExternalProductCode
    row("Product") = Product.LabelProductText
    ' The supplier description and label address are joined by a newline, so the grower block
    ' prints on two lines.
    row("Grower") = Planting.SupplierModule.Supplier.DescriptionField & ControlChars.NewLine & Planting.SupplierModule.Supplier.LabelAddressText
    row("HHCode") = Planting.SupplierModule.SupplierModuleAlias & GetDateCode(Now)
    row("ProductOf") = "Product Of " & Product.ProductOf
    If bBestBefore Then
      row("Date") = BestBeforeDate
    Else
      row("Date") = PackedOnDate
    End If
    dt.Rows.Add(row)

    Return dt

  End Function

  ''' <summary>
  ''' Builds the single-row table for the Weck layouts. bCount decides whether Quantity holds the
  ''' fruit count or the product weight with two decimals.
  ''' </summary>
  Public Function GetWeckData(ByVal bCount As Boolean) As DataTable

    Dim dt As DataTable = New DataTable
    dt.Columns.Add(DISPLAY_FIELDNAME, GetType(String))
    dt.Columns.Add("Product", GetType(String))
    dt.Columns.Add("PackType", GetType(String))
    dt.Columns.Add("Brand", GetType(String))
    dt.Columns.Add("Quantity", GetType(String))
    dt.Columns.Add("Size", GetType(String))
    dt.Columns.Add("Code", GetType(String))
    dt.Columns.Add("Grower", GetType(String))
    dt.Columns.Add("Grade", GetType(String))
    dt.Columns.Add("ExtraText", GetType(String))
    dt.Columns.Add("ExternalBarCode", GetType(String))
    dt.Columns.Add("LargeText", GetType(String))
    dt.Columns.Add("PackedOn", GetType(DateTime))
    dt.Columns.Add("ExternalProductCode", GetType(String))
    dt.Columns.Add("ExpiryDate", GetType(DateTime))
    dt.Columns.Add("ProductOf", GetType(String))

    Dim row As DataRow = dt.NewRow


    row("Packnumber") = LookupField

    row("Brand") = Product.Brand.Model.BrandDescription
    row("PackType") = Product.PackType.PackTypeCode
    row("Product") = Product.LabelProductText

    row("Code") = Planting.SupplierModule.SupplierModuleAlias & GetDateCode(Now)
    row("ExtraText") = PackJob.CustomLabelText
    row("Grade") = Product.Grade.GradeCode
    row("Size") = Product.ProductSize.ProductSizeCode
    row("Grower") = Planting.SupplierModule.Supplier.ExportSiteName
    row("ExternalBarCode") = Product.ExternalProductBarCode
    row("LargeText") = Product.LargeText
    row("ExternalProductCode") = Product.ExternalProductCode
    ' PackedOn is stamped with the current time, not the pack's PackedOnDate. ExpiryDate comes
    ' from the registry, not from the pack.
    row("PackedOn") = Now
    row("ExpiryDate") = Registry.AppReg(mSysArgs).NZGapExpiryDate
    row("ProductOf") = "Product Of " & Product.ProductOf
    If bCount Then
      row("Quantity") = Product.FruitPerPack
    Else
      row("Quantity") = Product.Weight.ToString("n2")
    End If
    dt.Rows.Add(row)

    Return dt

  End Function

  ''' <summary>
  ''' Builds the single-row table for the Simple layout: product text, packed-on date, formatted
  ''' weight, custom text from the pack job and the date code.
  ''' </summary>
  Public Function GetSimpleLabelData() As DataTable

    Dim dt As DataTable = New DataTable
    dt.Columns.Add(DISPLAY_FIELDNAME, GetType(String))
    dt.Columns.Add("Product", GetType(String))
    dt.Columns.Add("PackedOn", GetType(DateTime))
    dt.Columns.Add("Weight", GetType(String))
    dt.Columns.Add("ExtraText", GetType(String))
    dt.Columns.Add("LargeText", GetType(String))
    dt.Columns.Add("Code", GetType(String))

    Dim row As DataRow = dt.NewRow

    row("Packnumber") = LookupField

    row("Product") = Product.LabelProductText

    row("PackedOn") = PackedOnDate

    row("Weight") = "Weight - " & Product.Weight.ToString("n2") & "KG"

    row("ExtraText") = PackJob.CustomLabelText

    row("LargeText") = Product.LargeText

    row("Code") = Planting.SupplierModule.SupplierModuleAlias & GetDateCode(Now)

    dt.Rows.Add(row)

    Return dt

  End Function

  ''' <summary>
  ''' The position of each letter is its numeric value, A = 0 through Z = 25. GetDateCode converts
  ''' digits to letters through these values, so the order must not change.
  ''' </summary>
  Private Enum DateSubstitution

    A
    B
    C
    D
    E
    F
    G
    H
    I
    J
    K
    L
    M
    N
    O
    P
    Q
    R
    S
    T
    U
    V
    W
    X
    Y
    Z

  End Enum

  ''' <summary>
  ''' Turns the day of the month into a two-letter code. The first letter is the tens digit, or K
  ''' for days 1 to 9, and the second letter is the units digit. For example, day 7 gives "KH", day
  ''' 23 gives "CD", and day 30 gives "DA". Only the day is used, so the same code recurs every
  ''' month.
  ''' </summary>
  Public Function GetDateCode(ByVal dtPackedDate As DateTime) As String

    Dim sDate As String = dtPackedDate.Day.ToString
    Dim sCode As String

    If sDate.Length = 1 Then
      sCode = DateSubstitution.K.ToString
    Else
      sCode = CType(CInt(sDate.Substring(0, 1)), DateSubstitution).ToString
    End If
    sCode += CType(CInt(sDate.Substring(sDate.Length - 1, 1)), DateSubstitution).ToString

    Return sCode

  End Function

  ''' <summary>
  ''' Rewrites the listed packs with new product, planting and dates in one transaction, as a rework
  ''' or, when downgradePack is set, as a downgrade. A product or planting ID of 0, or a date equal
  ''' to EmptyDateValue, means the pack's current value is kept. A passed transaction is left for
  ''' the caller to commit or roll back.
  ''' </summary>
  Public Function ReworkPacks(ByVal nProductId As Integer,
                              ByVal dtPackedOnDate As Date,
                              ByVal dtBestBefore As Date,
                              ByVal nPlantingId As Integer,
                              ByVal dtPacks As DataTable,
                              ByRef errmsg As String,
                              ByVal displayDate As DateTime,
                              ByVal dtHarvestDate As Date,
                              Optional tran As DbTransaction = Nothing,
                              Optional packrunChargeTypeId As Integer = 0,
                              Optional downgradePack As Boolean = False
  ) As Boolean

    Dim warnMsg As String = String.Empty
    Dim bNewTran As Boolean = tran Is Nothing
    Dim palletWithHold As New HashSet(Of Integer)
    Dim conNew As DbConnection = Nothing

    If bNewTran Then
      conNew = mSysArgs.Db.CreateConnection()
      conNew.Open()
      tran = conNew.BeginTransaction
    End If

    Try
      mSysArgs.ObjectEvents.CacheStart()

      Dim oTransMan As New TransactionManager(mSysArgs, tran)
      Dim oTransHead As TransHeader = oTransMan.CreateTransHeader(DorleZaConstants.TransTypeIndex.PackRework)

      ' The downgrade header is created after the rework header and replaces it in oTransHead, so
      ' all the rows below are added under the downgrade header.
      If downgradePack Then
        oTransHead = oTransMan.CreateTransHeader(DorleZaConstants.TransTypeIndex.PackDowngrade)
      End If

      Dim nPackId As Integer
      Dim nPackIDcol As Integer = dtPacks.Columns.IndexOf("PackID")
      Dim oMethRes As IMethodResult

      Dim oTransPack As TransPack
      Dim oPackId As New Pack(mSysArgs, tran)

      For Each R As DataRow In dtPacks.Rows
        oTransPack = oTransHead.CreateTransPack()
        nPackId = R(nPackIDcol)
        oMethRes = oPackId.OpenRecord(nPackId)
        If oMethRes.Result <> IMethodResult.MethodResultStatus.Successful Then
          errmsg = oMethRes.ErrorMessage
          Throw New Exception(String.Format("Could not open pack: {1} - {0}", errmsg, nPackId))
        End If

        'Check if the pack is on a pallet and the pallet has a hold on it
        If oPackId.PalletId > 0 Then
          ' The hold check only runs for a positive PalletId. A pallet held for rework stops the
          ' whole batch, and the message names the pallet so the hold can be removed.
          If Pallet.IsOnHold(oPackId.PalletId, PalletIndicatorType.HoldTypes.HoldRework) Then
            errmsg = String.Format("Pallet {0} is on hold, pallet indicator type must be removed to continue.", oPackId.Pallet.LookupField)
            Throw New Exception(errmsg)
          End If

        End If

        palletWithHold.Add(oPackId.PalletId)

        With oTransPack
          .AddNew()
          .PackId = nPackId
          .LookupField = oPackId.LookupField
          .PackrunId = oPackId.PackJob.PackrunId
          If dtBestBefore = Constants.EmptyDateValue Then
            .BestBeforeDate = oPackId.BestBeforeDate
          Else
            .BestBeforeDate = dtBestBefore
          End If
          If displayDate = Constants.EmptyDateValue Then
            .DisplayUntilDate = oPackId.DisplayUntilDate
          Else
            .DisplayUntilDate = displayDate
          End If
          ' The date checks only warn when the pack keeps its own date and a new best before date
          ' is set. For example, a pack packed on the 10th given a best before of the 8th adds a
          ' warning line.
          If dtPackedOnDate = Constants.EmptyDateValue Then
            .PackedOnDate = oPackId.PackedOnDate

            'This is just used to warn the user if the pack has a packed on date
            'that is after the set best before date.
            If dtBestBefore <> Constants.EmptyDateValue Then
              If dtBestBefore.Date < oPackId.PackedOnDate.Date Then
                warnMsg &= String.Format("Pack {0} has a packed on date after the set best before date.{1}", oPackId.LookupField, ControlChars.NewLine)
              End If
            End If
          Else
            .PackedOnDate = dtPackedOnDate
          End If
          If dtHarvestDate = Constants.EmptyDateValue Then
            .HarvestDate = oPackId.HarvestDate

            'This is just used to warn the user if the pack has a harvest date
            'that is after the set best before date.
            If dtBestBefore <> Constants.EmptyDateValue Then
              If dtBestBefore.Date < oPackId.HarvestDate.Date Then
                warnMsg &= String.Format("Pack {0} has a harvest date after the set best before date.{1}", oPackId.LookupField, ControlChars.NewLine)
              End If
            End If
          Else
            .HarvestDate = dtHarvestDate
          End If
          ' Weight follows the product change. The new product's standard weight is used unless
          ' both the old and new products are fill by weight, in which case the pack's actual
          ' weight is kept. An unchanged product always keeps the pack's weight.
          If nProductId <> 0 Then
            .ProductId = nProductId

            Dim newProduct As New Product
            newProduct.OpenRecord(nProductId)
            If Not newProduct.HandlingUnit.FillByWeight OrElse (Not oPackId.Product.HandlingUnit.FillByWeight AndAlso newProduct.HandlingUnit.FillByWeight) Then
              'Apply standard product weight.
              .Weight = newProduct.Weight
            Else
              'Copy the weight from the current pack if both products are fill by weight
              .Weight = oPackId.Weight
            End If
          Else
            .ProductId = oPackId.ProductId
            .Weight = oPackId.Weight
          End If
          If nPlantingId <> 0 Then
            .PlantingId = nPlantingId
          Else
            .PlantingId = oPackId.PlantingId
          End If
          .PalletId = oPackId.PalletId
          ' Status, pallet, order line, write-off and loss reason are carried over unchanged. The
          ' despatch date is always cleared.
          .PackStatusId = oPackId.PackStatusId
          .PackedOrderLineId = oPackId.PackedOrderLineId
          .DespatchDate = Torvovia.Interfaces.Constants.EmptyDateValue
          .PackJobId = oPackId.PackJobId
          .WriteOffValue = oPackId.WriteOffValue
          .ReasonForLossId = oPackId.ReasonForLossId
          .BatchId = oPackId.BatchId
          ' The charge type is always set from the argument, so it is 0 when the caller omits it.
          .PackrunChargeTypeId = packrunChargeTypeId
        End With

      Next R

      ' Warnings are collected across all packs, and any warning at all aborts the whole rework as
      ' a failure. The message lists every offending pack, one per line.
      If Not String.IsNullOrEmpty(warnMsg) Then
        Throw New Exception(warnMsg)
      End If

      Dim oProc As New TransactionManagerProcessObjects(mSysArgs, tran, oTransHead)
      oTransMan.Process(oProc)

      ' tran is cleared after commit so the handlers below won't roll back an already committed
      ' transaction.
      If bNewTran Then
        tran.Commit()
        tran = Nothing
        conNew.Close()
        mSysArgs.ObjectEvents.CacheObjectTypeCommit()
      End If

      Return True

    Catch ex As ArgumentException
      If tran IsNot Nothing Then
        If bNewTran Then
          tran.Rollback()
          mSysArgs.ObjectEvents.CacheDrop()
        End If
      End If
      errmsg = ex.Message
      Return False
    Catch ex As Exception
      ' Rollback and cache drop only apply to a transaction this call opened. With a caller's
      ' transaction, only errmsg and a False return signal the failure.
      If tran IsNot Nothing Then
        If bNewTran Then
          tran.Rollback()
          mSysArgs.ObjectEvents.CacheDrop()
        End If
      End If
      errmsg = ex.Message
      Return False
    Finally
      If conNew IsNot Nothing Then
        If bNewTran Then
          conNew.Close()
        End If
      End If
    End Try

  End Function

  ''' <summary>
  ''' Returns the reassign view's rows matching the filter parameters, ordered by pallet number and
  ''' then pack number, using the stored transaction.
  ''' </summary>
  Public Function GetPacksForReassign(ByVal args As List(Of IFilterParameter)) As DataTable

    Dim sSql As String = " SELECT      PackID, PackNumber, PackedOnDate, BestBeforeDate, Product, PalletID, ProduceImage, ProductSizeCode, HandlingUnitCode, Selected, PackrunCode, PackStatusDescription, PalletNumber FROM vw_ReassignData "

    Dim sFilter As String = CreateWhereFromArrayList(args)

    Try
      Using Com As DbCommand = CreateCommand(mSysArgs, mDbTransaction, args, sSql, sFilter, " ORDER BY PalletNumber, PackNumber ")
        Return ExecuteDataTable(mSysArgs, mDbTransaction, Com)
      End Using
    Catch ex As Exception
      Throw ex
    End Try


  End Function

  ''' <summary>
  ''' Returns deletable packs matching the filter, ordered by pack number. When the registry
  ''' prevents palletisation on completed packruns, it drops rows with PackrunStatusID 2 that are on
  ''' a pallet.
  ''' </summary>
  Public Function GetPacksForDelete(ByVal args As List(Of IFilterParameter)) As DataTable

    Dim sSql As String = " SELECT      PackID, PackNumber, PackedOnDate, BestBeforeDate, Product, PalletID, ProduceImage, ProductSizeCode, HandlingUnitCode, Selected, PackrunCode, PackStatusDescription, PackrunStatusID FROM vw_PackDeleteView "

    Dim sFilter As String = CreateWhereFromArrayList(args)

    Try
      Using com As DbCommand = CreateCommand(mSysArgs, mDbTransaction, args, sSql, sFilter, " ORDER BY PackNumber ")
        Dim dt As DataTable = ExecuteDataTable(mSysArgs, mDbTransaction, com)

        If dt.Rows.Count > 0 Then
          If Registry.AppReg(mSysArgs).PreventPalletisationOnCompletedPackruns Then
            ' Rows are removed from the end toward the start, so RemoveAt doesn't shift rows that
            ' are still to be checked. Both values are compared as text, and a PalletID of "-1"
            ' keeps the row.
            For i = dt.Rows.Count - 1 To 0 Step -1
              If dt.Rows(i)("PackrunStatusID").ToString = "2" AndAlso dt.Rows(i)("PalletID").ToString <> "-1" Then
                dt.Rows.RemoveAt(i)
              End If
            Next
            ' An error is thrown only when the filter removed every row. An empty result from the
            ' view itself is returned as an empty table.
            If dt.Rows.Count = 0 Then
              Throw New Exception("This packrun is completed. Re-Open the packrun first.")
            End If
          End If
        End If

        Return dt
      End Using
    Catch ex As Exception
      Throw ex
    End Try

  End Function

End Class
