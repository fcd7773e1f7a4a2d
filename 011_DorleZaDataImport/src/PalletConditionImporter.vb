' Copies pallet conditions from an external database view onto the pallets of an inwards receipt
' as pallet indicators. ProcessImport reads the receipt's pallet ids and numbers, fetches view
' rows for those numbers, groups them by condition text and matches each condition to an indicator
' code of the configured type. Pallets in matching groups are updated through
' Pallet.SetPalletIndicator, and unmatched conditions become validation errors. The view name,
' indicator type and on/off switch come from the application registry, and queries and updates use
' the transaction given to the constructor.
Imports System.Data.Common

Imports Torvovia.Core
Imports Torvovia.Interfaces

Imports DorleZa.BusinessObjects
Imports DorleZa.BusinessObjects.RadQueryBuilder


Public Class PalletConditionImporter
    Public Class ViewFieldNames
        Public Shared PalletNumber As String = "PalletNumber"
        Public Shared PalletCondition As String = "PalletCondition"

    End Class

#Region "Variables"

    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Passed to the queries and updates so the work joins the caller's transaction.
    ''' </summary>
    Private _tran As DbTransaction
    Private _palletIndicatorsDt As DataTable

#End Region

#Region "Properties"

    Public ReadOnly Property ViewName As String
        Get
            Return Registry.AppReg(_sysArgs).ImportPalletConditionViewName
        End Get
    End Property

    Public ReadOnly Property PalletIndicatorTypeId As Integer
        Get
            Return Registry.AppReg(_sysArgs).ImportPalletConditionPalletIndicatorType
        End Get
    End Property

    Public ReadOnly Property UsePalletConditionImporter As Boolean
        Get
            Return Registry.AppReg(_sysArgs).ImportPalletCondition
        End Get
    End Property

    ''' <summary>
    ''' Loaded once per instance on first use and then reused; the indicator type filter is read at
    ''' that moment.
    ''' </summary>
    Public ReadOnly Property PalletIndicators As DataTable
        Get
            If _palletIndicatorsDt Is Nothing Then
                _palletIndicatorsDt = RadQueryBuilderUtils.BuildQuery(New PalletIndicator(_sysArgs, _tran)).
                    Select(Of PalletIndicator) _
                    ({PalletIndicator.FieldNames.PalletIndicatorId,
                     PalletIndicator.FieldNames.PalletIndicatorCode
                     }).
                     Execute(New PalletIndicator.FilterArguments() With {.PalletIndicatorTypeId = PalletIndicatorTypeId}, False, False)
            End If
            Return _palletIndicatorsDt
        End Get
    End Property

    Public ReadOnly Property PalletIndicatorIds As IEnumerable(Of Integer)
        Get
            Return PalletIndicators.AsEnumerable _
                .Select(Function(dr) dr.NzInt("PalletIndicatorId"))
        End Get
    End Property

    Public ReadOnly Property PalletIndicatorCodes As IEnumerable(Of String)
        Get
            Return PalletIndicators.AsEnumerable _
                .Select(Function(dr) dr.NzStr("PalletIndicatorCode"))
        End Get
    End Property
#End Region

#Region "Constructors"

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal tran As DbTransaction)
        _sysArgs = sysArgs
        _tran = tran
    End Sub
#End Region

#Region "Methods"

    ''' <summary>
    ''' Returns success untouched when the importer is switched off. An empty receipt or no matching
    ''' view rows gives a failed result. A failed indicator update stops the loop at once with its
    ''' error. Unmatched conditions are collected, and they turn the result into
    ''' FailWithValidationErrors only after all matched groups are saved.
    ''' </summary>
    Public Function ProcessImport(inwardsReceiptId As UInt32) As IMethodResult
        Dim mr As New MethodResult(IMethodResult.MethodResultStatus.Success)

        If Not UsePalletConditionImporter Then
            Return mr
        End If

        Dim dt As DataTable = GetReceiptPalletData(inwardsReceiptId)
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then
            Return New MethodResult(New Exception("This inwards receipt contains no pallets."))
        End If

        ' Lazy query; it is enumerated when the view filter builds its list.
        Dim palletNumbers As EnumerableRowCollection(Of String) = dt.AsEnumerable _
            .Select(Function(dr) dr.NzStr("PalletNumber"))

        Dim viewData As DataTable

        ' Errors from the view query raised as MethodResultException are returned as their own
        ' result.
        Try
            viewData = GetViewData(palletNumbers)
            If viewData.Rows.Count = 0 Then
                Return New MethodResult(New Exception("No pallet conditions were found for this inwards receipt."))
            End If
        Catch e As MethodResultException
            Return e.MethodResult
        End Try

        ' Example: view rows (P1, Dry), (P2, Wet) and (P3, Dry) form two groups, Dry holding P1
        ' and P3 and Wet holding P2, so one update call is made for each condition.
        For Each keyRow In viewData.AsEnumerable.
                                        GroupBy(Function(dr) dr.NzStr(ViewFieldNames.PalletCondition))


            Dim palletIndicatorId As Integer = LookupPalletIndicatorId(keyRow.Key)
            ' FirstOrDefault yields 0 when no code matches, hence this check.
            If palletIndicatorId <= 0 Then
                mr.ValidationErrors.Add(New ValidateRecordResult(String.Empty,
                       $"Unable to find matching pallet indicator for pallet condition {keyRow.Key}"))
                Continue For
            End If

            Dim rowPalletNumbers As IEnumerable(Of String) = keyRow.Select(Function(gr) gr.NzStr(ViewFieldNames.PalletNumber))

            ' Maps the group's pallet numbers back to the receipt's pallet ids.
            Dim palletIds As EnumerableRowCollection(Of Integer) = dt.AsEnumerable _
                .Where(Function(dr) rowPalletNumbers.Contains(dr.NzStr("PalletNumber"))).
                Select(Function(dr) dr.NzInt("PalletId"))

            Dim result As IMethodResult = SetPalletIndicator(palletIds, palletIndicatorId)

            If Not result.Result = IMethodResult.MethodResultStatus.Success Then
                ' Updates already made for earlier groups are not undone here; what becomes of
                ' them rests with the caller's transaction.
                mr.Exception = New Exception(result.ErrorMessage)
                Return mr
            End If
        Next

        If mr.ValidationErrors.Count > 0 Then
            mr.Result = IMethodResult.MethodResultStatus.FailWithValidationErrors
        End If

        Return mr
    End Function

    ''' <summary>
    ''' Filters the view with an IN list of the given pallet numbers.
    ''' </summary>
    Private Function GetViewData(palletNumbers As IEnumerable(Of String)) As DataTable
        Dim args As New FilterArguments()
        args.AddParameter(ViewName, ViewFieldNames.PalletNumber, DbType.String, palletNumbers.ToList, "IN")

        Return DataImportMethods.GetDataFromView(_sysArgs, ViewName, args)
    End Function

    Private Function GetReceiptPalletData(inwardsReceiptId As UInt32) As DataTable
        Return RadQueryBuilderUtils.BuildQuery(New InwardsReceiptPallet(_sysArgs, _tran)).
                    Select(Of Pallet)({Pallet.FieldNames.PalletId, Pallet.FieldNames.PalletNumber}).
                    InnerJoin(Of InwardsReceiptPallet)(New Pallet()).
                    Execute(New InwardsReceiptPallet.FilterArguments() _
                    With {.InwardsReceiptId = inwardsReceiptId}, False, False)
    End Function

    ''' <summary>
    ''' The comparison ignores case, so "dry" matches the code "DRY".
    ''' </summary>
    Private Function LookupPalletIndicatorId(code As String) As Integer
        Return PalletIndicators.AsEnumerable _
            .Where(Function(dr) dr.NzStr("PalletIndicatorCode").ToLower = code.ToLower).
            Select(Function(dr) dr.NzInt("PalletIndicatorId")).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Calls Pallet.SetPalletIndicator twice, first with its first flag True and then with it
    ''' False, and the second call runs only if the first succeeded. A failure is returned with its
    ''' message wrapped as the exception.
    ''' </summary>
    Private Function SetPalletIndicator(palletIds As IEnumerable(Of Integer), indicatorId As Integer) As IMethodResult
        Dim p As New Pallet(_sysArgs, _tran)
        Dim result As IMethodResult = p.SetPalletIndicator(palletIds.ToList(), PalletIndicatorTypeId, indicatorId, True, False, _tran)
        If Not result.Result = IMethodResult.MethodResultStatus.Success Then
            result.Exception = New Exception(result.ErrorMessage)
            Return result
        End If

        result = p.SetPalletIndicator(palletIds.ToList(), PalletIndicatorTypeId, indicatorId, False, False, _tran)
        If Not result.Result = IMethodResult.MethodResultStatus.Success Then
            result.Exception = New Exception(result.ErrorMessage)
            Return result
        End If

        p = Nothing

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function
#End Region


End Class
