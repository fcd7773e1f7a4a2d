Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' A new catalog on the SQL Server stand-in (127.0.0.1:1433) with the Core and DorleZa tables, once per test
''' class, and a row writer for the rows a job reads.
''' </summary>
Public Class DatabaseFixture

    Public ReadOnly SysArgs As ISystemArguments

    Public Sub New()
        Dim app As New CoreApplication($"Data Source=127.0.0.1,1433;Initial Catalog=DorleZaTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        DorleZaApplication.InstallAndRegister(app.SysArgs).ThrowIfError()
        DorleZa.ApplicationLogic.NotificationHandlers.NotificationRegistry.Register(app)
        app.SysArgs.AppUserId = 1
        SysArgs = app.SysArgs
    End Sub

    ''' <summary>Inserts one row of the given column values into [dbo].[table] and returns its identity.</summary>
    Public Function Insert(ByVal table As String, ByVal ParamArray columnsAndValues() As Object) As Integer
        Dim names = Enumerable.Range(0, columnsAndValues.Length \ 2).Select(Function(i) CStr(columnsAndValues(2 * i))).ToList()
        Using cmd = SysArgs.Db.GetSqlStringCommand($"INSERT INTO [dbo].[{table}] ({String.Join(", ", names)}) VALUES (@{String.Join(", @", names)}); SELECT CAST(SCOPE_IDENTITY() AS INT)")
            For i As Integer = 0 To names.Count - 1
                Dim value = columnsAndValues(2 * i + 1)
                SysArgs.Db.AddInParameter(cmd, names(i), If(TypeOf value Is Integer, DbType.Int32, If(TypeOf value Is Decimal, DbType.Decimal, DbType.String)), value)
            Next
            Return CInt(SysArgs.Db.ExecuteScalar(cmd))
        End Using
    End Function

    Public Function Rows(ByVal sql As String, ByVal id As Integer) As DataTable
        Using cmd = SysArgs.Db.GetSqlStringCommand(sql)
            SysArgs.Db.AddInParameter(cmd, "Id", DbType.Int32, id)
            Return SysArgs.Db.ExecuteDataSet(cmd).Tables(0)
        End Using
    End Function

End Class
