' Runs a multi-step import inside one database transaction. For each column of the data set's
' _Tables table, it uses reflection to create an importer class named after that column, then
' calls it with the shared transaction. The loop stops at the first result that is not successful,
' or when cancellation is requested. Any collected warning or exception rolls the transaction
' back; otherwise it is committed. Events report progress and completion, and the system
' arguments' event cache is started before the work and dropped after it.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports GardeLin.MasterData


Public Class DispatchRequestImporter
    Private _sysArgs As ISystemArguments
    Private _dataSyncInstance As IDataImport
    Private _cancelImport As Boolean = False

#Region "Events"
    Public Event MessageChanged(message As String)
    Public Event ImportComplete()
    Public Event ImportCancelled()
#End Region

    Public Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
    End Sub

    ''' <summary>
    ''' Setting the flag also passes it to the importer that is currently running, so a cancel
    ''' requested mid-import reaches it. The loop itself checks the flag only after each importer
    ''' returns.
    ''' </summary>
    Public Property CancelImport As Boolean
        Get
            Return _cancelImport
        End Get
        Set(ByVal value As Boolean)
            _cancelImport = value
            If _dataSyncInstance IsNot Nothing Then
                _dataSyncInstance.CancelImport = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Everything after the first Try always runs, whatever the outcome. ImportComplete is raised
    ''' only when no warning was collected; otherwise the warnings are joined with new lines into a
    ''' FailureWithWarning result.
    ''' </summary>
    Public Function ProcessImport(dataSource As DispatchRequestDataSet, ByVal facility As BusinessObjects.Facility) As IMethodResult
        Dim warnings As New List(Of String)
        Dim factory As New DispatchRequestImportFactory
        Dim processResult As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Dim connection As System.Data.Common.DbConnection = Nothing
        Dim tran As System.Data.Common.DbTransaction = Nothing

        'Cache the event arguments
        _sysArgs.ObjectEvents.CacheStart()
        'open connection and begin transaction
        Try
            ' The cast needs the concrete Torvovia.Core.SystemArguments; a failure here becomes
            ' a warning.
            connection = DirectCast(_sysArgs, Torvovia.Core.SystemArguments).Db.CreateConnection
            connection.Open()
            tran = connection.BeginTransaction

            ''Process the imports
            For Each colData As DataColumn In dataSource._Tables.Columns
                'Creating the data import instance
                _dataSyncInstance = factory.GetDataImporterInstance(String.Format("DorleZa.DataImport.{0}Import", colData.ColumnName))

                ' Throwing sends the problem into warnings, which in turn forces the rollback
                ' below.
                If _dataSyncInstance Is Nothing Then
                    Throw New Exception(String.Format("Data Import Instance not found ensure all data import tables are correctly implemented -{0}. Contact Support", colData.ColumnName))
                End If

                RaiseEvent MessageChanged(String.Format("Importing {0}...", colData.ColumnName))

                ''Process the import
                processResult = _dataSyncInstance.ProcessImport(_sysArgs, dataSource, facility, tran)

                ' processResult carries over to the outcome check after the loop, so only the last
                ' importer's result is assessed there.
                If processResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Exit For
                ElseIf CancelImport Then
                    RaiseEvent ImportCancelled()
                    Exit For
                End If
            Next

            ''Assess outcome of the import process
            If processResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                warnings.Add(processResult.ErrorMessage & vbNewLine)
            End If

        Catch ex As Exception
            'Catch the exception
            warnings.Add(ex.Message)
        End Try

        'Commit the transaction
        Try
            ' If the connection never opened, tran is Nothing and this call throws; the catch
            ' below handles it.
            If warnings.Count > 0 Then
                tran.Rollback()
            Else
                tran.Commit()
            End If

        Catch ex As Exception
            ' Keeps only the first error, so a commit failure is recorded only when nothing went
            ' wrong earlier.
            If warnings.Count = 0 Then
                warnings.Add(ex.Message)
            End If
        End Try

        'Close the connection
        Try
            ' Close errors are swallowed so that the cache is still dropped and a result is still
            ' returned.
            If connection IsNot Nothing Then
                connection.Close()
            End If

        Catch

        End Try

        'Drop the cache, no longer being used
        _sysArgs.ObjectEvents.CacheDrop()

        If warnings.Count > 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.FailureWithWarning, String.Join(vbNewLine, warnings))
        Else
            RaiseEvent ImportComplete()
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If
    End Function

End Class

''' <summary>
''' Creates importer instances by full type name from the assembly this code is in.
''' </summary>
Public Class DispatchRequestImportFactory
    Private ReadOnly _assembly As System.Reflection.Assembly
    Public Sub New()
        _assembly = System.Reflection.Assembly.GetExecutingAssembly()
    End Sub
    ''' <summary>
    ''' CreateInstance ignores case. DirectCast passes Nothing through when no type matches, and
    ''' throws InvalidCastException when the type does not implement IDataImport.
    ''' </summary>
    Public Function GetDataImporterInstance(objectName As String) As IDataImport
        Return DirectCast(_assembly.CreateInstance(objectName, True), IDataImport)
    End Function
End Class
