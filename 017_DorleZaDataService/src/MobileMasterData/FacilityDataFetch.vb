' Builds the facility list sent to mobile devices. FetchFacilities narrows the query by
' concurrency timestamp when one is given, reads a fixed set of columns through Facility using the
' optional transaction, and maps each row into a MobileFacilityModel.
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.Data

Namespace MobileMasterData
    Public Class FacilityDataFetch

        Private _sysArgs As ISystemArguments
        ''' <summary>
        ''' Stays Nothing when the caller supplies no transaction, and is handed unchanged to
        ''' Facility for the query.
        ''' </summary>
        Private _dbTrans As DbTransaction

        Public Sub New(sysArgs As ISystemArguments, Optional dbTrans As DbTransaction = Nothing)
            _sysArgs = sysArgs
            _dbTrans = dbTrans
        End Sub

        ''' <summary>
        ''' Returns facilities whose ConcurTimeStamp is later than lastConcurTimeStamp, or all
        ''' facilities when it is Nothing. Deleted facilities are included so the device can act on
        ''' DeletedDate.
        ''' </summary>
        Public Function FetchFacilities(lastConcurTimeStamp As Byte()) As List(Of MobileFacilityModel)
            Dim dt As DataTable

            Dim fields() As String = {"FacilityCode", "FacilityDescription", "DeletedDate", "ConcurTimeStamp"}
            Dim currentFclArgs As New Facility.FilterArguments

            currentFclArgs.Clear()

            ' A Nothing timestamp applies no filter, so every facility is returned. Because the
            ' comparison is a strict ">", a row whose timestamp equals the one passed in is not
            ' returned again.
            If Not lastConcurTimeStamp Is Nothing Then
                currentFclArgs.ConcurTimeStamp(">") = lastConcurTimeStamp
            End If

            dt = New Facility(_sysArgs, _dbTrans).FetchListWithProperties(currentFclArgs, fields)

            Dim ModelList As New List(Of MobileFacilityModel)()

            For Each row As DataRow In dt.Rows
                ModelList.Add(New MobileFacilityModel With
                            {
                                .Id = row.NzInt("FacilityId"),
                                .FacilityCode = row.NzStr("FacilityCode"),
                                .FacilityDescription = row.NzStr("FacilityDescription"),
                                .DeletedDate = row.Nz(Of Date)("DeletedDate", Torvovia.Interfaces.Constants.EmptyDateValue),
                                .ConcurTimeStamp = CType(row("ConcurTimeStamp"), Byte())
                            })
            Next

            Return ModelList
        End Function
    End Class

End Namespace
