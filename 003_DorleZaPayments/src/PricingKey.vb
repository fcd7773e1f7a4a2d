' Builds a composite key of payment account, planting, freight charge type and inwards receipt IDs
' from a DataRow, for grouping or deduplicating pricing rows. PricingKeyOptions.PaymentTypeId
' selects which IDs form the key: WeightedAverage drops the freight charge type, PriceAverage
' drops the inwards receipt, and any other value keeps all four. GetUniqueFieldNames and ToArray
' list the same IDs in the same order, so a field name and a value at the same index belong
' together. Equals and GetHashCode apply the same mode, so a dictionary or Distinct that uses this
' comparer treats keys differing only in a dropped ID as equal.
Imports DorleZa.BusinessObjects
Imports Torvovia.Core

Public Class PricingKey
    Implements IEqualityComparer(Of PricingKey)
    Public Property PaymentAccountId As Integer
    Public Property PlantingId As Integer
    Public Property FreightChargeTypeId As Integer
    ''' <summary>
    ''' Defaults to -1 so a key built without a row matches what the constructor stores for a
    ''' missing column.
    ''' </summary>
    Public Property InwardsReceiptId As Integer = -1
    Public Property Options As New PricingKeyOptions

    Public Class PricingKeyOptions
        ''' <summary>
        ''' The -1 default selects the Case Else path, the full four-field key, when it matches
        ''' neither named member.
        ''' </summary>
        Public Property PaymentTypeId As PaymentType.PaymentTypeIndex = CType(-1, PaymentType.PaymentTypeIndex)
    End Class

    ''' <summary>
    ''' Each column is read with -1 passed as the fallback. A null options argument is replaced so
    ''' that later reads of Options.PaymentTypeId never hit Nothing.
    ''' </summary>
    Public Sub New(row As DataRow, Optional options As PricingKeyOptions = Nothing)
        PaymentAccountId = row.NzInt(FieldNames.PaymentAccountId, -1)
        PlantingId = row.NzInt(FieldNames.PlantingId, -1)
        FreightChargeTypeId = row.NzInt(FieldNames.FreightChargeTypeId, -1)
        InwardsReceiptId = row.NzInt(FieldNames.InwardsReceiptId, -1)
        If options Is Nothing Then options = New PricingKeyOptions
        Me.Options = options
    End Sub

    Public Class FieldNames
        Public Const PaymentAccountId As String = "PaymentAccountId"
        Public Const PlantingId As String = "PlantingId"
        Public Const FreightChargeTypeId As String = "FreightChargeTypeId"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
    End Class

    ''' <summary>
    ''' The order here matches ToArray for the same mode. For WeightedAverage the names are
    ''' PaymentAccountId, PlantingId, InwardsReceiptId, and ToArray gives those three values in that
    ''' order.
    ''' </summary>
    Public Shared Function GetUniqueFieldNames(Optional options As PricingKeyOptions = Nothing) As List(Of String)
        If options Is Nothing Then options = New PricingKeyOptions
        Select Case options.PaymentTypeId
            Case PaymentType.PaymentTypeIndex.WeightedAverage
                Dim list As New List(Of String)({
                                            FieldNames.PaymentAccountId,
                                            FieldNames.PlantingId,
                                            FieldNames.InwardsReceiptId
                          })
                Return list
            Case PaymentType.PaymentTypeIndex.PriceAverage
                Dim list As New List(Of String)({
                                            FieldNames.PaymentAccountId,
                                            FieldNames.PlantingId,
                                            FieldNames.FreightChargeTypeId
                          })
                Return list
            Case Else
                Return New List(Of String)({
                                            FieldNames.PaymentAccountId,
                                            FieldNames.PlantingId,
                                            FieldNames.InwardsReceiptId,
                                            FieldNames.FreightChargeTypeId
                          })
        End Select
    End Function
    ''' <summary>
    ''' Boxes the IDs picked by this instance's own Options, for use beside the names from
    ''' GetUniqueFieldNames.
    ''' </summary>
    Public Function ToArray() As Object()
        Select Case Options.PaymentTypeId
            Case PaymentType.PaymentTypeIndex.WeightedAverage
                Return {
                        Me.PaymentAccountId,
                        Me.PlantingId,
                        Me.InwardsReceiptId
                      }
            Case PaymentType.PaymentTypeIndex.PriceAverage
                Return {
                        Me.PaymentAccountId,
                        Me.PlantingId,
                        Me.FreightChargeTypeId
                      }
            Case Else
                Return {
                        Me.PaymentAccountId,
                        Me.PlantingId,
                        Me.InwardsReceiptId,
                        Me.FreightChargeTypeId
                      }
        End Select
    End Function

    ''' <summary>
    ''' The mode is read from the instance the comparer is called on, not from x or y. The last
    ''' branch needs all four IDs to match, so it also holds in either averaged mode.
    ''' </summary>
    Public Overloads Function Equals(x As PricingKey, y As PricingKey) As Boolean Implements IEqualityComparer(Of PricingKey).Equals
        If Options.PaymentTypeId = PaymentType.PaymentTypeIndex.PriceAverage _
            AndAlso x.FreightChargeTypeId = y.FreightChargeTypeId _
            AndAlso x.PaymentAccountId = y.PaymentAccountId _
            AndAlso x.PlantingId = y.PlantingId _
            Then
            Return True
        ElseIf Options.PaymentTypeId = PaymentType.PaymentTypeIndex.WeightedAverage _
            AndAlso x.InwardsReceiptId = y.InwardsReceiptId _
            AndAlso x.PaymentAccountId = y.PaymentAccountId _
            AndAlso x.PlantingId = y.PlantingId _
            Then
            Return True
        ElseIf x.InwardsReceiptId = y.InwardsReceiptId _
            AndAlso x.PaymentAccountId = y.PaymentAccountId _
            AndAlso x.PlantingId = y.PlantingId _
            AndAlso x.FreightChargeTypeId = y.FreightChargeTypeId _
         Then
            Return True
        End If

        Return False
    End Function
    ''' <summary>
    ''' Joins the chosen IDs with commas and hashes the string. With WeightedAverage and IDs 7, 5,
    ''' 12 the text is "7,5,12".
    ''' </summary>
    Public Overloads Function GetHashCode(obj As PricingKey) As Integer Implements IEqualityComparer(Of PricingKey).GetHashCode
        Dim parms As IEnumerable(Of Object) = New Object() {}
        If Options.PaymentTypeId = PaymentType.PaymentTypeIndex.PriceAverage Then
            parms = {
                     PaymentAccountId,
                     FreightChargeTypeId,
                     PlantingId
                     }
        ElseIf Options.PaymentTypeId = PaymentType.PaymentTypeIndex.WeightedAverage Then
            parms = {
                     InwardsReceiptId,
                     PaymentAccountId,
                     PlantingId
                     }
        Else
            parms = {
                     InwardsReceiptId,
                     PaymentAccountId,
                     PlantingId,
                     FreightChargeTypeId
                     }
        End If

        Return String.Join(",", parms).GetHashCode
    End Function
    Public Overrides Function Equals(obj As Object) As Boolean
        ' Any other type, and Nothing, gives False before the cast.
        If TypeOf obj IsNot PricingKey Then Return False
        Return Equals(Me, CType(obj, PricingKey))
    End Function
    Public Overrides Function GetHashCode() As Integer
        Return GetHashCode(Me)
    End Function
End Class
