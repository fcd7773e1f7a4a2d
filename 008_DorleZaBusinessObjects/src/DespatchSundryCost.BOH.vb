' Looks up one cost line's customer-credit flag, and lets other code treat a despatch sundry cost
' as the parent of operational cost characteristics. ParentId reads and writes the DespatchID
' column through DespatchId. FetchParentIds turns cost line ids into the distinct despatch ids
' they belong to. The list members build FilterArguments and hand them to ListAsDataTable in the
' other part of the class.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports DorleZa.BusinessObjects.BusinessObjectHelpers
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces.Structures
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Linq.Expressions
Partial Public Class DespatchSundryCost
    ''' <summary>
    ''' Reads only the CreditToCustomer column of the row whose DespatchSundryCostId equals the
    ''' argument, without opening the whole record. It uses the database from mSysArgs and runs
    ''' inside this object's current transaction.
    ''' </summary>
    Friend Function IsCreditToCustomer(ByVal costLineParentId As Integer) As Boolean
        Const sql As String = "SELECT CreditToCustomer
FROM DespatchSundryCost
WHERE DespatchSundryCostId = @DespatchSundryCostId"
        Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = CType(mSysArgs, SystemArguments).Db
        Try
            Dim cmd As Common.DbCommand = db.GetSqlStringCommand(sql)
            ' With DbType.Object the provider works out the parameter type from the Integer it is
            ' given.
            db.AddInParameter(cmd, "DespatchSundryCostId", DbType.Object, costLineParentId)
            ' A missing row gives False, and the Catch passes any error on to the caller, so an
            ' error can be told apart from a line that is not credited.
            Return ExecuteScalar(Of Boolean)(mSysArgs, mDbTransaction, cmd, False)
        Catch ex As Exception
            Throw
        End Try
    End Function

#Region "ICharacteristicParent implementation"
    ''' <summary>
    ''' ParentId stores nothing of its own: both accessors go through DespatchId, so setting
    ''' ParentId to 40 is the same as setting DespatchId to 40.
    ''' </summary>
    <DisplayName("Despatch ID")>
    <DataColumnDefinitionAttribute(dbType:=System.Data.DbType.Int32, skipDataColumn:=True)>
    <PrimaryKeyField(IsPrimaryKey:=True)>
    Public Property ParentId() As Integer
        Get
            Return DespatchId
        End Get
        Set(value As Integer)
            DespatchId = value
        End Set
    End Property

    ''' <summary>
    ''' Ids are sent in batches of 1000, so 2500 ids make three queries of 1000, 1000 and 500. Each
    ''' batch asks only for the DespatchID column, and the results are merged into one table. Any
    ''' exception comes back as a failed ReturnValue instead of being thrown.
    ''' </summary>
    Public Function FetchParentIds(ByVal costIds As IEnumerable(Of Integer)) As ReturnValue(Of IEnumerable(Of Integer)) Implements ICharacteristicParent.FetchParentIds
        Try
            Dim resultTable As New DataTable

            For Each idBatch In costIds.InBatches(1000)
                Dim args As New DespatchSundryCost.FilterArguments With
                {
                    .Ids = idBatch.ToList
                }
                resultTable.Merge(MyBase.FetchListWithProperties(args, {DISPLAY_FIELDNAME}))
            Next

            Dim parentIds As IEnumerable(Of Integer) =
                (From dr As DataRow In resultTable
                 Select dr.NzInt(DISPLAY_FIELDNAME)
                ).Distinct

            Return New ReturnValue(Of IEnumerable(Of Integer))(parentIds)
        Catch ex As Exception
            Return New ReturnValue(Of IEnumerable(Of Integer))(New MethodResult(ex))
        End Try

    End Function

    ''' <summary>
    ''' Opens a separate instance that shares the system arguments and transaction, so this object's
    ''' own row is left as it is. If the open fails, it throws an ApplicationException carrying the
    ''' class name and the error message.
    ''' </summary>
    Public Function GetBusinessObject(ByVal objectId As Integer) As BaseBusinessClass Implements ICharacteristicParent.GetBusinessObject
        Dim costLine As New DespatchSundryCost(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = costLine.OpenRecord(objectId)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException("Unable to open " & costLine.ClassNameAsWords & " record. " & result.ErrorMessage)
        Return costLine
    End Function

    <Browsable(False)>
    Public ReadOnly Property IdFieldName As String Implements ICharacteristicParent.IdFieldName
        Get
            Return DespatchSundryCost.FieldNames.Id
        End Get
    End Property

    ''' <summary>
    ''' Selects characteristics whose CharacteristicParentId is the constant 1, whose UniqueParentId
    ''' is the given value and whose DeletedDate is later than the deleted argument. Only the value,
    ''' type id and date range fields are loaded.
    ''' </summary>
    Public Function GetCharacteristics(ByVal value As Integer, ByVal deleted As Date) As IEnumerable(Of ICharacteristicValue) Implements ICharacteristicParent.GetCharacteristics
        Dim args As New OperationalCostCharacteristic.FilterArguments
        args.CharacteristicParentId = 1
        args.UniqueParentId = value
        args.DeletedDate(">") = deleted

        Dim op As New OperationalCostCharacteristic(mSysArgs, mDbTransaction)
        Return op.ListAsOperationalCostCharacteristicsWithProperties(args, New String() _
            {OperationalCostCharacteristic.FieldNames.CharacteristicValue,
             OperationalCostCharacteristic.FieldNames.CharacteristicTypeId,
             OperationalCostCharacteristic.FieldNames.FromDate,
             OperationalCostCharacteristic.FieldNames.ToDate
            })
    End Function

    ''' <summary>
    ''' A positive id filters to that one row. Zero or a negative id uses Id &lt;&gt; -1 instead,
    ''' which matches every row whose id is not -1.
    ''' </summary>
    Public Function ListAsDataTableById(ByVal objectId As Integer) As DataTable Implements ICharacteristicParent.ListAsDataTableById
        Dim args As New FilterArguments()
        With args
            If objectId > 0 Then
                .Id = objectId
            Else
                .Id("<>") = -1
            End If
        End With
        Return Me.ListAsDataTable(args)
    End Function

    ''' <summary>
    ''' Only the despatch filter is set; the DeletedDate parameter that the FilterArguments
    ''' constructor adds stays in place.
    ''' </summary>
    Public Function ListAsDataTableByParentId(ByVal parentId As Integer) As DataTable Implements ICharacteristicParent.ListAsDataTableByParentId
        Dim args As New FilterArguments()
        With args
            .DespatchId = parentId
        End With
        Return Me.ListAsDataTable(args)
    End Function
#End Region

End Class
