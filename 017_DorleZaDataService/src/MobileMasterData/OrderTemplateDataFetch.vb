' Produces the order templates flagged IncludeInMobileOrdering, each with its full list of lines,
' for mobile clients. FetchOrderTemplates runs the template query. ParseOrderTemplates turns each
' row into a model and calls FetchOrderTemplateLines for each template, which parses the lines
' through ParseOrderTemplateLines. When a timestamp was passed to the constructor, the parsed list
' is then filtered in memory by IsAfterLastConcurTimeStamp against both template and line
' timestamps. Neither query excludes rows by DeletedDate; that column is read into the models.
Imports System.Data
Imports System.Data.Common
Imports System.Linq
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

Namespace MobileMasterData
Public Class OrderTemplateDataFetch
    Private _sysArgs As ISystemArguments
    Private _dbTrans As DbTransaction
    ''' <summary>
    ''' When Nothing, every flagged template is returned. Otherwise it is the lower bound used by
    ''' IsAfterLastConcurTimeStamp.
    ''' </summary>
    Private _lastConcurTimeStamp As Byte()

    Public Sub New(ByVal sysArgs As ISystemArguments,
                   Optional ByVal dbTrans As DbTransaction = Nothing,
                   Optional ByVal lastConcurTimeStamp() As Byte = Nothing)
        _sysArgs = sysArgs
        _dbTrans = dbTrans
        _lastConcurTimeStamp = lastConcurTimeStamp
    End Sub


    Public Function FetchOrderTemplates() As List(Of MobileOrderTemplateModel)
        Const SQL As String = "
                SELECT
                    OrderTemplate.OrderTemplateId,
                    OrderTemplate.OrderTemplateCode,
                    OrderTemplate.OrderTemplateDescription,
                    OrderTemplate.CustomerId,
                    OrderTemplate.Comment,
                    OrderTemplate.DeletedDate,
                    OrderTemplate.ConcurTimeStamp
                FROM
                    OrderTemplate
                "
        Dim fargs As New OrderTemplate.FilterArguments()
        ' Starts from an emptied argument set, so the WHERE clause is built from the parameter set
        ' below.
        fargs.Clear()
        ' Note: _lastConcurTimeStamp is EXCLUSIVE i.e. it will not be included in the output
        ' In general this is fine because we do not want to fetch this old record.
        ' It is applied after parsing so a template is also returned when only its lines changed.
        ' Templates are chosen only by their own IncludeInMobileOrdering flag.
        fargs.IncludeInMobileOrdering("=") = True
        Dim whereClause As String = Data.CreateWhereFromArrayList(fargs)
        Using cmd As DbCommand = Data.CreateCommand(_sysArgs, _dbTrans, fargs, SQL, whereClause, String.Empty, String.Empty)
            Dim dataTable As DataTable = Data.ExecuteDataTable(_sysArgs, _dbTrans, cmd)
            ' When there are no template rows, the method returns early without running any line
            ' queries.
            If dataTable.Rows.Count = 0 Then Return New List(Of MobileOrderTemplateModel)()
            Dim orderTemplates As List(Of MobileOrderTemplateModel) = ParseOrderTemplates(dataTable)
            If _lastConcurTimeStamp Is Nothing Then Return orderTemplates
            ' A template is kept if its own timestamp, or any one of its lines' timestamps, is
            ' newer than the stored one. A kept template still carries all of its lines, changed
            ' or not.
            Return orderTemplates.Where(Function(t) IsAfterLastConcurTimeStamp(t.ConcurTimeStamp) OrElse
                                            t.OrderTemplateLines.Any(Function(l) IsAfterLastConcurTimeStamp(l.ConcurTimeStamp))).ToList()
        End Using
    End Function

    ''' <summary>
    ''' Compares the arrays byte by byte as unsigned big-endian values, and the first differing byte
    ''' decides. Example: with stored {0,0,1,5}, {0,0,1,9} is later because 9 &gt; 5, while
    ''' {0,0,0,255} is not because 0 &lt; 1 at the third byte. When one array is a prefix of the
    ''' other, the longer one is later, and equal arrays give False. A Nothing ts never counts as
    ''' later. Callers must already have checked that _lastConcurTimeStamp is not Nothing.
    ''' </summary>
    Private Function IsAfterLastConcurTimeStamp(ByVal ts As Byte()) As Boolean
        If ts Is Nothing Then Return False
        For i As Integer = 0 To Math.Min(ts.Length, _lastConcurTimeStamp.Length) - 1
            If ts(i) <> _lastConcurTimeStamp(i) Then Return ts(i) > _lastConcurTimeStamp(i)
        Next
        Return ts.Length > _lastConcurTimeStamp.Length
    End Function

    ''' <summary>
    ''' Public, but every row still runs a line query through FetchOrderTemplateLines, so it depends
    ''' on the connection arguments given to the constructor.
    ''' </summary>
    Public Function ParseOrderTemplates(ByVal dataTable As DataTable) As List(Of MobileOrderTemplateModel)
        Dim orderTemplates As New List(Of MobileOrderTemplateModel)()
        For Each dr As DataRow In dataTable.Rows
            orderTemplates.Add(
                New MobileOrderTemplateModel() With {
                    .Id = dr.NzInt("OrderTemplateId"),
                    .OrderTemplateCode = dr.NzStr("OrderTemplateCode"),
                    .OrderTemplateDescription = dr.NzStr("OrderTemplateDescription"),
                    .CustomerId = dr.NzInt("CustomerId"),
                    .Comment = dr.NzStr("Comment"),
                    .DeletedDate = dr.Nz(Of Date)("DeletedDate", Constants.EmptyDateValue),
                    .ConcurTimeStamp = CType(dr("ConcurTimeStamp"), Byte()),
                    .OrderTemplateLines = FetchOrderTemplateLines(.Id)
                })
        Next
        Return orderTemplates
    End Function

    Private Function FetchOrderTemplateLines(ByVal orderTemplateId As Integer) As List(Of MobileOrderTemplateLineModel)
        Const SQL As String = "
                SELECT
                    OrderTemplateLine.OrderTemplateLineId,
                    OrderTemplateLine.ProductId,
                    OrderTemplateLine.FacilityId,
                    OrderTemplateLine.Quantity,
                    OrderTemplateLine.UnitPrice,
                    OrderTemplateLine.Comments,
                    OrderTemplateLine.DeletedDate,
                    OrderTemplateLine.ConcurTimeStamp
                FROM
                    OrderTemplateLine
            "
        Dim fargs As New OrderTemplateLine.FilterArguments()
        fargs.Clear()
        ' All lines are returned so a sent template always carries its complete line list.
        fargs.OrderTemplateId("=") = orderTemplateId
        Dim whereClause As String = Data.CreateWhereFromArrayList(fargs)
        ' Runs in the same transaction as the template query, so it sees the same uncommitted
        ' state.
        Using cmd As DbCommand = Data.CreateCommand(_sysArgs, _dbTrans, fargs, SQL, whereClause, String.Empty, String.Empty)
            Dim dataTable As DataTable = Data.ExecuteDataTable(_sysArgs, _dbTrans, cmd)
            Return ParseOrderTemplateLines(dataTable)
        End Using
    End Function


    ''' <summary>
    ''' The line models get no template id from this query. They are tied to their template only by
    ''' sitting in its OrderTemplateLines list.
    ''' </summary>
    Public Function ParseOrderTemplateLines(ByVal dataTable As DataTable) As List(Of MobileOrderTemplateLineModel)
        Dim models As New List(Of MobileOrderTemplateLineModel)()
        For Each dr As DataRow In dataTable.Rows
            models.Add(
                New MobileOrderTemplateLineModel() With {
                    .Id = dr.NzInt("OrderTemplateLineId"),
                    .ProductId = dr.NzInt("ProductId"),
                    .FacilityId = dr.NzInt("FacilityId"),
                    .Quantity = dr.NzDec("Quantity"),
                    .UnitPrice = dr.NzDec("UnitPrice"),
                    .Comment = dr.NzStr("Comments"),
                    .DeletedDate = dr.Nz(Of Date)("DeletedDate", Constants.EmptyDateValue),
                    .ConcurTimeStamp = CType(dr("ConcurTimeStamp"), Byte())
                }
            )
        Next
        Return models
    End Function

End Class
End Namespace
