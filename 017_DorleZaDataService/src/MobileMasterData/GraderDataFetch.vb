' Reads every grader's id and code and returns them as a list of mobile grader models.
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.Data

Namespace MobileMasterData
    Public Class GraderDataFetch

        Private _sysArgs As ISystemArguments
        Private _dbTrans As DbTransaction
        Private _lastConcurTimeStamp() as byte

        Public Sub New(sysArgs As ISystemArguments, Optional dbTrans As DbTransaction = Nothing, Optional lastConcurTimeStamp() As Byte = Nothing)
            _sysArgs = sysArgs
            _dbTrans = dbTrans
            _lastConcurTimeStamp = lastConcurTimeStamp
        End Sub

        Public Function FetchGraders() As List(Of MobileGraderModel)
            ' The filter is empty and only GraderId and GraderCode are requested; this Grader
            ' instance is created without the transaction held by this class.
            Dim dtGrader As DataTable = New Grader(_sysArgs) _
                .FetchListWithProperties(New Grader.FilterArguments,{"GraderId", "GraderCode"})

            Dim graderList as new list(Of MobileGraderModel)
            for each graderRow As DataRow in dtGrader.Rows
                ' NzInt and NzStr read each column by name; rows come out in the order the
                ' DataTable returns them.
                graderList.Add(new MobileGraderModel With {
                        .GraderId = graderRow.NzInt("GraderId"),
                        .GraderCode = graderRow.NzStr("GraderCode")
                    })
            Next

            Return graderList

        End Function

    End Class

End Namespace
