Imports System.Collections.Generic
Imports Torvovia.Core.DapperHelpers
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports Torvovia.Interfaces.Constants
Imports System.Reflection

Namespace DapperQueries

    ''' <summary>
    ''' Base for query classes. It keeps the caller's system arguments and transaction, and a
    ''' DapperUtils built from both.
    ''' </summary>
    Public Class BaseQuery

        Protected SysArgs As ISystemArguments
        Protected DbTrans As DbTransaction
        Protected Dap As DapperUtils

        Public Sub New(ByVal sysArgs As ISystemArguments, ByVal dbTrans As DbTransaction)
            Me.SysArgs = sysArgs
            Me.DbTrans = dbTrans
            ' Dap is given the same arguments and transaction that this query holds.
            Me.Dap = New DapperUtils(sysArgs, dbTrans)
        End Sub

        Overridable Sub UpdateDynamicParameters(fargs As IDapperFilterArguments)
            ' This is a placeholder to allow overriding of variables that are calculated from the supplied parameters
        End Sub

        ''' <summary>
        ''' Puts a placeholder row at index 0 for PleaseSelect, NotSpecified, All and NameOnly.
        ''' None, or any other value, leaves the list unchanged.
        ''' </summary>
        Public Sub AddNullItem(Of T)(ByVal models As List(Of T), ByVal addItem As addItemIndex)
            If addItem = addItemIndex.None Then
                Return
            End If

            Dim pValue = String.Empty

            ' Create an instance of T
            Dim instance As Object
            ' The empty Case branches go on to create the row. Only Case Else returns early.
            Select Case addItem
                Case addItemIndex.PleaseSelect
                Case addItemIndex.NotSpecified
                Case addItemIndex.All
                Case addItemIndex.NameOnly

                Case Else
                    Return
            End Select
            ' T needs a public parameterless constructor, or Activator throws here.
            instance = Activator.CreateInstance(GetType(T))

            ' Get all properties of T
            Dim properties As PropertyInfo() = instance.GetType().GetProperties()

            ' Only the first two properties that reflection returns get empty values. Any others
            ' keep their constructor defaults.
            Dim [property] = properties.FirstOrDefault()
            If [property].CanWrite() Then
                [property].SetValue(instance, GetNullValue([property]))
            End If

            If properties.Count() > 1 Then
                [property] = properties.Skip(1).FirstOrDefault()
                If [property].CanWrite() Then
                    [property].SetValue(instance, GetNullValue([property]))
                End If
            End If

            ' Inserting at index 0 keeps the placeholder above any sorted query results.
            models.Insert(0, instance)


        End Sub

        ''' <summary>
        ''' Types are matched by short type name. String gives "", Guid gives Guid.Empty, Date or
        ''' DateTime gives the default Date, any other non-nullable value type gets its own default
        ''' (0 of that type, False for Boolean), and anything else gets the Integer 0.
        ''' </summary>
        Private Function GetNullValue(pi As PropertyInfo) As Object

            Dim result As Object

            Select Case pi.PropertyType.Name
                Case "String"
                    result = String.Empty
                Case "Guid"
                    result = Guid.Empty
                Case "Date", "DateTime"
                    result = New Date()
                Case Else
                    If pi.PropertyType.IsValueType AndAlso Nullable.GetUnderlyingType(pi.PropertyType) Is Nothing Then
                        result = Activator.CreateInstance(pi.PropertyType)
                    Else
                        result = 0
                    End If
            End Select

            Return result

        End Function


    End Class

End Namespace
