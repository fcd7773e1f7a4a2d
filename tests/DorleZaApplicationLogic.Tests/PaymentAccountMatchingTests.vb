' Tests how packs and other data rows are matched to cost characteristics and payment accounts.
' Each characteristic is an in-memory ICharacteristicValue and is grouped with others into a
' CharacteristicMapping, whose id plays the account id. A row and a mapping go to
' OperationalCostCharacteristicComparer.NumberOfMatchingPropertyValues, which per these asserts
' returns 0 when any characteristic fails and otherwise 1 plus the priorities of the
' characteristics. PaymentAccountHelper.FindBestMatchingPaymentAccountId scores every mapping
' against a pack and returns the id with the highest score. It throws an ApplicationException when
' no mapping matches.
Imports System.Data
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting.Proxies
Imports DorleZa.ApplicationLogic.Costs
Imports DorleZa.ApplicationLogic.Payments
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports Xunit
Imports CT = DorleZa.BusinessObjects.CharacteristicType.CharacteristicTypeIndex

''' <summary>
''' Characteristic matching of costs and payment accounts: receipting packs gives each pack the
''' payment account whose characteristics all match it with the highest priority total, and
''' refuses the receipt when none matches.
''' </summary>
Public Class PaymentAccountMatchingTests

    ' In-memory characteristic value: answers the interface's getters from a table.
    Private Class Characteristic
        Inherits RealProxy
        ''' <summary>
        ''' Keyed by property name without its "get_" prefix, so Invoke can look up a getter's value
        ''' directly.
        ''' </summary>
        Private ReadOnly _values As New Dictionary(Of String, Object)
        ''' <summary>
        ''' The ids are boxed into a List(Of Object), so the list holds Object and not Integer
        ''' elements.
        ''' </summary>
        Private Sub New(type As CT, priority As Integer, ids As Integer(), fromDate As Date, toDate As Date)
            MyBase.New(GetType(ICharacteristicValue))
            _values("CharacteristicTypeId") = CInt(type)
            _values("CharacteristicPriorityValue") = priority
            _values("CharacteristicValueIds") = ids.Cast(Of Object)().ToList()
            _values("FromDate") = fromDate
            _values("ToDate") = toDate
        End Sub
        ''' <summary>
        ''' Every call through the proxy is answered by dropping the first four characters of the
        ''' method name, the "get_" of a property getter, and returning the stored value. A member
        ''' whose trimmed name is not in the table throws KeyNotFoundException.
        ''' </summary>
        Public Overrides Function Invoke(msg As IMessage) As IMessage
            Dim mc = DirectCast(msg, IMethodCallMessage)
            Return New ReturnMessage(_values(mc.MethodName.Substring(4)), Nothing, 0, mc.LogicalCallContext, mc)
        End Function
        ''' <summary>
        ''' Omitted dates default to Nothing, which for Date is Date.MinValue. Only the PackDate
        ''' tests pass real dates.
        ''' </summary>
        Public Shared Function Value(type As CT, priority As Integer, ids As Integer(), Optional fromDate As Date = Nothing, Optional toDate As Date = Nothing) As ICharacteristicValue
            Return DirectCast(New Characteristic(type, priority, ids, fromDate, toDate).GetTransparentProxy(), ICharacteristicValue)
        End Function
    End Class

    ''' <summary>
    ''' With no values the mapping has an empty characteristic list and matches any row with score
    ''' 1, like catchAll below.
    ''' </summary>
    Private Shared Function Mapping(id As Integer, ParamArray values As ICharacteristicValue()) As CharacteristicMapping
        Return New CharacteristicMapping(id) With {.Characteristics = values.ToList()}
    End Function

    <Fact>
    Public Sub ReceiptedPackGetsTheFullyMatchingPaymentAccountWithTheHighestPriorityElseTheReceiptIsRefused()
        Dim packs As New DataTable() ' as PaymentAccountHelper fetches them for receipted packs
        For Each c In {"PackID", "SeasonId", "SupplierId"} : packs.Columns.Add(c, GetType(Integer)) : Next
        ' DataRowCollection.Add returns the new DataRow, so each variable is the pack row itself.
        Dim supplier5In2024 = packs.Rows.Add(1, 2024, 5)
        Dim supplier5In2023 = packs.Rows.Add(2, 2023, 5)
        Dim supplier7In2024 = packs.Rows.Add(3, 2024, 7)

        Dim bySupplier = Mapping(10, Characteristic.Value(CT.Supplier, 2, {4, 5}))
        Dim bySupplierAndSeason = Mapping(11, Characteristic.Value(CT.Supplier, 2, {5}), Characteristic.Value(CT.Season, 1, {2024}))
        Dim catchAll = Mapping(12)
        Dim comparer As New OperationalCostCharacteristicComparer()
        ' catchAll is listed first, so the results below come from the scores and not from list
        ' order.
        Dim accounts = New List(Of CharacteristicMapping) From {catchAll, bySupplier, bySupplierAndSeason}

        Assert.Equal(4, comparer.NumberOfMatchingPropertyValues(supplier5In2024, bySupplierAndSeason)) ' 1 + 2 + 1
        Assert.Equal(0, comparer.NumberOfMatchingPropertyValues(supplier5In2023, bySupplierAndSeason)) ' season fails
        Assert.Equal(1, comparer.NumberOfMatchingPropertyValues(supplier7In2024, catchAll))
        ' Pack 1 scores 4 on account 11, 3 (1 + 2) on account 10 and 1 on account 12, so account
        ' 11 wins. Pack 2 fails account 11's season and gets 10 with score 3. Pack 3's supplier 7
        ' fails both supplier lists, which leaves only account 12.
        Assert.Equal(11, PaymentAccountHelper.FindBestMatchingPaymentAccountId(comparer, accounts, supplier5In2024))
        Assert.Equal(10, PaymentAccountHelper.FindBestMatchingPaymentAccountId(comparer, accounts, supplier5In2023))
        Assert.Equal(12, PaymentAccountHelper.FindBestMatchingPaymentAccountId(comparer, accounts, supplier7In2024))

        ' Without the catch-all, pack 3 matches no account, so it can't be receipted.
        accounts.Remove(catchAll)
        Dim refused = Assert.Throws(Of ApplicationException)(Sub() PaymentAccountHelper.FindBestMatchingPaymentAccountId(comparer, accounts, supplier7In2024))
        Assert.Contains("no Payment Account", refused.Message)
    End Sub

    <Fact>
    Public Sub DateCharacteristicMatchesInsideItsRangeAndAnEmptyFromDateLeavesTheRangeOpenBelow()
        Dim rows As New DataTable()
        rows.Columns.Add("PackedOnDate", GetType(DateTime))
        Dim comparer As New OperationalCostCharacteristicComparer()
        ' A PackDate characteristic has no id list, so ids is empty and only the date range
        ' counts.
        Dim upToJune = Mapping(1, Characteristic.Value(CT.PackDate, 3, {}, Torvovia.Interfaces.Constants.EmptyDateValue, #6/30/2024#))
        Dim march = Mapping(2, Characteristic.Value(CT.PackDate, 3, {}, #3/1/2024#, #3/31/2024#))

        ' A match scores 1 + priority 3 = 4. The last day of the range still matches and the day
        ' after it does not, so the upper bound is inclusive.
        Assert.Equal(4, comparer.NumberOfMatchingPropertyValues(rows.Rows.Add(#1/1/2001#), upToJune))
        Assert.Equal(4, comparer.NumberOfMatchingPropertyValues(rows.Rows.Add(#6/30/2024#), upToJune))
        Assert.Equal(0, comparer.NumberOfMatchingPropertyValues(rows.Rows.Add(#7/1/2024#), upToJune))
        ' The range's first day matches and the day before it scores 0, so the lower bound is
        ' inclusive too.
        Assert.Equal(4, comparer.NumberOfMatchingPropertyValues(rows.Rows.Add(#3/1/2024#), march))
        Assert.Equal(0, comparer.NumberOfMatchingPropertyValues(rows.Rows.Add(#2/29/2024#), march))
    End Sub

    <Fact>
    Public Sub APackrunCharacteristicMatchesOnceWhetherTheRowWasPackedOrTippedOnAListedRun()
        Dim rows As New DataTable() ' as the packrun cost calculation fetches them
        For Each c In {"PackrunId", "TippedPackrunId", "SeasonId"} : rows.Columns.Add(c, GetType(Integer)) : Next
        Dim comparer As New OperationalCostCharacteristicComparer()
        Dim runs7And8 = Mapping(1, Characteristic.Value(CT.Packrun, 3, {7, 8}))
        Dim runs7And8In2024 = Mapping(2, Characteristic.Value(CT.Packrun, 3, {7, 8}), Characteristic.Value(CT.Season, 1, {2024}))

        ' Both PackrunId 7 and TippedPackrunId 8 are listed, yet the score is 1 + 3 = 4 and not 7:
        ' the packrun characteristic counts once. The season adds its priority 1, which gives 5 in
        ' the next assert.
        Assert.Equal(4, comparer.NumberOfMatchingPropertyValues(rows.Rows.Add(7, 8, 2024), runs7And8))
        Assert.Equal(5, comparer.NumberOfMatchingPropertyValues(rows.Rows.Add(7, 8, 2024), runs7And8In2024))
        Assert.Equal(0, comparer.NumberOfMatchingPropertyValues(rows.Rows.Add(7, 8, 2023), runs7And8In2024)) ' season fails
    End Sub

End Class
