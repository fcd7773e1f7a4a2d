''' <summary>
''' Holds the filters that select a grower payment: payment group, supplier, planting season,
''' produce, variety, sub-variety and receipted date range. It can be filled by hand or copied from
''' a PaymentAccountPayment. Equals and GetHashCode use the same eight fields, so instances with
''' equal filters work as one key in hashed collections.
''' </summary>
Public Class GrowerPaymentArguments

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Takes PaymentGroupId as is and the rest from the payment's Filter-prefixed properties, so
    ''' the result equals one built by hand with the same values.
    ''' </summary>
    Public Sub New(ByVal payment As PaymentAccountPayment)
        With payment
            PaymentGroupId = .PaymentGroupId
            SupplierId = .FilterSupplierId
            PlantingSeasonId = .FilterPlantingSeasonId
            ProduceId = .FilterProduceId
            VarietyId = .FilterVarietyId
            SubVarietyId = .FilterSubVarietyId
            ReceiptedDateFrom = .FilterReceiptedDateFrom
            ReceiptedDateTo = .FilterReceiptedDateTo
        End With
    End Sub

    Public PaymentGroupId As Integer
    Public SupplierId As Integer
    Public PlantingSeasonId As Integer
    Public ProduceId As Integer
    Public VarietyId As Integer
    Public SubVarietyId As Integer
    Public ReceiptedDateFrom As Date
    Public ReceiptedDateTo As Date

    Private _fieldNames As IEnumerable(Of String) = {}

    Public Overrides Function Equals(obj As Object) As Boolean
        ' Nothing or any other type falls through to Object's reference comparison, which returns
        ' False here.
        If obj Is Nothing OrElse Not TypeOf obj Is GrowerPaymentArguments Then
            Return MyBase.Equals(obj)
        Else
            Dim other = DirectCast(obj, GrowerPaymentArguments)
            Return Me.PaymentGroupId = other.PaymentGroupId AndAlso
                    Me.SupplierId = other.SupplierId AndAlso
                    Me.PlantingSeasonId = other.PlantingSeasonId AndAlso
                    Me.ProduceId = other.ProduceId AndAlso
                    Me.VarietyId = other.VarietyId AndAlso
                    Me.SubVarietyId = other.SubVarietyId AndAlso
                    Me.ReceiptedDateFrom = other.ReceiptedDateFrom AndAlso
                    Me.ReceiptedDateTo = other.ReceiptedDateTo
        End If
    End Function

    ' This should implement the hash as explained in
    ' https://msdn.microsoft.com/en-GB/library/system.object.gethashcode(v=vs.110).aspx, and must match the definition of
    ' Equals above.
    Public Overrides Function GetHashCode() As Integer
        ' Kept as a Long and masked to 32 bits after each step so the multiply by 31 never
        ' overflows VB's checked arithmetic; e.g. PaymentGroupId 5 gives 17*31+5 = 532.
        Dim hash As Long = 17
        hash = (hash * 31 + Me.PaymentGroupId.GetHashCode) And &HFFFFFFFFL
        hash = (hash * 31 + Me.SupplierId.GetHashCode) And &HFFFFFFFFL
        hash = (hash * 31 + Me.PlantingSeasonId.GetHashCode) And &HFFFFFFFFL
        hash = (hash * 31 + Me.ProduceId.GetHashCode) And &HFFFFFFFFL
        hash = (hash * 31 + Me.VarietyId.GetHashCode) And &HFFFFFFFFL
        hash = (hash * 31 + Me.SubVarietyId.GetHashCode) And &HFFFFFFFFL
        hash = (hash * 31 + Me.ReceiptedDateFrom.GetHashCode) And &HFFFFFFFFL
        hash = (hash * 31 + Me.ReceiptedDateTo.GetHashCode) And &HFFFFFFFFL
        ' Takes the first four bytes (the low 32 bits on little-endian machines) as a signed
        ' Int32, so masked values above Int32.MaxValue turn negative instead of failing
        ' conversion.
        Return BitConverter.ToInt32(BitConverter.GetBytes(hash), 0)
    End Function

End Class
