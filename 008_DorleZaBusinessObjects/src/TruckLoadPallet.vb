' Represents one row of the [dbo].[TruckLoadPallet] table, which ties a pallet to a truck load and
' a despatch, and keeps the row's values in the inherited mDataRow. The typed properties read and
' write that row. SaveRecord, DeleteRecord and the list methods either hand the work to
' mSysArgs.DalvaVanProvider for ClientServer and WebService clients or run SQL locally on
' mDbTransaction, with timestamp concurrency and soft deletion through DeletedDate.
' AddPalletsToTruckLoad, LoadPalletOnTruck and RemovePalletFromTruck each open their own
' connection and transaction. They record the movement as TransPallet entries that a
' TransactionManager processes, and write TruckLoadPallet rows directly only when deleting them.
' The nested FilterArguments and FieldNames classes supply the filter parameters and column names
' that every query here is built from.
Imports System.Runtime.Serialization
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
<DataContract()> 
Public Class TruckLoadPallet
    Inherits BaseBusinessClass
    Public Const DISPLAY_FIELDNAME As String = ""

    Public Const ClassNameToText As String = "Truck Load Pallet"
    ''' <summary>
    ''' The bracketed, schema-qualified name is pasted straight into the INSERT, UPDATE, count and
    ''' list SQL built below, and every FilterArguments property tags its parameter with it, so it
    ''' must stay valid T-SQL.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[TruckLoadPallet]"


    ''' <summary>
    ''' Callers that ask the base class for a filter get the nested FilterArguments, whose
    ''' constructor already adds the deleted-date parameter, so their queries skip soft-deleted rows
    ''' unless that parameter is cleared.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function
    ''' <summary>
    ''' Translates a property name, as taken from a member in a filter expression, into the column
    ''' name used in SQL. ID maps to the primary key column TruckLoadPalletId. Any property not
    ''' listed here, including the navigation properties TruckLoad, Pallet and Despatch, raises
    ''' NotSupportedException, so a new filterable column needs a case here as well as a FieldNames
    ''' constant.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.Id
            Case "TruckLoadId"
                Return FieldNames.TruckLoadId
            Case "PalletId"
                Return FieldNames.PalletId
            Case "TruckLoadPosition"
                Return FieldNames.TruckLoadPosition
            Case "DespatchId"
                Return FieldNames.DespatchId
            Case "LoadedDate"
                Return FieldNames.LoadedDate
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
    ''' Always False, so generic UI built from the base class is not offered for this type.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
    ''' <summary>
    ''' Joins the parent descriptions in the order truck load, pallet, despatch, putting ", " before
    ''' a part only when something is already in the builder. For example, descriptions "TL7",
    ''' "P100" and "D3" give "TL7, P100, D3". Each part goes through the lazy parent getters below,
    ''' so building this text may read up to three parent records and raises ApplicationException if
    ''' one cannot be opened.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(TruckLoad.UniqueDescription)
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Pallet.UniqueDescription)
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Despatch.UniqueDescription)
            Return sb.ToString
        End Get
    End Property
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.TruckLoadPalletId
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "TruckLoadPalletId"
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Boxes whatever the Id column holds and turns DBNull into 0. Callers such as OpenRecord,
    ''' Clone and RecordData treat 0 as meaning there is no saved row.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.Id)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.Id)
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull, so the getter then reports 0 rather
            ' than raising an error.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.Id) = DBNull.Value
            Else
                mDataRow(FieldNames.Id) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Holds the parent TruckLoad that the TruckLoad property loads and reuses until TruckLoadId
    ''' changes.
    ''' </summary>
    Private _truckLoad As TruckLoad
    <ComponentModel.DisplayName("Truck Load")>
    <RadPropertyKey("[dbo].[TruckLoadPallet]", "TruckLoadId")>
    <ComponentModel.DataAnnotations.Required(ErrorMessage:="Truck Load is required")>
    <ComponentModel.DataAnnotations.UIHint("DDLTruckLoads")>
    <RadListFilterAttribute(True, 0)>
    Public Property TruckLoadId() As Integer
        Get
            ' CType raises InvalidCastException on DBNull, so this relies on the column default of
            ' 0 set in mDataTableInit or on a loaded value. The same holds for the other Integer
            ' and DateTime getters that read mDataRow without an IsDBNull check.
            Return CType(mDataRow(FieldNames.TruckLoadId), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.TruckLoadId) = value
        End Set
    End Property
    ''' <summary>
    ''' Loads the parent lazily on mSysArgs and mDbTransaction, so its read takes part in this
    ''' object's transaction. The first call builds a blank TruckLoad with AddNew. Later calls reuse
    ''' the cached object unless its ID no longer matches TruckLoadId. A key of -1 gives a blank new
    ''' parent instead of a database read.
    ''' </summary>
    Public ReadOnly Property TruckLoad() As TruckLoad
        Get
            If _truckLoad Is Nothing Then
                _truckLoad = New TruckLoad(mSysArgs, mDbTransaction)
                _truckLoad.AddNew()
            End If
            With _truckLoad
                ' For example, if the cache holds truck load 17 and TruckLoadId has been set to
                ' 42, OpenRecord(42) runs. If TruckLoadId is still 17, nothing is read again.
                If CType(.ID, Integer) <> TruckLoadId Then
                    'Open Parent object
                    If TruckLoadId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(TruckLoadId)
                        If Not result.Result = IMethodResult.MethodResultStatus.Successful Then
                            ' Dropping the cache before throwing means the next access starts
                            ' again from a fresh blank TruckLoad instead of reusing an object left
                            ' in an unknown state after the failed open.
                            _truckLoad = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _truckLoad
        End Get
    End Property

    Private _pallet As Pallet
    <ComponentModel.DisplayName("Pallet")>
    <RadPropertyKey("[dbo].[TruckLoadPallet]", "PalletId")>
    <ComponentModel.DataAnnotations.Required(ErrorMessage:="Pallet is required")>
    <ComponentModel.DataAnnotations.UIHint("DDLPallets")>
    <RadListFilterAttribute(True, 0)>
    Public Property PalletId() As Integer
        Get
            Return CType(mDataRow(FieldNames.PalletId), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.PalletId) = value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy, cached pattern as TruckLoad. PalletId defaults to -1 in mDataTableInit, so on a
    ''' row started with AddNew this getter hands back a blank Pallet without reading the database
    ''' until a real PalletId is set.
    ''' </summary>
    Public ReadOnly Property Pallet() As Pallet
        Get
            If _pallet Is Nothing Then
                _pallet = New Pallet(mSysArgs, mDbTransaction)
                _pallet.AddNew()
            End If
            With _pallet
                If CType(.ID, Integer) <> PalletId Then
                    'Open Parent object
                    If PalletId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PalletId)
                        If Not result.Result = IMethodResult.MethodResultStatus.Successful Then
                            _pallet = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _pallet
        End Get
    End Property

    ''' <summary>
    ''' ValidateRecord rejects 0 here only when the EnableTruckLoadDespatching setting is off. The
    ''' workflow methods number pallets from 1 upwards.
    ''' </summary>
    <ComponentModel.DisplayName("Truck Load Position")>
    <RadPropertyKey("[dbo].[TruckLoadPallet]", "TruckLoadPosition")>
    <ComponentModel.DataAnnotations.Required(ErrorMessage:="Truck Load Position is required")>
    Public Property TruckLoadPosition() As Integer
        Get
            Return CType(mDataRow(FieldNames.TruckLoadPosition), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.TruckLoadPosition) = value
        End Set
    End Property

    Private _despatch As Despatch
    <ComponentModel.DisplayName("Despatch")>
    <RadPropertyKey("[dbo].[TruckLoadPallet]", "DespatchId")>
    <ComponentModel.DataAnnotations.Required(ErrorMessage:="Despatch is required")>
    <ComponentModel.DataAnnotations.UIHint("DDLDespatchs")>
    <RadListFilterAttribute(True, 0)>
    Public Property DespatchId() As Integer
        Get
            Return CType(mDataRow(FieldNames.DespatchId), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.DespatchId) = value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy, cached pattern as TruckLoad and Pallet. DespatchId also defaults to -1, so a
    ''' fresh row yields a blank Despatch until a real id is assigned.
    ''' </summary>
    Public ReadOnly Property Despatch() As Despatch
        Get
            If _despatch Is Nothing Then
                _despatch = New Despatch(mSysArgs, mDbTransaction)
                _despatch.AddNew()
            End If
            With _despatch
                If CType(.ID, Integer) <> DespatchId Then
                    'Open Parent object
                    If DespatchId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(DespatchId)
                        If Not result.Result = IMethodResult.MethodResultStatus.Successful Then
                            _despatch = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _despatch
        End Get
    End Property

    ''' <summary>
    ''' ValidateRecord treats Constants.EmptyDateValue, the column default, as not set and reports
    ''' it as missing.
    ''' </summary>
    <ComponentModel.DisplayName("Loaded Date")>
    <RadPropertyKey("[dbo].[TruckLoadPallet]", "LoadedDate")>
    <ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <ComponentModel.DataAnnotations.Required(ErrorMessage:="Loaded Date is required")>
    Public Property LoadedDate() As DateTime
        Get
            Return CType(mDataRow(FieldNames.LoadedDate), DateTime)
        End Get
        Set(ByVal value As Date)
            mDataRow(FieldNames.LoadedDate) = value
        End Set
    End Property

    <ComponentModel.DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[TruckLoadPallet]", "DeletedDate")>
    <ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return CType(mDataRow(FieldNames.DeletedDate), DateTime)
        End Get
        Set(ByVal value As DateTime)
            ' Nothing, which is DateTime.MinValue, is normalised to Constants.EmptyDateValue
            ' first, so RecordIsDeleted becomes True only for a real date and the stored value is
            ' never MinValue.
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    <ComponentModel.DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[TruckLoadPallet]", "CreatedDateTime")>
    <ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' The column has no default, so a row that neither came through AddNew nor was loaded
            ' holds DBNull, and this returns Nothing, that is DateTime.MinValue.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.CreatedDateTime), DateTime)
            End If
        End Get
    End Property

    <ComponentModel.DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[TruckLoadPallet]", "ConcurTimeStamp")>
    <ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' The stored stamp is sent back on UPDATE and compared by IsTimeStampCurrent. DBNull
            ' becomes Nothing, which is what a new row carries before its first insert returns a
            ' stamp.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    ''' <summary>
    ''' Puts every pallet listed in the compressed byte payload onto truckLoadId inside one new
    ''' transaction. Each row needs PalletId and DespatchId columns. For each pallet it opens the
    ''' pallet and clears its location. When FlexibleTruckLoading is on, it also removes the
    ''' pallet's existing truck load rows. It then queues one TransPallet, and the whole header is
    ''' processed at the end. Any failure rolls everything back, and the method returns False with
    ''' the exception text in errMsg.
    ''' </summary>
    Public Function AddPalletsToTruckLoad(ByRef errMsg As String, truckLoadId As Integer, bytes As Byte()) As Boolean
        Dim dc As System.Data.Common.DbConnection = Nothing
        Dim dt As System.Data.Common.DbTransaction = Nothing

        Try
            ' The connection and transaction belong to this method, not to mDbTransaction. Every
            ' object created below is given dt, so all their reads and writes commit or roll back
            ' together.
            dc = mSysArgs.Db.CreateConnection
            dc.Open()
            dt = dc.BeginTransaction

            Dim transManager As New TransactionManager(mSysArgs, dt)
            Dim transHeader As TransHeader = transManager.CreateTransHeader(DorleZaConstants.TransTypeIndex.ScanPalletOntoTruck, "")

            ' One Pallet instance is reused for every row. OpenRecord reloads it each time, and
            ' the values copied into each TransPallet are taken before the next row's open.
            Dim pallet As New Pallet(mSysArgs, dt)
            Dim datTable = Util.GetDataTableFromCompressedBytes(bytes)

            Dim recordIndex As Integer = 0
            For Each row As DataRow In datTable.Rows
                Dim palletId As Integer = CType(row.Item("PalletId"), Integer)
                Dim result = pallet.OpenRecord(palletId)
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New ApplicationException(String.Format("Unable to open pallet record with ID {0}: {1}", CStr(palletId), result.ErrorMessage))
                End If

                ' The pallet's location fields are set to -1 through ApplyPalletLocation, which is
                ' how it is unlocated before being loaded. A failure aborts the whole batch.
                Dim result2 = Pallet.ApplyPalletLocation(mSysArgs, {pallet}.ToList, -1, -1, -1, -1, -1, dt)
                If result2.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New ApplicationException(String.Format("Unable to unlocate pallet {0}: {1}", pallet.LookupField, result2.ErrorMessage))
                End If

                ' The settings are read again on each row through dt. Only FlexibleTruckLoading
                ' decides whether old truck load links are removed first.
                Dim appReg = Registry.AppReg(mSysArgs, dt)
                If appReg.FlexibleTruckLoading Then
                    'always delete all existing truck loads for that pallet even 
                    'though if appReg.EnableTruckLoadDespatching is enabled, 
                    'the system shouldn't normally be registering an existing 
                    'pallet onto a new truck load as there is no functionality 
                    'to pick and deliver a few pallets from a single truck load
                    Dim truckLoadPallet As New TruckLoadPallet(mSysArgs, dt)
                    ' EnforceDelete must be set before DeleteRecordsByPalletId, because
                    ' GetDeleteFilterArguments reads it to clear the default deleted-date filter,
                    ' so rows that are already soft-deleted for this pallet match as well.
                    truckLoadPallet.EnforceDelete = True
                    Dim result3 = truckLoadPallet.DeleteRecordsByPalletId(palletId, False, True)
                    If result3.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Throw New ApplicationException(String.Format("Unable to remove pallet {0} from existing truck load: {1}", pallet.LookupField, result3.ErrorMessage))
                    End If
                End If

                ' The TransPallet carries everything the transaction processing needs. Nothing is
                ' written to TruckLoadPallet here; the header is only processed after the loop.
                Dim transPallet As TransPallet = transHeader.CreateTransPallet
                transPallet.TruckLoadId = truckLoadId
                transPallet.PalletId = pallet.ID
                transPallet.LookupField = pallet.LookupField
                transPallet.FullPalletNumber = pallet.FullPalletNumber
                transPallet.LoadedDate = Now
                transPallet.DespatchId = CType(row.Item("DespatchId"), Integer)
                ' Positions are 1-based and follow row order in the payload. The first row gets 1,
                ' and the third gets 3 because recordIndex is 2 by then.
                transPallet.TruckLoadPosition = recordIndex + 1
                transPallet.FacilityId = Registry.UserReg(mSysArgs).UserDefaultFacilityId
                recordIndex += 1
            Next

            ' Processing runs once for the whole header, so all queued TransPallet entries are
            ' applied in the same transaction before the commit.
            Dim objects As New BusinessObjects.TransactionManagerProcessObjects(mSysArgs, dt, transHeader)
            transManager.Process(objects)

            dt.Commit()
            dc.Close()
            Return True
        Catch ex As Exception
            ' dt or dc can still be Nothing if creating or opening the connection failed, which is
            ' why both are checked before rollback and close.
            If dt IsNot Nothing Then
                dt.Rollback()
            End If
            If dc IsNot Nothing Then
                dc.Close()
            End If
            errMsg = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Scans a single pallet, found by its number, onto truckLoadId. The pallet must not already
    ''' have an undeleted TruckLoadPallet row. Its latest despatch must exist and belong to this
    ''' truck load, and the pallet must not be in the Allocated status. Passing checks queue one
    ''' TransPallet processed in a new transaction. Every failure comes back as an IMethodResult
    ''' instead of an exception.
    ''' </summary>
    Public Function LoadPalletOnTruck(facilityId As Integer, truckLoadId As Integer, palletNumber As String) As IMethodResult
        Dim dc As System.Data.Common.DbConnection = Nothing
        Dim dt As System.Data.Common.DbTransaction = Nothing
        Try
            dc = mSysArgs.Db.CreateConnection
            dc.Open()
            dt = dc.BeginTransaction

            Dim transManager As New TransactionManager(mSysArgs, dt)
            Dim transHeader As TransHeader = transManager.CreateTransHeader(DorleZaConstants.TransTypeIndex.ScanPalletOntoTruck, "")

            Dim pallet As New Pallet(mSysArgs, dt)
            ' A pallet number that cannot be opened returns the open result itself after rollback,
            ' so the caller sees the original status and message rather than a generic failure.
            Dim result = pallet.OpenRecordByPalletNumber(palletNumber)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                dt.Rollback()
                dc.Close()
                Return result
            End If

            Dim truckLoadPallet As New TruckLoadPallet(mSysArgs, dt)
            Dim filters As New FilterArguments()
            filters.PalletId = Convert.ToInt32(pallet.ID)
            ' The new FilterArguments carries the default deleted-date parameter, so only active
            ' links count. The message then looks up the despatch reference for the existing link.
            If truckLoadPallet.RecordExists(filters) Then
                Throw New Exception(String.Format("Pallet {0} is already loaded on Despatch #{1}", palletNumber, FetchTruckLoadPalletDespatch(CInt(pallet.ID))))
            End If

            ' The three checks run in order, and the first one that matches ends the scan. A
            ' pallet with no despatch fails; then one whose despatch belongs to another truck
            ' load; then one that is still Allocated. Each message quotes the pallet's status in
            ' lower case.
            Dim latestDespatch As Despatch = pallet.GetLatestDespatch(CInt(pallet.ID))

            If latestDespatch Is Nothing Then
                result = New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Format("Pallet {0} is not on a despatch and is currently {1}",
                                                                                                    pallet.LookupField,
                                                                                                    pallet.PalletStatus.PalletStatusDescription.ToLower))
                ' The failing cases rely on Throw to abandon the Try, so that the Catch below
                ' rolls back and turns the message into a Failed result.
                result.Throw()
            ElseIf latestDespatch.TruckLoadId <> truckLoadId Then
                result = New MethodResult(IMethodResult.MethodResultStatus.Failed,
                                                                  String.Format("Pallet {0} is {1} on despatch #{2} which does not belong to this truck load.",
                                                                    pallet.LookupField,
                                                                    pallet.PalletStatus.PalletStatusDescription.ToLower,
                                                                    latestDespatch.DespatchRef))
                result.Throw()
            ElseIf pallet.PalletStatusId = PalletStatus.PalletStatusIndex.Allocated Then
                result = New MethodResult(IMethodResult.MethodResultStatus.Failed,
                                                                  String.Format("Pallet {0} is {1} on despatch #{2}.",
                                                                    pallet.LookupField,
                                                                    pallet.PalletStatus.PalletStatusDescription.ToLower,
                                                                    latestDespatch.DespatchRef))
                result.Throw()
            End If

            ' The TransPallet sets no TruckLoadPosition or DespatchId, unlike
            ' AddPalletsToTruckLoad, and takes the facility from the argument rather than from the
            ' user's registry default.
            Dim transPallet As TransPallet = transHeader.CreateTransPallet
            transPallet.TruckLoadId = truckLoadId
            transPallet.PalletId = Convert.ToInt32(pallet.ID)
            transPallet.LookupField = pallet.LookupField
            transPallet.FullPalletNumber = pallet.FullPalletNumber
            transPallet.LoadedDate = Constants.EmptyDateValue
            transPallet.FacilityId = facilityId
            transPallet.LoadedDate = Date.Now

            Dim objects As New BusinessObjects.TransactionManagerProcessObjects(mSysArgs, dt, transHeader)
            transManager.Process(objects)

            dt.Commit()
            dc.Close()
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            If dt IsNot Nothing Then
                dt.Rollback()
            End If
            If dc IsNot Nothing Then
                dc.Close()
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Finds the despatch reference for a pallet that already has a TruckLoadPallet row, first
    ''' through DespatchPallet. When that gives no row, it falls back to DespatchAllocatePallet, and
    ''' it returns an empty string when neither matches. Only the first row's DespatchRef is used,
    ''' and the query has no ORDER BY.
    ''' </summary>
    Private Function FetchTruckLoadPalletDespatch(palletId As Integer) As String
        Dim filters As New DespatchPallet.FilterArguments()
        filters.PalletId = palletId

        Dim args As DespatchPallet.FilterArguments = filters
        ' The WHERE text built from the DespatchPallet filter is placed inside the CTE, so the
        ' pallet filter limits which DespatchPallet ids are kept. The outer query then joins back
        ' to Despatch for the reference.
        Dim customSql As String = String.Format(
"
            WITH cte_LatestDespatchPallet AS (
                SELECT
                    DespatchPallet.DespatchPalletId
                FROM
                    TruckLoadPallet
                    INNER JOIN DespatchPallet ON TruckLoadPallet.PalletId = DespatchPallet.PalletId
                    INNER JOIN Despatch ON DespatchPallet.DespatchId = Despatch.DespatchID
                {0}
            )
            SELECT
                Despatch.DespatchID,
                Despatch.DespatchRef
            FROM
                DespatchPallet
                INNER JOIN cte_LatestDespatchPallet AS ldp ON ldp.DespatchPalletId = DespatchPallet.DespatchPalletId
                INNER JOIN Despatch ON DespatchPallet.DespatchId = Despatch.DespatchID
        ", Torvovia.Core.Data.CreateWhereFromArrayList(args))

        ' Runs on this instance's mDbTransaction, not on the transaction opened by
        ' LoadPalletOnTruck. It also runs in the middle of building an exception message, so any
        ' error it raises replaces that message.
        Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, args, customSql, String.Empty, String.Empty, String.Empty)
            Dim datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
            If datTable IsNot Nothing AndAlso datTable.Rows.Count > 0 Then
                Return NzStr(datTable.AsEnumerable.First, "DespatchRef")
            Else
                Return FetchTruckLoadAllocatedPalletDespatch(palletId)
            End If
        End Using
    End Function

    ''' <summary>
    ''' Same query shape as FetchTruckLoadPalletDespatch, but through DespatchAllocatePallet, for
    ''' pallets that are allocated to a despatch rather than placed on it.
    ''' </summary>
    Private Function FetchTruckLoadAllocatedPalletDespatch(palletId As Integer) As String
        Dim filters As New DespatchAllocatePallet.FilterArguments()
        filters.PalletId = palletId

        Dim args As DespatchAllocatePallet.FilterArguments = filters
        Dim customSql As String = String.Format(
"
            WITH cte_LatestDespatchPallet AS (
                SELECT
                    DespatchAllocatePallet.DespatchAllocatePalletId
                FROM
                    TruckLoadPallet
                    INNER JOIN DespatchAllocatePallet ON TruckLoadPallet.PalletId = DespatchAllocatePallet.PalletId
                    INNER JOIN Despatch ON DespatchAllocatePallet.DespatchId = Despatch.DespatchID
                {0}
            )
            SELECT
                Despatch.DespatchID,
                Despatch.DespatchRef
            FROM
                DespatchAllocatePallet
                INNER JOIN cte_LatestDespatchPallet AS ldp ON ldp.DespatchAllocatePalletId = DespatchAllocatePallet.DespatchAllocatePalletId
                INNER JOIN Despatch ON DespatchAllocatePallet.DespatchId = Despatch.DespatchID
        ", Torvovia.Core.Data.CreateWhereFromArrayList(args))

        Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, args, customSql, String.Empty, String.Empty, String.Empty)
            Dim datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
            If datTable IsNot Nothing AndAlso datTable.Rows.Count > 0 Then
                Return NzStr(datTable.AsEnumerable.First, "DespatchRef")
            Else
                Return String.Empty
            End If
        End Using
    End Function

    ''' <summary>
    ''' Takes a pallet off truckLoadId in a new transaction. If the pallet has no link to this truck
    ''' load, the method checks the pallet's latest despatch. No despatch, or a despatch on another
    ''' truck load, is an error; a despatch on this truck load lets the removal go ahead. The method
    ''' then hard-deletes every TruckLoadPallet row for the pallet and queues a TransPallet that
    ''' records the unload.
    ''' </summary>
    Public Function RemovePalletFromTruck(facilityId As Integer, truckLoadId As Integer, palletNumber As String) As IMethodResult
        Dim dc As System.Data.Common.DbConnection = Nothing
        Dim dt As System.Data.Common.DbTransaction = Nothing
        Try
            dc = mSysArgs.Db.CreateConnection
            dc.Open()
            dt = dc.BeginTransaction

            Dim transManager As New TransactionManager(mSysArgs, dt)
            Dim transHeader As TransHeader = transManager.CreateTransHeader(DorleZaConstants.TransTypeIndex.RemovePalletFromTruck, "")

            Dim pallet As New Pallet(mSysArgs, dt)
            ' ThrowIfError turns a failed open into an exception. If that is a
            ' MethodResultException, the first Catch returns the original result unchanged.
            pallet.OpenRecordByPalletNumber(palletNumber).ThrowIfError()

            Dim truckLoadPallet As New TruckLoadPallet(mSysArgs, dt)
            Dim filters As New FilterArguments()
            filters.TruckLoadId = truckLoadId
            filters.PalletId = CInt(pallet.ID)

            ' The filter holds both truck load and pallet plus the default deleted-date parameter,
            ' so only an active link to this particular truck load counts as found.
            Dim result = truckLoadPallet.OpenRecordByFilterArguments(filters)
            If Not result.IsSuccessful Then
                Dim latestDespatch As Despatch = pallet.GetLatestDespatch(CInt(pallet.ID))

                If latestDespatch Is Nothing Then
                    Call CType(New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Format("Pallet {0} is not on a despatch and is currently {1}",
                                                                                                    pallet.LookupField,
                                                                                                    pallet.PalletStatus.PalletStatusDescription.ToLower)), IMethodResult).Throw()
                ElseIf latestDespatch.TruckLoadId <> truckLoadId Then
                    Call CType(New MethodResult(IMethodResult.MethodResultStatus.Failed,
                                                                  String.Format("Pallet {0} is {1} on despatch #{2} which does not belong to this truck load.",
                                                                    pallet.LookupField,
                                                                    pallet.PalletStatus.PalletStatusDescription.ToLower,
                                                                    latestDespatch.DespatchRef)), IMethodResult).Throw()
                End If
            End If

            ' The delete filter keeps only PalletId, so links to any truck load are removed, not
            ' only truckLoadId. EnforceDelete is set first so that GetDeleteFilterArguments would
            ' drop the deleted-date filter and DeleteRecordsByFilterArguments applies a forced
            ' delete.
            truckLoadPallet.EnforceDelete = True
            filters = New FilterArguments()
            filters.PalletId = CInt(pallet.ID)
            truckLoadPallet.DeleteRecordsByFilterArguments(filters, False, True).ThrowIfError()

            ' The unload entry uses -1 for truck load and position and the empty date for
            ' LoadedDate, so it carries no truck load values.
            Dim transPallet As TransPallet = transHeader.CreateTransPallet
            transPallet.TruckLoadId = -1
            transPallet.PalletId = Convert.ToInt32(pallet.ID)
            transPallet.LookupField = pallet.LookupField
            transPallet.FullPalletNumber = pallet.FullPalletNumber
            transPallet.LoadedDate = Constants.EmptyDateValue
            transPallet.TruckLoadPosition = -1
            transPallet.FacilityId = facilityId

            Dim objects As New BusinessObjects.TransactionManagerProcessObjects(mSysArgs, dt, transHeader)
            transManager.Process(objects)

            dt.Commit()
            dc.Close()
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As MethodResultException
            If dt IsNot Nothing Then
                dt.Rollback()
            End If
            If dc IsNot Nothing Then
                dc.Close()
            End If
            Return ex.MethodResult
        Catch ex As Exception
            If dt IsNot Nothing Then
                dt.Rollback()
            End If
            If dc IsNot Nothing Then
                dc.Close()
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Starts a fresh unsaved record. A new DataRow takes the column defaults from mDataTableInit:
    ''' 0 for the key, truck load and position, and -1 for pallet and despatch. CreatedDateTime is
    ''' set to now and DeletedDate to the empty date, so RecordIsDeleted and DeletedDate agree.
    ''' OldId 0 marks that no database row stands behind it yet.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        RecordIsDeleted = False

        '**Pre-Insert static or default values
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field value but zeroes the key and OldId and marks the record new, so the next
    ''' SaveRecord inserts a copy. The ValidateRecordUsingDatabase check then rejects the copy
    ''' unless truck load, pallet or despatch has been changed.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow(FieldNames.TruckLoadPalletId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull means no row. Any other value is cast to Integer, which raises an error for values
    ''' that cannot convert, and is then looked up by key through the filter overload.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        'Overload Method in order to provide a 'Strongly-Typed' method for Software Developers
        'This method is for the Concurrency capability
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CType(value, Integer)
            End With
            Return RecordExists(filterArgs)
        End If
    End Function

    ''' <summary>
    ''' The template row comes from a new instance's table, so it holds this class's column
    ''' defaults, and the base InitDataRow fills the given row from it for every field in
    ''' FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim templateRow As DataRow = New TruckLoadPallet(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, templateRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' A key of 0 returns Unsuccessful without a query, which matches how ID reports DBNull. Other
    ''' values are cast to Integer and opened through a key filter that also excludes soft-deleted
    ''' rows.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        'Overload Method in order to provide a 'Strongly-Typed' method for Software Developers
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Unsuccessful, "Unable To open record where Id has Not been specified.")
        End If
        Dim filterArgs As New TruckLoadPallet.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CType(value, Integer)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Looks a link up by the same three columns that ValidateRecordUsingDatabase treats as the
    ''' composite alternate key. Only undeleted rows match, because the new filter keeps its
    ''' deleted-date parameter.
    ''' </summary>
    Public Function OpenRecordByTruckLoadIdPalletIdDespatchId(ByVal truckLoadId As Integer, ByVal palletId As Integer, ByVal despatchId As Integer) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .TruckLoadId = truckLoadId
            .PalletId = palletId
            .DespatchId = despatchId
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function RecordExistsForTruckLoadIdPalletIdDespatchId(ByVal truckLoadId As Integer, ByVal palletId As Integer, ByVal despatchId As Integer) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .TruckLoadId = truckLoadId
            .PalletId = palletId
            .DespatchId = despatchId
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Inserts or updates according to mbIsNew, reports the action to listeners when asked, and
    ''' returns an IMethodResult. ClientServer and WebService clients send the whole object to
    ''' DalvaVanProvider and get only success or failure. Other clients validate, write the row with
    ''' SQL on mDbTransaction and then update the local state.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim SaveSuccess As IMethodResult = New MethodResult

        Dim Action As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            Action = IObjectEvents.zalbeRexAction.saActionInsert
        Else
            Action = IObjectEvents.zalbeRexAction.saActionUpdate
        End If

        ' Remote client types skip local validation entirely, so any rule added to ValidateRecord
        ' is only enforced locally unless the provider applies it too.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.WebService

                Dim result As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(Action, ID)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result

            Case Else

                'Reset Database Concurrency flag to the default
                ReOpenRequired = False

                ' Field checks and the database checks (uniqueness and timestamp) are gathered
                ' into one list, so the caller sees every problem at once. Nothing is written
                ' while any error exists.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' An unchanged row counts as saved without touching the database, so no audit
                ' entry or broadcast is produced.
                If HasChanges = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                Try
                    Dim cmd As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim Rows As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                    ' The UPDATE matches on both key and ConcurTimeStamp. When another user has
                    ' saved in between, no row matches, so ReOpenRequired tells the caller to
                    ' reload before trying again.
                    If Rows = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    Else
                        If mbIsNew Then
                            ' Only inserts read @ReturnId, which SCOPE_IDENTITY fills. Updates
                            ' already know their key.
                            mDataRow(FieldNames.TruckLoadPalletId) = CType(mDb.GetParameterValue(cmd, "ReturnId"), Integer)
                        End If
                        If FieldNames.ConcurTimeStamp.Length > 0 Then
                            mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                        End If
                        'Save to Audit Trail?
                        SaveRecordAudit(Action)
                        'Commit the Update
                        mDataRow.AcceptChanges()
                        'Broadcast Event?
                        If broadCastEvents Then
                            Broadcast(Action, ID)
                        End If
                        ' OldId must follow ID after each save, because the next UPDATE targets
                        ' @WhereId and IsTimeStampCurrent uses OldId. AcceptChanges above clears
                        ' HasChanges, so an immediate second save does nothing.
                        OldId = ID
                        mbIsNew = False
                        SaveSuccess.Result = IMethodResult.MethodResultStatus.Successful
                    End If
                Catch ex As Exception
                    SaveSuccess = New MethodResult("Error Saving Truck Load Pallet", ex)
                End Try
                Return SaveSuccess

        End Select
    End Function

    ''' <summary>
    ''' Applies a checked-list edit. Remote clients hand the whole edit to DalvaVanProvider.
    ''' Locally, checked values may add new rows and unchecked values delete rows, and the first
    ''' failing save or delete is returned at once with no rollback of the earlier steps.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.WebService

                Dim result As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result

            Case Else

                Dim objectId As Integer = CType(parentId, Integer)
                Dim filterArgs As New FilterArguments
                With filterArgs
                    For index = 0 To checkedValues.Length - 1
                        Dim replyID As Integer = CType(checkedValues(index), Integer)
                        .ClearFilterParameters()
                        ' Add check box tick record (only if it doesn't previously exist)
                        If RecordExists(filterArgs) = False Then
                            AddNew()
                            Dim result As IMethodResult = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return result
                            End If
                        End If
                    Next
                    ' Each unchecked value is treated as a TruckLoadPalletId. When an undeleted
                    ' row with that key exists, it is deleted with EnforceDelete set, so the
                    ' delete is forced.
                    For index = 0 To unCheckedValues.Length - 1
                        Dim replyID As Integer = CType(unCheckedValues(index), Integer)
                        .ClearFilterParameters()
                        .Id = replyID
                        ' Remove check box untick record (only if it currently exists)
                        If RecordExists(filterArgs) Then
                            EnforceDelete = True
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return result
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Insert or update is chosen from mbIsNew while parameter directions follow bIsInsert.
    ''' SaveRecord passes mbIsNew for both, which keeps them in step.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim cmd As System.Data.Common.DbCommand
        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function

    ''' <summary>
    ''' Writes six columns. The key is an identity value and ConcurTimeStamp is not sent, so the
    ''' CreatedDateTime set in AddNew is not part of the INSERT. The database decides those three
    ''' values.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim cmd As System.Text.StringBuilder = New System.Text.StringBuilder
        cmd.Append("INSERT INTO " & TABLE_NAME & "(")
        cmd.Append(FieldNames.TruckLoadId)
        cmd.Append(", " & FieldNames.PalletId)
        cmd.Append(", " & FieldNames.TruckLoadPosition)
        cmd.Append(", " & FieldNames.DespatchId)
        cmd.Append(", " & FieldNames.LoadedDate)
        cmd.Append(", " & FieldNames.DeletedDate)

        cmd.Append(") VALUES(")
        cmd.Append(" @" & FieldNames.TruckLoadId)
        cmd.Append(", @" & FieldNames.PalletId)
        cmd.Append(", @" & FieldNames.TruckLoadPosition)
        cmd.Append(", @" & FieldNames.DespatchId)
        cmd.Append(", @" & FieldNames.LoadedDate)
        cmd.Append(", @" & FieldNames.DeletedDate)

        ' After the INSERT, the same batch reads SCOPE_IDENTITY and the new row's stamp into the
        ' output parameters, so SaveRecord gets both without a second round trip.
        cmd.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.TruckLoadPalletId & "= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(cmd.ToString)
    End Function
    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet in the base class. The WHERE clause needs
    ''' both the loaded key and the stamp read with it, and the trailing SELECT returns the fresh
    ''' stamp for the next update.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim cmd As System.Text.StringBuilder = New System.Text.StringBuilder
        cmd.Append("UPDATE " & TABLE_NAME & " SET ")
        cmd.Append(SaveRecordUpdateSQLGet)
        cmd.Append(" WHERE " & FieldNames.TruckLoadPalletId & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        cmd.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.TruckLoadPalletId & "=@WhereId")
        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(cmd.ToString)
        ' WhereId uses OldId rather than ID, so the UPDATE targets the row that was loaded even if
        ' the key value in mDataRow has been changed.
        myDb.AddInParameter(myDbCommand, "WhereId", System.Data.DbType.Int32, OldId)
        Return myDbCommand

    End Function
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.TruckLoadId, System.Data.DbType.Int32, Me.TruckLoadId)
        myDb.AddInParameter(myDbCommand, FieldNames.PalletId, System.Data.DbType.Int32, Me.PalletId)
        myDb.AddInParameter(myDbCommand, FieldNames.TruckLoadPosition, System.Data.DbType.Int32, Me.TruckLoadPosition)
        myDb.AddInParameter(myDbCommand, FieldNames.DespatchId, System.Data.DbType.Int32, Me.DespatchId)
        myDb.AddInParameter(myDbCommand, FieldNames.LoadedDate, System.Data.DbType.DateTime, Me.LoadedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, System.Data.DbType.DateTime, Me.DeletedDate)
        ' The cast assumes a SqlClient command, so this only works against SQL Server. Any other
        ' provider's command raises InvalidCastException here.
        Dim par As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        If bIsInsert Then
            par.Direction = System.Data.ParameterDirection.Output
        Else
            par.Direction = System.Data.ParameterDirection.InputOutput
            par.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Runs in memory only and returns one result per missing value instead of stopping at the
    ''' first, with each result tagged by its column name.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim results As New List(Of IValidateRecordResult)
        If TruckLoadId = 0 Then results.Add(New ValidateRecordResult(FieldNames.TruckLoadId, "Truck Load must be specified."))
        If PalletId = 0 Then results.Add(New ValidateRecordResult(FieldNames.PalletId, "Pallet must be specified."))
        ' Position is required only while EnableTruckLoadDespatching is off. With that setting on,
        ' a 0 position passes.
        If TruckLoadPosition = 0 AndAlso Not Registry.AppReg(mSysArgs).EnableTruckLoadDespatching Then
            results.Add(New ValidateRecordResult(FieldNames.TruckLoadPosition, "Truck Load Position must be specified."))
        End If
        If DespatchId = 0 Then results.Add(New ValidateRecordResult(FieldNames.DespatchId, "Despatch must be specified."))
        If LoadedDate = Constants.EmptyDateValue Then results.Add(New ValidateRecordResult(FieldNames.LoadedDate, "Loaded Date must be specified."))
        Return results
    End Function

    ''' <summary>
    ''' When set, the uniqueness query below is skipped, but only for records that are still new.
    ''' </summary>
    Public SkipDbUniquesness As Boolean
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of IValidateRecordResult))
        ' And is not short-circuiting here, so both flags are always read. The count runs unless
        ' SkipDbUniquesness and IsNew are both True, so existing records are always checked.
        If Not (SkipDbUniquesness And IsNew) Then

            'Composite Alternate key #1 (TruckLoadId, PalletId, DespatchId)"
            Dim filterArgs As New FilterArguments
            With filterArgs
                .TruckLoadId = TruckLoadId
                .PalletId = PalletId
                .DespatchId = DespatchId
                ' Excluding the record's own key keeps an update from colliding with itself. For a
                ' new record the key is 0, so every other active row with the same three values
                ' counts.
                .Id("<>") = CInt(Me.ID)
            End With
            Dim tally As Integer
            'Includes Deleted Records exclusion
            Using DbCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(" & FieldNames.TruckLoadPalletId & ") AS Tally FROM " & TABLE_NAME & " ")
                tally = Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, DbCmd, 0)
            End Using
            If tally > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.TruckLoadPalletId, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If

        End If
        ' The timestamp check runs even when uniqueness is skipped, so a stale copy is reported as
        ' a validation error before any write is tried.
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub


    ''' <summary>
    ''' Compares the stamp held in mDataRow with the one stored for OldId. The FieldNames constant
    ''' is non-empty, so the early True return does not apply to this class.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id = CType(OldId, Integer)
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(args)
    End Function


    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' LEFT OUTER JOINs keep links whose truck load, pallet or despatch row is missing, and show
    ''' Null for that name column. FetchList below uses INNER JOINs and drops such links.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT TruckLoadPalletId,  TruckLoad.TruckLoadNumber As [Truck Load Truck Load Number],  Pallet.PalletNumber As [Pallet Pallet Number],  Despatch.DespatchRef As [Despatch Despatch Ref] FROM [dbo].[TruckLoadPallet] LEFT OUTER JOIN TruckLoad ON [dbo].[TruckLoadPallet].TruckLoadId = TruckLoad.TruckLoadId LEFT OUTER JOIN Pallet ON [dbo].[TruckLoadPallet].PalletId = Pallet.PalletId LEFT OUTER JOIN Despatch ON [dbo].[TruckLoadPallet].DespatchId = Despatch.DespatchID"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY TruckLoad.TruckLoadNumber, Pallet.PalletNumber, Despatch.DespatchRef"

    ''' <summary>
    ''' Removes one row by key. Remote clients hand this to DalvaVanProvider. Locally the method
    ''' opens the row, checks DeleteRecordOK, deletes children, runs the delete command and then
    ''' writes an audit entry, with a broadcast when asked. A failure at any step returns that
    ''' step's result.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        'Overload Method in order to provide a 'Strongly-Typed' method for Software Developers
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Unsuccessful, "Unable to delete " & ClassNameAsWords & " & record where TruckLoadPalletId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.WebService

                Dim result As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.saActionDelete, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result

            Case Else

                Dim result As IMethodResult = Nothing
                Try
                    ' Opening first loads DeletedDate and the other fields, which the soft-delete
                    ' test and DeleteRecordAudit rely on.
                    result = OpenRecord(value)
                    ' With EnforceDelete False, a row whose DeletedDate is earlier than the server
                    ' date is reported as deleted and nothing more is done. And evaluates both
                    ' sides, so GetServerDate runs on every local delete whose open succeeded.
                    If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    Else
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
                        ' DeleteRecordOK is called with ignoreWarnings True whatever the caller
                        ' passed, so only errors can stop the delete at this point.
                        result = DeleteRecordOK(value, True)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
                        result = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

                        'Create the delete command
                        Dim filterArgs As New FilterArguments
                        With filterArgs
                            .ClearFilterParameters()
                            .Id = CType(value, Integer)
                        End With
                        ' The command comes from the base class and is built from a key-only
                        ' filter. ClearFilterParameters removes the default deleted-date
                        ' parameter, so the key alone selects the row.
                        Using DbCmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                            Dim Rows As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, DbCmd)
                        End Using
                        RecordIsDeleted = True
                        DeleteRecordAudit()
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.saActionDelete, value)
                        End If
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If
                Catch ex As Exception
                    If TypeOf ex Is System.Data.SqlClient.SqlException Then
                        'The call to the DB responded with an error
                        Dim sqlEx As System.Data.SqlClient.SqlException = CType(ex, System.Data.SqlClient.SqlException)
                        ' SQL errors with this error number get the foreign-key constraint message.
                        ' Any other failure, SQL or not, falls through to the generic delete
                        ' message below.
                        If sqlEx.Number = 547 Then
                            Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
                End Try

        End Select
    End Function

    ''' <summary>
    ''' Decides whether a delete may go ahead. Remote clients ask DalvaVanProvider, which fills the
    ''' error and warning text. Locally no rule is checked. The result succeeds unless the new
    ''' result already carries an error, or it carries a warning while ignoreWarnings is False.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.Unsuccessful)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.WebService

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Unsuccessful
                End If
                Return result

            Case Else

                Dim ObjectName As String = ClassNameAsWords
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                End If

                result.Result = IMethodResult.MethodResultStatus.Successful
                Return result

        End Select
    End Function

    ''' <summary>
    ''' Delegates to the base helper with a fresh instance built from mSysArgs alone, without this
    ''' object's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New TruckLoadPallet(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a new filter holding only its default deleted-date parameter, so no key limits which
    ''' rows the base delete selects.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' TruckLoadPallet has no child tables here, so this always succeeds. Child deletes for
    ''' DeleteRecord would go in the Try.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        'Used by DeleteRecord to delete all child records when the 'Enforce Delete' flag is set
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Truck Load Pallet", ex)
        End Try
    End Function

    ''' <summary>
    ''' With EnforceDelete on, the constructor's default deleted-date parameter is cleared, so
    ''' already soft-deleted rows are matched too. Callers such as AddPalletsToTruckLoad set
    ''' EnforceDelete before calling the DeleteRecordsBy methods for this reason.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' These three methods build a single-column filter on top of GetDeleteFilterArguments and pass
    ''' on the broadcast and warning flags to the base DeleteRecordsByFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByTruckLoadId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.TruckLoadId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByPalletId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PalletId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByDespatchId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.DespatchId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Clears DeletedDate on a separate instance opened on mDbTransaction and saves it through the
    ''' full local save path. It then passes a cutoff to ReActivateChildRecords, which does nothing
    ''' for this class. A failed open or save raises ApplicationException carrying the result's
    ''' message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        'Overload Method for Primary Key to re-activate a soft-deleted record
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub
        Dim tb As New TruckLoadPallet(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = tb.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        ' The cutoff is one minute before the stored deletion time. A row deleted at 10:30 gives
        ' 10:29.
        Dim origDeletedDate As DateTime = tb.DeletedDate.AddMinutes(-1)
        tb.DeletedDate = Constants.EmptyDateValue
        result = tb.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ReActivateChildRecords(value, origDeletedDate)
    End Sub
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
        'Used by ReActivateRecord to re-activate child records based on the ORIGINAL deleted date. You must 
        'change the deleted date to a blank value for the parent record in order to call this this method.
    End Sub
#Region "List"

    ''' <summary>
    ''' Passes a new FilterArguments, so only undeleted rows are returned.
    ''' </summary>
    Public Function TruckLoadPallets() As System.Linq.IQueryable(Of TruckLoadPallet)
        Return TruckLoadPallets(New TruckLoadPallet.FilterArguments)
    End Function
    Private Function TruckLoadPallets(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of TruckLoadPallet)
        'Private because 'filterArgs' have the [Deleted Date] auto populated and 1 SQL parameter is actually sent. This can impact performance
        'For example when performing counts using aggregates
        'In contrast passing a NEW TruckLoadPallet.FilterArguments result in 0 SQL parameters being sent
        Dim objList As New List(Of TruckLoadPallet)
        Dim dat As DataTable
        Dim Sql As String = FieldNames.OpenRecordSelect
        Dim SqlEnd As String = String.Empty
        Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, Sql, SqlEnd)
            dat = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each row As DataRow In dat.Rows
            Dim obj As New TruckLoadPallet(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            objList.Add(obj)
        Next
        ' Every row is loaded into memory first. The IQueryable wraps an array, so further LINQ
        ' operators run in memory and never reach SQL.
        Return objList.ToArray().AsQueryable
    End Function
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New TruckLoadPallet.FilterArguments)
    End Function
    ''' <summary>
    ''' Remote clients get the table from DalvaVanProvider. Locally, LIST_SQL is filtered by the
    ''' WHERE text built from filterArgs and ordered by truck load number, pallet number and
    ''' despatch reference.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.WebService

                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Dim Sql As String
                Dim SqlOrderBy As String
                Dim SqlEnd As String
                ' Only an empty OptionalStringArgument is handled. Any other value raises
                ' SystemException instead of falling back to the default query.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        Sql = LIST_SQL
                        SqlOrderBy = LIST_SQL_ORDER_BY
                        SqlEnd = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                Dim strWHERE As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, Sql, strWHERE, SqlOrderBy, SqlEnd)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using

        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New TruckLoadPallet.FilterArguments)
    End Function
    ''' <summary>
    ''' Returns pairs of ID and truck load number, sorted by truck load number, for list controls.
    ''' It has no remote branch; the base overload receives the finished SQL parts.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim Sql As String
        Dim SqlOrderBy As String
        Dim SqlEnd As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                SqlEnd = ""
                SqlOrderBy = ""
                Sql = "SELECT  [dbo].[TruckLoadPallet].TruckLoadPalletId As [ID], [dbo].[TruckLoad].TruckLoadNumber AS [Truck Load] FROM [dbo].[TruckLoadPallet]  LEFT OUTER JOIN [dbo].[TruckLoad] ON [dbo].[TruckLoadPallet].TruckLoadId = [dbo].[TruckLoad].TruckLoadId"
                SqlOrderBy = " ORDER BY dbo.TruckLoad.TruckLoadNumber ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim strWHERE As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, Sql, strWHERE, SqlOrderBy, SqlEnd)
    End Function

    ''' <summary>
    ''' Checks the row against the table using the composite key of truck load, pallet and despatch,
    ''' after GetMappedFieldNames turns the column names into the table's own column names.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        'Usage - FetchListTestUnique(mDat, mDat.Rows.Find(CType(oSuccessList.SelectedItems(i), DataRowView).Item(ColumnName).ToString.Trim))
        Dim uniqueFieldNames() As String = {FieldNames.TruckLoadId, FieldNames.PalletId, FieldNames.DespatchId}
        uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function
    ''' <summary>
    ''' A Nothing filter is replaced with a new one, so the default deleted-date parameter still
    ''' applies. Unlike LIST_SQL, the joins are INNER, so links whose pallet has no room or row, or
    ''' whose despatch has no order or customer, are left out.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New TruckLoadPallet.FilterArguments
        End If
        Dim Sql As String
        Dim SqlEnd As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                SqlEnd = ""
                ' Location is 'N/A' when the room id or row id is -1. Otherwise it is room code,
                ' row code and column separated by spaces; room A, row 03 and column 7 give "A 03
                ' 7".
                Sql = "SELECT [dbo].[TruckLoadPallet].TruckLoadPalletId AS [ID], [dbo].[TruckLoad].TruckLoadId, [dbo].[TruckLoad].TruckLoadNumber AS [Truck Load], [dbo].[Pallet].PalletId, [dbo].[Pallet].PalletNumber AS [Pallet], [dbo].[TruckLoadPallet].TruckLoadPosition AS [Truck Load Position], [dbo].[Despatch].DespatchID, [dbo].[Despatch].DespatchRef AS [Despatch], [dbo].[TruckLoadPallet].LoadedDate AS [Loaded Date], [dbo].[TruckLoadPallet].DeletedDate AS [Deleted Date], [dbo].[TruckLoadPallet].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[Customer].CustomerCode, CASE WHEN dbo.LocationRoom.LocationRoomId = - 1 OR dbo.LocationRow.LocationRowId = - 1 THEN 'N/A' ELSE dbo.LocationRoom.LocationRoomCode + ' ' + dbo.LocationRow.LocationRowCode + ' ' + CAST(dbo.Pallet.LocationColumn AS Varchar) END AS Location " &
                    " FROM [dbo].[TruckLoadPallet]  INNER JOIN dbo.[TruckLoad] ON [dbo].[TruckLoadPallet].[TruckLoadId] = dbo.[TruckLoad].[TruckLoadId] " &
                    "INNER JOIN dbo.[Pallet] ON [dbo].[TruckLoadPallet].[PalletId] = dbo.[Pallet].[PalletId] " &
                    "INNER JOIN dbo.[LocationRoom] ON [dbo].[Pallet].[LocationRoomID] = dbo.[LocationRoom].[LocationRoomID] " &
                    "INNER JOIN dbo.[LocationRow] ON [dbo].[Pallet].[LocationRowId] = dbo.[LocationRow].[LocationRowId] " &
                    "INNER JOIN dbo.[Despatch] ON [dbo].[TruckLoadPallet].[DespatchId] = dbo.[Despatch].[DespatchID] " &
                    "INNER JOIN dbo.[Order] ON dbo.[Despatch].OrderID = dbo.[Order].OrderID " &
                    "INNER JOIN dbo.[Customer] ON dbo.[Order].CustomerID = dbo.[Customer].CustomerID"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim strWHERE As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, Sql, strWHERE, orderBySql, SqlEnd)

    End Function

    ''' <summary>
    ''' No local fetch names exist, so every local call raises SystemException. Only remote clients
    ''' can get a DataSet, through DalvaVanProvider.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.WebService

                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else

                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
                End Select

        End Select
    End Function

    ''' <summary>
    ''' Locally no operation names are defined, so every call returns False with the unsupported
    ''' name in errmsg. Remote clients forward the call to DalvaVanProvider.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.WebService

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else

                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select

        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.WebService

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else

                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select

        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing instead of a FilterArguments, so the default deleted-date parameter that
    ''' TruckLoadPallets() carries is not supplied here.
    ''' </summary>
    Public Function ListAsTruckLoadPallets() As List(Of TruckLoadPallet)
        Return ListAsTruckLoadPallets(Nothing)
    End Function
    Private Function ListAsTruckLoadPallets(ByVal filterArgs As IFilterArguments) As List(Of TruckLoadPallet)
        Dim objList As New List(Of TruckLoadPallet)
        Dim dat As DataTable
        Dim Sql As String = FieldNames.OpenRecordSelect
        Dim SqlEnd As String = String.Empty
        Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, Sql, SqlEnd)
            dat = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each row As DataRow In dat.Rows
            Dim obj As New TruckLoadPallet(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            objList.Add(obj)
        Next
        Return objList
    End Function

    ''' <summary>
    ''' Each ByTruckLoadId, ByPalletId and ByDespatchId helper adds DeletedDate &gt;= deletedDate to
    ''' the key filter, on top of the constructor's default parameter, and then calls the matching
    ''' list method. They differ only in the column and the result shape.
    ''' </summary>
    Public Function TruckLoadPalletsByTruckLoadId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Linq.IQueryable(Of TruckLoadPallet)
        Dim filterArgs As New TruckLoadPallet.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TruckLoadId = value
        Return TruckLoadPallets(filterArgs)
    End Function
    Public Function ListAsDataTableByTruckLoadId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New TruckLoadPallet.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TruckLoadId = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsTruckLoadPalletsByTruckLoadId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of TruckLoadPallet)
        Dim filterArgs As New TruckLoadPallet.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TruckLoadId = value
        Return ListAsTruckLoadPallets(filterArgs)
    End Function
    Public Function FetchListForComboControlByTruckLoadId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New TruckLoadPallet.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TruckLoadId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function TruckLoadPalletsByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Linq.IQueryable(Of TruckLoadPallet)
        Dim filterArgs As New TruckLoadPallet.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId = value
        Return TruckLoadPallets(filterArgs)
    End Function
    Public Function ListAsDataTableByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New TruckLoadPallet.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsTruckLoadPalletsByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of TruckLoadPallet)
        Dim filterArgs As New TruckLoadPallet.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId = value
        Return ListAsTruckLoadPallets(filterArgs)
    End Function
    Public Function FetchListForComboControlByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New TruckLoadPallet.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function TruckLoadPalletsByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Linq.IQueryable(Of TruckLoadPallet)
        Dim filterArgs As New TruckLoadPallet.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId = value
        Return TruckLoadPallets(filterArgs)
    End Function
    Public Function ListAsDataTableByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New TruckLoadPallet.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsTruckLoadPalletsByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of TruckLoadPallet)
        Dim filterArgs As New TruckLoadPallet.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId = value
        Return ListAsTruckLoadPallets(filterArgs)
    End Function
    Public Function FetchListForComboControlByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New TruckLoadPallet.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Filters on the deletion date alone, for each of the four result shapes.
    ''' </summary>
    Public Function TruckLoadPalletsByDeletedDate(ByVal value As DateTime) As System.Linq.IQueryable(Of TruckLoadPallet)
        Dim filterArgs As New TruckLoadPallet.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return TruckLoadPallets(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New TruckLoadPallet.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsTruckLoadPalletsByDeletedDate(ByVal value As DateTime) As List(Of TruckLoadPallet)
        Dim filterArgs As New TruckLoadPallet.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsTruckLoadPallets(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New TruckLoadPallet.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' The RecordCount helpers use the same filters as the list helpers, so a count and its list
    ''' agree for the same arguments.
    ''' </summary>
    Public Function RecordCountByTruckLoadId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New TruckLoadPallet.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TruckLoadId = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New TruckLoadPallet.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByDespatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New TruckLoadPallet.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New TruckLoadPallet.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Each constructor passes on to the base, which calls NewCommon below, so every instance gets
    ''' the same class name and soft-delete setting.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
    ''' <summary>
    ''' UsesDeletedDate tells the base class that this table soft-deletes through DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' The getter copies mDataRow into a dictionary. The setter creates a row when none exists,
    ''' copies the dictionary in, and then derives OldId, mbIsNew and RecordIsDeleted from the
    ''' copied values.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' OldId is set from the copied key so that a following save updates the right row. A
            ' key of 0 marks the record as new, so the next save inserts it.
            Me.OldId = Me.ID
            mbIsNew = (CType(mDataRow(FieldNames.Id), Integer) = 0)
            RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory columns and their defaults, which CreateDataRow and the InitDataRow
    ''' template rely on. Pallet and despatch start at -1, which the parent getters treat as blank.
    ''' Truck load, position and key start at 0, and both dates start at the empty date.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        With mDataTable
            Dim dcol As DataColumn
            dcol = New DataColumn(FieldNames.TruckLoadPalletId, GetType(Integer))
            With dcol
                .DefaultValue = 0
            End With
            .Columns.Add(dcol)
            dcol = New DataColumn(FieldNames.TruckLoadId, GetType(Integer))
            With dcol
                .DefaultValue = 0
            End With
            .Columns.Add(dcol)
            dcol = New DataColumn(FieldNames.PalletId, GetType(Integer))
            With dcol
                .DefaultValue = -1
            End With
            .Columns.Add(dcol)
            dcol = New DataColumn(FieldNames.TruckLoadPosition, GetType(Integer))
            With dcol
                .DefaultValue = 0
            End With
            .Columns.Add(dcol)
            dcol = New DataColumn(FieldNames.DespatchId, GetType(Integer))
            With dcol
                .DefaultValue = -1
            End With
            .Columns.Add(dcol)
            dcol = New DataColumn(FieldNames.LoadedDate, GetType(DateTime))
            With dcol
                .DefaultValue = Constants.EmptyDateValue
            End With
            .Columns.Add(dcol)
            dcol = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            With dcol
                .DefaultValue = Constants.EmptyDateValue
            End With
            .Columns.Add(dcol)
            ' There is no default for CreatedDateTime, so it stays DBNull until AddNew or a load
            ' fills it, and its getter guards for that.
            dcol = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(dcol)
            dcol = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            With dcol
                .DefaultValue = Nothing
            End With
            .Columns.Add(dcol)
        End With
    End Sub

    ''' <summary>
    ''' Holds typed WHERE parameters for queries on this table. Each property takes an optional
    ''' comparison operator that defaults to "=", and each getter returns 0 or Nothing when its
    ''' filter is unset.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' For example, Id("&lt;&gt;") = 5 adds TruckLoadPalletId &lt;&gt; 5, as
        ''' ValidateRecordUsingDatabase does with the record's own key.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.TruckLoadPalletId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.TruckLoadPalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property TruckLoadId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.TruckLoadId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.TruckLoadId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property TruckLoadPosition(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.TruckLoadPosition, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.TruckLoadPosition, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DespatchId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property LoadedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.LoadedDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.LoadedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The three RangeSet methods limit a date column to a range through the base SetDateRange.
        ''' </summary>
        Public Sub LoadedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.LoadedDate, fromDate, toDate)
        End Sub

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            MyBase.New()
            'Automatically exclude records marked for deletion
            MyBase.AddDefaultDeletedDateParameter(TruckLoadPallet.TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

#Region "Field Names"
    ''' <summary>
    ''' Id and TruckLoadPalletId name the same column. The Id alias is what the generic ID property
    ''' and the filters use.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "TruckLoadPalletId"
        Public Const TruckLoadPalletId As String = "TruckLoadPalletId"
        Public Const TruckLoadId As String = "TruckLoadId"
        Public Const PalletId As String = "PalletId"
        Public Const TruckLoadPosition As String = "TruckLoadPosition"
        Public Const DespatchId As String = "DespatchId"
        Public Const LoadedDate As String = "LoadedDate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  TruckLoadPalletId, TruckLoadId, PalletId, TruckLoadPosition, DespatchId, LoadedDate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TruckLoadPallet]"

        ''' <summary>
        ''' The order here matches the column order in OpenRecordSelect and mDataTableInit.
        ''' InitDataRow and GetFieldNames use this list, so a new column must be added in all of
        ''' them.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {TruckLoadPalletId, TruckLoadId, PalletId, TruckLoadPosition, DespatchId, LoadedDate, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

#End Region

End Class
