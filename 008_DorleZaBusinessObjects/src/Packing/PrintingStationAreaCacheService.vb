' Builds an in-memory cache of the printing station areas and printers set up for one grader, and
' answers lookups by grader code, area name or area id. The constructor stores the grader and
' packrun ids and calls LoadCache at once, so a new instance is already filled or has thrown.
' LoadCache reads the grader record, queries the joined printer configuration, validates it, then
' fills one item list and two dictionaries. All lookups read only that state, and DropCache
' empties it again.
Imports PrintingStationAreaCacheItem = DorleZa.BusinessObjects.Packing.IPrintingStationAreaCacheLookupService.PrintingStationAreaCacheItem
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces

Namespace Packing

    Public Class PrintingStationAreaCacheService
        Implements IPrintingStationAreaCacheLookupService

        ''' <summary>
        ''' Maps each grader code in the loaded rows to the constructor's grader id, not to the
        ''' GraderId column.
        ''' </summary>
        Private graderLookup As New Dictionary(Of String, Integer)
        ''' <summary>
        ''' Maps area name to area id; names must be unique within the loaded rows, or LoadCache
        ''' throws.
        ''' </summary>
        Private printingStationAreaLookup As New Dictionary(Of String, Integer)
        Private printingStationAreaDataList As New List(Of PrintingStationAreaCacheItem)

        Private _graderId As Integer
        Private _packrunId As Integer
        Private _graderCode As String
        Private _sysArgs As ISystemArguments
        Private _stayConnectedToPrinters As Boolean

        Public Sub New(ByVal sysArgs As ISystemArguments, ByVal graderID As Integer, ByVal packrunId As Integer)
            _graderId = graderID
            _packrunId = packrunId
            _sysArgs = sysArgs
            LoadCache()
        End Sub

        Public ReadOnly Property GraderID As Integer Implements IPrintingStationAreaCacheLookupService.GraderID
            Get
                Return _graderId
            End Get
        End Property

        Public ReadOnly Property PackrunId As Integer Implements IPrintingStationAreaCacheLookupService.PackrunId
            Get
                Return _packrunId
            End Get
        End Property

        Public ReadOnly Property PrintingStationAreas As List(Of PrintingStationAreaCacheItem) Implements IPrintingStationAreaCacheLookupService.PrintingStationAreas
            Get
                Return printingStationAreaDataList
            End Get
        End Property


        Public ReadOnly Property GraderCode As String Implements IPrintingStationAreaCacheLookupService.GraderCode
            Get
                Return _graderCode
            End Get
        End Property

        ''' <summary>
        ''' Set from the grader record during LoadCache; it stays False if that record could not be
        ''' opened.
        ''' </summary>
        Public ReadOnly Property StayConnectedToPrinters As Boolean
            Get
                Return _stayConnectedToPrinters
            End Get
        End Property

        Private Sub LoadCache()
            ' Clears everything first, so a failure partway through leaves only the rows added
            ' before the exception.
            DropCache()

            Dim graderRecord As New Grader(_sysArgs)
            ' If the grader record cannot be opened, _graderCode stays the empty string set by
            ' DropCache and loading still goes on.
            If graderRecord.OpenRecord(_graderId).Result = IMethodResult.MethodResultStatus.Success Then
                _graderCode = graderRecord.GraderCode
                _stayConnectedToPrinters = graderRecord.StayConnectedToPrinters
            End If

            ' Null or zero rows skips validation and leaves the cache empty without any error.
            Dim cacheSourceData As DataTable = LoadDropConfigData()

            ' load data into cache
            If cacheSourceData IsNot Nothing AndAlso cacheSourceData.Rows.Count <> 0 Then
                Dim result = ValidateCacheData(cacheSourceData)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    ' Validation failures, including an unknown comms method, come back as a
                    ' Failed result and are raised here with the validation message.
                    Throw New Exception(result.ErrorMessage)
                End If
                result = Nothing

                For Each row As DataRow In cacheSourceData.Rows
                    Dim item As New PrintingStationAreaCacheItem

                    ' Uses the constructor's grader id for every item, since the query is filtered
                    ' to that id.
                    item.GraderID = GraderID
                    item.GraderCode = row.Item("GraderCode")

                    item.PrintingStationAreaId = row.NzInt("PrintingStationAreaId")
                    item.PrintingStationAreaName = row.NzStr("PrintingStationAreaName")
                    item.EvdaniaId = row.NzInt("EvdaniaId")
                    item.IpAddress = row.NzStr("IpAddress")
                    item.Port = row.NzInt("Port")
                    item.FacilityId = row.NzInt("FacilityId")
                    item.CommsMethodId = row.NzInt("CommsMethodId")
                    item.PrinterType = row.NzInt("PrinterTypeId")


                    printingStationAreaDataList.Add(item)

                    ' populate grader code and id lookup
                    If Not graderLookup.ContainsKey(item.GraderCode) Then
                        graderLookup.Add(item.GraderCode, GraderID)
                    End If

                    ' populate printing station area name and id lookup
                    Dim key = item.PrintingStationAreaName
                    Try
                        ' Dictionary.Add throws on a key that is already present, so a second area
                        ' with the same name stops the load.
                        printingStationAreaLookup.Add(key, item.PrintingStationAreaId)
                    Catch ex As Exception
                        ' Rewraps the dictionary error so the message names the grader and area,
                        ' keeping the original as the inner exception.
                        Throw New DuplicateNameException($"Duplicate Printing Station Area found for Grader {item.GraderCode}, Printing Station Area {item.PrintingStationAreaName}", ex)
                    End Try
                Next

                cacheSourceData.Dispose()
                cacheSourceData = Nothing

            End If
        End Sub

        Private Function LoadDropConfigData() As DataTable
            Dim args As New FilterArguments
            ' The two filters limit rows to this grader and to areas whose DeletedDate equals the
            ' library's empty-date constant.
            args.AddParameter("[dbo].[Grader]", "GraderId", DbType.Int32, _graderId, "=")
            args.AddParameter("[dbo].[PrintingStationArea]", "DeletedDate", DbType.Date, Torvovia.Interfaces.Constants.EmptyDateValue, "=")
            Dim cmdText As String = "SELECT" + _
                                    " PrintingStationArea.PrintingStationAreaId," + _
                                    " PrintingStationArea.PrintingStationAreaName," + _
                                    " Printer.PrinterId," + _
                                    " Printer.PrinterCode," + _
                                    " Printer.EvdaniaId," + _
                                    " Printer.IpAddress," + _
                                    " Printer.Port," + _
                                    " PrinterType.PrinterTypeId," + _
                                    " PrinterType.PrinterTypeCode," + _
                                    " Grader.GraderId," + _
                                    " Grader.GraderCode," + _
                                    " Grader.FacilityId," + _
                                    " Grader.CommsMethodId" + _
                                    " FROM Printer" + _
                                    " INNER JOIN PrintingStationArea" + _
                                    " ON Printer.PrinterId = PrintingStationArea.PrinterId" + _
                                    " INNER JOIN PrinterType" + _
                                    " ON Printer.PrinterTypeId = PrinterType.PrinterTypeId" + _
                                    " INNER JOIN PrintingStation" + _
                                    " ON PrintingStationArea.PringtingStationId = PrintingStation.PrintingStationID" + _
                                    " INNER JOIN Grader" + _
                                    " ON PrintingStation.GraderId = Grader.GraderId"

            ' Empty sort and offset strings are passed through to CreateCommand unchanged.
            Dim SortList As String = ""
            Dim CommandWhereOffset As String = ""

            ' Turns the filter arguments into the WHERE text that CreateCommand appends to
            ' cmdText.
            Dim strWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(args)
            ' The command is disposed when the Using block ends, after ExecuteDataTable has
            ' returned its table.
            Using cmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(_sysArgs.Db, Nothing, args, cmdText, strWhere, SortList, CommandWhereOffset)
                Return Torvovia.Core.Data.ExecuteDataTable(_sysArgs, Nothing, cmd)
            End Using
        End Function

        ''' <summary>
        ''' Reports problems as a Failed result instead of throwing; LoadCache turns that result
        ''' into an exception. Comms method StarNet needs an EvdaniaId on each row and TCPIPNetwork needs an
        ''' IpAddress. Every row also needs a PrintingStationAreaName, and any other comms method
        ''' fails.
        ''' </summary>
        Private Function ValidateCacheData(ByVal dt As DataTable) As IMethodResult
            Try

                ' {0} becomes the grader code and {1} a newline; it appears twice, so a blank line
                ' follows the first sentence.
                Dim errorMessage As String = "Printing station configuration is incomplete for grader {0}.{1}{1}Please ensure all printing station areas for this packrun are correctly configured."
                Dim result = False

                ' Groups rows by grader code, so each grader's comms method is read once from the
                ' first row of its group.
                For Each grp In dt.AsEnumerable.GroupBy(Function(row) row.NzStr("GraderCode"))
                    ' A group from GroupBy always holds at least one row, so ElementAtOrDefault(0)
                    ' returns a real row here.
                    Dim graderCode = grp.ElementAtOrDefault(0).NzStr("GraderCode")

                    Select Case grp.ElementAtOrDefault(0).NzInt("CommsMethodId")
                        Case CommsMethod.CommsMethodIndex.StarNet
                            ' result is True when any row of the table lacks an area name or an
                            ' EvdaniaId.
                            result = dt.AsEnumerable.Where(Function(row) String.IsNullOrEmpty(row.NzStr("PrintingStationAreaName")) OrElse String.IsNullOrEmpty(row.NzStr("EvdaniaId"))).Count > 0

                        Case CommsMethod.CommsMethodIndex.TCPIPNetwork
                            result = dt.AsEnumerable.Where(Function(row) String.IsNullOrEmpty(row.NzStr("PrintingStationAreaName")) OrElse String.IsNullOrEmpty(row.NzStr("IpAddress"))).Count > 0

                        Case Else
                            Throw New Exception($"Invalid comms method on grader {graderCode}")
                    End Select

                    ' The first grader that fails ends the loop, so only that grader's code is
                    ' reported.
                    If result Then
                        errorMessage = String.Format(errorMessage, graderCode, vbNewLine)
                        Throw New Exception(errorMessage)
                    End If
                Next

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            Catch ex As Exception
                ' Every exception raised above ends here and becomes a Failed result carrying its
                ' message.
                Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
            End Try
        End Function

        ''' <summary>
        ''' Public and called by LoadCache, so the cache can be emptied without reloading; it also
        ''' resets GraderCode to the empty string.
        ''' </summary>
        Public Sub DropCache()
            _graderCode = String.Empty
            graderLookup.Clear()
            printingStationAreaLookup.Clear()
            printingStationAreaDataList.Clear()
        End Sub

        ''' <summary>
        ''' An unknown code returns Nothing, which for Integer is 0.
        ''' </summary>
        Public Function GetGraderIDFromCode(ByVal graderCode As String) As Integer Implements IPrintingStationAreaCacheLookupService.GetGraderIDFromCode
            If graderLookup.ContainsKey(graderCode) Then
                Return graderLookup(graderCode)
            Else
                Return Nothing
            End If
        End Function

        Public Function GetPrintingStationAreaIdFromName(printingStationAreaName As String) As Integer Implements IPrintingStationAreaCacheLookupService.GetPrintingStationAreaIdFromName
            ' An empty or null name returns 0 without touching the dictionary, which would throw
            ' on a null key.
            If String.IsNullOrEmpty(printingStationAreaName) Then Return Nothing

            Dim stationArea = printingStationAreaName

            If printingStationAreaLookup.ContainsKey(stationArea) Then
                Return printingStationAreaLookup(stationArea)
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Resolves the name to an id first, so an unknown or empty name searches for id 0.
        ''' </summary>
        Public Function GetPrintingStationAreaCacheItem(printingStationAreaName As String) As PrintingStationAreaCacheItem Implements IPrintingStationAreaCacheLookupService.GetPrintingStationAreaCacheItem
            Dim printingStationAreaId = GetPrintingStationAreaIdFromName(printingStationAreaName)

            Return GetPrintingStationAreaCacheItem(printingStationAreaId)
        End Function

        Public Function GetPrintingStationAreaCacheItem(printingStationAreaId As Integer) As PrintingStationAreaCacheItem Implements IPrintingStationAreaCacheLookupService.GetPrintingStationAreaCacheItem
            ' Linear scan of the item list; the first item with a matching id is returned, or
            ' Nothing if none matches.
            For Each item In printingStationAreaDataList
                If item.PrintingStationAreaId = printingStationAreaId Then
                    Return item
                End If
            Next

            Return Nothing
        End Function
    End Class
End Namespace
