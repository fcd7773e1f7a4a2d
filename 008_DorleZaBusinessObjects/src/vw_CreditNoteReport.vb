' Reads rows of the credit-note report view into a DataTable and describes that view's columns for
' filtering and indexing. An instance keeps the system arguments and optional transaction given to
' its constructor and hands both to every query it runs. ListAsDataTable joins a fixed column list
' with a WHERE text built from the caller's filter object, then creates and executes the command.
' The nested FilterArguments class stores one typed condition per column, keyed by TABLE_NAME and
' a FieldNames constant, and GetPropertysFieldName turns member names into those same column
' names. FieldNames, OpenRecordSelect, ToArray and ListAsDataTableColumnIndex repeat one column
' order that must stay aligned.
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common

''' <summary>
''' DataContract marks the type for WCF-style serialization. Only members marked DataMember would be
''' carried, and none are declared in this class.
''' </summary>
<DataContract()>
Public Class vw_CreditNoteReport

#Region " Base Class Part "

  ''' <summary>
  ''' Set only in the constructor and never reassigned, so every ListAsDataTable call on one
  ''' instance uses the same system arguments. Nothing in this class reads it; it is only passed on
  ''' to CreateCommand and ExecuteDataTable.
  ''' </summary>
  Private mSysArgs As ISystemArguments
  ''' <summary>
  ''' Held for the life of the instance and passed to every query; when the constructor received
  ''' Nothing, Nothing is what CreateCommand and ExecuteDataTable receive. The instance keeps only
  ''' the reference, so each later query uses that transaction object in whatever state it is in at
  ''' the time of the call.
  ''' </summary>
  Private mdbTransaction As DbTransaction

  ''' <summary>
  ''' This is the table key used by every filter in FilterArguments, and it is the value TableName
  ''' returns. It has no "dbo." prefix, while both SELECT statements name dbo.vw_CreditNoteReport.
  ''' </summary>
  Public Const TABLE_NAME As String = "vw_CreditNoteReport"

''' <summary>
''' This maps a member name to the view's column name, matching on m.Name alone. The returned text
''' must equal the FieldNames constant for that column. Several names differ only in letter case:
''' "OrderId" gives "OrderID" and "GstApplicable" gives "GSTApplicable", while "PaymentTermsId"
''' keeps "Id" and "GstRegistrationNo" keeps "Gst". A new column needs a Case here, a FieldNames
''' constant, an entry in both SELECT lists, an enum value and a ToArray entry.
''' </summary>
Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
      ' m must not be Nothing, because reading m.Name on Nothing raises NullReferenceException
      ' before any Case is tried. The list-form properties such as CreditNoteIds or OrderIds
      ' appear in no Case, so they fall to Case Else even though they filter listed columns.
      Select Case m.Name
              ' For example, a MemberInfo for FilterArguments.CreditNoteId returns "CreditNoteID",
              ' the same text as FieldNames.CreditNoteId and the key that property's getter and
              ' setter use.
              Case "CreditNoteId"
          Return "CreditNoteID"
              Case "CreditRef"
          Return "CreditRef"
              Case "CreditDate"
          Return "CreditDate"
              ' PalletSpaces, PalletQuantity and CountUnitsAtPalletLevel are three separate
              ' columns with separate Cases; a match needs the whole name, so none of them is
              ' reached through a shared prefix.
              Case "PalletSpaces"
          Return "PalletSpaces"
              Case "TransportCost"
          Return "TransportCost"
              Case "OrderId"
          Return "OrderID"
              Case "OrderNumber"
          Return "OrderNumber"
              ' PoNumber returns "PONumber" with two capitals, matching FieldNames.PoNumber and
              ' the PONumber column named in both SELECT lists.
              Case "PoNumber"
          Return "PONumber"
              ' OrderTypeId, like CreditNoteId, OrderId, OrderUnitTypeId and OrderLineId, comes
              ' back with a capital "ID". A new Id-named column must copy whatever spelling the
              ' view uses rather than follow this pattern.
              Case "OrderTypeId"
          Return "OrderTypeID"
              Case "PackQuantity"
          Return "PackQuantity"
              Case "CreditRate"
          Return "CreditRate"
              ' Quantity, Total and every other name whose returned text equals the member name
              ' still need their own Case; without one, that member is rejected by Case Else
              ' instead of passing through unchanged.
              Case "Quantity"
          Return "Quantity"
              Case "Total"
          Return "Total"
              ' The Source, Destination and Customer address names form three parallel groups,
              ' each spelled out in full in its own Case. Adding an address field to all three
              ' groups therefore means three new Cases, three FieldNames constants and three
              ' positions in the column lists.
              Case "SourceCode"
          Return "SourceCode"
              Case "SourceDescription"
          Return "SourceDescription"
              Case "SourceStreetNo"
          Return "SourceStreetNo"
              Case "SourceRoad"
          Return "SourceRoad"
              Case "SourceSuburb"
          Return "SourceSuburb"
              Case "SourceCity"
          Return "SourceCity"
              Case "SourceCountry"
          Return "SourceCountry"
              Case "SourcePostCode"
          Return "SourcePostCode"
              Case "DestinationCode"
          Return "DestinationCode"
              Case "DestinationDescription"
          Return "DestinationDescription"
              Case "DestinationStreetNo"
          Return "DestinationStreetNo"
              Case "DestinationRoad"
          Return "DestinationRoad"
              Case "DestinationSuburb"
          Return "DestinationSuburb"
              Case "DestinationCity"
          Return "DestinationCity"
              Case "DestinationCountry"
          Return "DestinationCountry"
              Case "DestinationPostCode"
          Return "DestinationPostCode"
              Case "TransportCompanyCode"
          Return "TransportCompanyCode"
              Case "TransportCompanyDescription"
          Return "TransportCompanyDescription"
              Case "ProductNumber"
          Return "ProductNumber"
              Case "ProductDescription"
          Return "ProductDescription"
              Case "GstRegistrationNo"
          Return "GstRegistrationNo"
              Case "VendorNumber"
          Return "VendorNumber"
              Case "GstApplicable"
          Return "GSTApplicable"
              ' GstApplicableProduct also comes back as "GSTApplicableProduct", so a member whose
              ' name starts with "Gst" can map to either spelling. Check the FieldNames constant,
              ' not the member name, when adding a GST column.
              Case "GstApplicableProduct"
          Return "GSTApplicableProduct"
              Case "Exported"
          Return "Exported"
              Case "Emailed"
          Return "Emailed"
              Case "CurrencyCode"
          Return "CurrencyCode"
              Case "SourceRegion"
          Return "SourceRegion"
              Case "DestinationRegion"
          Return "DestinationRegion"
              ' Both fair trade names map unchanged; their filter properties are Decimal, unlike
              ' the Int32 Quantity filter.
              Case "FairTradeQuantity"
          Return "FairTradeQuantity"
              Case "FairTradeRatePerPack"
          Return "FairTradeRatePerPack"
              Case "CustomerProductDescription"
          Return "CustomerProductDescription"
              ' PaymentTerms is a column of its own, apart from PaymentTermsId, PaymentTermsText
              ' and PaymentTermsNumberOfDays. Each has its own Case, and Select Case compares
              ' whole strings, so "PaymentTerms" never matches the longer names.
              Case "PaymentTerms"
          Return "PaymentTerms"
              Case "DeliveryDocketNumber"
          Return "DeliveryDocketNumber"
              Case "PaymentMethodCode"
          Return "PaymentMethodCode"
              Case "OrderDate"
          Return "OrderDate"
              Case "TraderCode"
          Return "TraderCode"
              Case "CustomerCode"
          Return "CustomerCode"
              Case "CustomerStreetNo"
          Return "CustomerStreetNo"
              Case "CustomerRoad"
          Return "CustomerRoad"
              Case "CustomerSuburb"
          Return "CustomerSuburb"
              Case "CustomerCity"
          Return "CustomerCity"
              Case "CustomerRegion"
          Return "CustomerRegion"
              Case "CustomerPostCode"
          Return "CustomerPostCode"
              Case "CustomerCountry"
          Return "CustomerCountry"
              Case "CountUnitsAtPalletLevel"
          Return "CountUnitsAtPalletLevel"
              Case "PalletQuantity"
          Return "PalletQuantity"
              Case "PackWeight"
          Return "PackWeight"
              Case "CountOfFruit"
          Return "CountOfFruit"
              ' OrderUnitTypeId returns "OrderUnitTypeID", the text found at position 62 in
              ' ToArray, which is also ListAsDataTableColumnIndex.OrderUnitTypeId.
              Case "OrderUnitTypeId"
          Return "OrderUnitTypeID"
              Case "OrderLineId"
          Return "OrderLineID"
              ' InternalProductDescription, CustomerProductDescription and ProductDescription are
              ' three distinct columns. Only an exact name match selects a Case, so one of them
              ' can never stand in for another.
              Case "InternalProductDescription"
          Return "InternalProductDescription"
              Case "ExternalProductCode"
          Return "ExternalProductCode"
              Case "PaymentTermsId"
          Return "PaymentTermsId"
              Case "PaymentTermsText"
          Return "PaymentTermsText"
              ' PaymentTermsNumberOfDays is the last mapped name. A new Case must go above Case
              ' Else, because Visual Basic requires Case Else to be the final clause.
              Case "PaymentTermsNumberOfDays"
          Return "PaymentTermsNumberOfDays"
           ' Any name not listed above is rejected with NotSupportedException, and the member's
           ' name is put in the message. This includes OpenRecordSelect and ToArray, which are not
           ' columns.
           Case Else
              ' The + joins three strings here; m.Name is a String, so no numeric addition takes
              ' place. The caller receives this NotSupportedException directly, not wrapped in
              ' another exception.
              Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
          End Select
  End Function

  ''' <summary>
  ''' This returns the type name "vw_CreditNoteReport", not any row data.
  ''' </summary>
  Public Overrides Function ToString() As String
    ' GetType returns the runtime type, so an instance of a class derived from this one would
    ' return the derived name instead.
    Return Me.GetType().Name
  End Function

  ''' <summary>
  ''' This is an instance property returning the shared constant TABLE_NAME, so every instance gives
  ''' the same value.
  ''' </summary>
  Public ReadOnly Property TableName() As String
    Get
      ' Code that holds only the type, not an instance, can read vw_CreditNoteReport.TABLE_NAME
      ' directly and get the same text.
      Return TABLE_NAME
    End Get
  End Property

  ''' <summary>
  ''' This returns the rows of dbo.vw_CreditNoteReport that match filterArgs, with columns in
  ''' ListAsDataTableColumnIndex order. The WHERE text is built from filterArgs before the command
  ''' is created.
  ''' </summary>
  Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
    ' Both values are always empty here, so this method never passes a sort expression or row
    ' limit to CreateCommand. Rows come back in whatever order the database returns them.
    Dim sortExpression As String = String.Empty
    Dim maximumRow As String = String.Empty

      ' This column order is the one ListAsDataTableColumnIndex numbers, so keep the two in step.
      ' The statement has no WHERE or ORDER BY of its own; any WHERE clause comes only from
      ' sWhere.
      Dim sSql As String = "SELECT  dbo.vw_CreditNoteReport.CreditNoteID, dbo.vw_CreditNoteReport.CreditRef, dbo.vw_CreditNoteReport.CreditDate, dbo.vw_CreditNoteReport.PalletSpaces, dbo.vw_CreditNoteReport.TransportCost, dbo.vw_CreditNoteReport.OrderID, dbo.vw_CreditNoteReport.OrderNumber, dbo.vw_CreditNoteReport.PONumber, dbo.vw_CreditNoteReport.OrderTypeID, dbo.vw_CreditNoteReport.PackQuantity, dbo.vw_CreditNoteReport.CreditRate, dbo.vw_CreditNoteReport.Quantity, dbo.vw_CreditNoteReport.Total, dbo.vw_CreditNoteReport.SourceCode, dbo.vw_CreditNoteReport.SourceDescription, dbo.vw_CreditNoteReport.SourceStreetNo, dbo.vw_CreditNoteReport.SourceRoad, dbo.vw_CreditNoteReport.SourceSuburb, dbo.vw_CreditNoteReport.SourceCity, dbo.vw_CreditNoteReport.SourceCountry, dbo.vw_CreditNoteReport.SourcePostCode, dbo.vw_CreditNoteReport.DestinationCode, dbo.vw_CreditNoteReport.DestinationDescription, dbo.vw_CreditNoteReport.DestinationStreetNo, dbo.vw_CreditNoteReport.DestinationRoad, dbo.vw_CreditNoteReport.DestinationSuburb, dbo.vw_CreditNoteReport.DestinationCity, dbo.vw_CreditNoteReport.DestinationCountry, dbo.vw_CreditNoteReport.DestinationPostCode, dbo.vw_CreditNoteReport.TransportCompanyCode, dbo.vw_CreditNoteReport.TransportCompanyDescription, dbo.vw_CreditNoteReport.ProductNumber, dbo.vw_CreditNoteReport.ProductDescription, dbo.vw_CreditNoteReport.GstRegistrationNo, dbo.vw_CreditNoteReport.VendorNumber, dbo.vw_CreditNoteReport.GSTApplicable, dbo.vw_CreditNoteReport.GSTApplicableProduct, dbo.vw_CreditNoteReport.Exported, dbo.vw_CreditNoteReport.Emailed, dbo.vw_CreditNoteReport.CurrencyCode, dbo.vw_CreditNoteReport.SourceRegion, dbo.vw_CreditNoteReport.DestinationRegion, dbo.vw_CreditNoteReport.FairTradeQuantity, dbo.vw_CreditNoteReport.FairTradeRatePerPack, dbo.vw_CreditNoteReport.CustomerProductDescription, dbo.vw_CreditNoteReport.PaymentTerms, dbo.vw_CreditNoteReport.DeliveryDocketNumber, dbo.vw_CreditNoteReport.PaymentMethodCode, dbo.vw_CreditNoteReport.OrderDate, dbo.vw_CreditNoteReport.TraderCode, dbo.vw_CreditNoteReport.CustomerCode, dbo.vw_CreditNoteReport.CustomerStreetNo, dbo.vw_CreditNoteReport.CustomerRoad, dbo.vw_CreditNoteReport.CustomerSuburb, dbo.vw_CreditNoteReport.CustomerCity, dbo.vw_CreditNoteReport.CustomerRegion, dbo.vw_CreditNoteReport.CustomerPostCode, dbo.vw_CreditNoteReport.CustomerCountry, dbo.vw_CreditNoteReport.CountUnitsAtPalletLevel, dbo.vw_CreditNoteReport.PalletQuantity, dbo.vw_CreditNoteReport.PackWeight, dbo.vw_CreditNoteReport.CountOfFruit, dbo.vw_CreditNoteReport.OrderUnitTypeID, dbo.vw_CreditNoteReport.OrderLineID, dbo.vw_CreditNoteReport.InternalProductDescription, dbo.vw_CreditNoteReport.ExternalProductCode, dbo.vw_CreditNoteReport.PaymentTermsId, dbo.vw_CreditNoteReport.PaymentTermsText, dbo.vw_CreditNoteReport.PaymentTermsNumberOfDays FROM dbo.vw_CreditNoteReport"

    ' This call is outside the Try, so an exception raised while the WHERE text is built reaches
    ' the caller with its own type and stack trace rather than being rewrapped by the Catch below.
    Dim sWhere = CreateWhereFromArrayList(filterArgs)
    ' The Try covers CreateCommand, ExecuteDataTable and the disposal of cmd at End Using. An
    ' exception thrown during that disposal is also rewrapped by the Catch.
    Try
      ' The DataTable is filled before End Using disposes the command, so the returned table holds
      ' its rows without the command.
      Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sSql, sWhere, sortExpression, maximumRow)
        ' ExecuteDataTable receives the same system arguments and transaction that were handed to
        ' CreateCommand. The table is returned as ExecuteDataTable gives it back; nothing here
        ' checks the row count, so an empty result is not treated as an error.
        Return ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
      End Using
    Catch ex As Exception
      ' Any failure reaches the caller as a plain System.Exception carrying only the message text.
      ' Callers must catch Exception rather than a provider-specific exception type, and the
      ' original stack is not attached.
      Throw New Exception(ex.Message)
    End Try

  End Function

  ''' <summary>
  ''' Both arguments are kept and passed to every CreateCommand and ExecuteDataTable call, so
  ''' queries run on the caller's transaction when one is given. This class never commits, rolls
  ''' back or disposes the transaction; the caller owns it.
  ''' </summary>
  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.New()
    ' Neither argument is checked here. A Nothing value is stored as given and only reaches other
    ' code when ListAsDataTable passes it on.
    mSysArgs = sysArgs
    ' DbTransaction is a reference type, so this field and the caller share one object. A commit
    ' or rollback made by the caller affects the transaction that later queries from this instance
    ' receive.
    mdbTransaction = transaction
  End Sub

#End Region  'Base Class Part

#Region "Filter"
  ''' <summary>
  ''' DefaultMember names CreditNoteId as the member used by reflection-based access that asks for
  ''' the default member, such as Type.InvokeMember with an empty name.
  ''' </summary>
  <DefaultMember("CreditNoteId")>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    ''' <summary>
    ''' CreditNoteId is the only property in FilterArguments with these attributes. RadPropertyKey
    ''' is given TABLE_NAME and FieldNames.CreditNoteId, the same pair the getter and setter use, so
    ''' a change to that constant reaches all three at once.
    ''' </summary>
    <DisplayName("False"), RadPropertyKey(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CreditNoteId)> _
    Public Property CreditNoteId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' The third argument is the fallback handed to GetFilterValue. It is 0 for numbers, "" for
        ' strings and False for Booleans, so a real filter value of 0, "" or False may look the
        ' same as the fallback.
        Return [GetFilterValue](Of Integer)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CreditNoteId, 0)
      End Get
      Set(ByVal value As Integer)
        ' The arithOperator index argument picks the comparison and is "=" when omitted. For
        ' example, args.CreditNoteId(">") = 100 hands SetFilter the key "CreditNoteID",
        ' DbType.Int32, 100 and ">", while args.CreditNoteId = 100 passes "=" instead.
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CreditNoteId, DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' This property is write-only, so a list filter can be set but not read back through this
    ''' class. It targets the same column as CreditNoteId. The two trailing names passed to
    ''' SetFilter equal the property name, so keep them in step when renaming. What an empty list
    ''' does is decided in SetFilter.
    ''' </summary>
    Public WriteOnly Property CreditNoteIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        ' arithOperator defaults to "=" here too and goes to SetFilter with the list. For example,
        ' assigning New List(Of Integer) From {3, 7} passes both ids under the key "CreditNoteID",
        ' with "=" and the name "CreditNoteIds" twice.
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CreditNoteId, DbType.Int32, value, arithOperator, "CreditNoteIds", "CreditNoteIds")
      End Set
    End Property
    ''' <summary>
    ''' Each String property in this class follows one pattern: the getter falls back to "" and the
    ''' setter sends DbType.AnsiString with the column's FieldNames key. CreditRef is the first of
    ''' them.
    ''' </summary>
    Public Property CreditRef(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CreditRef, "")
      End Get
      Set(ByVal value As String)
        ' String filters are typed AnsiString, which maps to non-Unicode (varchar) parameters.
        ' Characters outside the database code page may not compare as written.
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CreditRef, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property CreditDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        ' The fallback passed is Nothing, which for a Date is Date.MinValue, not a null reference.
        ' Compare against Date.MinValue, not Nothing-as-null, when checking the result.
        Return [GetFilterValue](Of Date)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CreditDate, Nothing)
      End Get
      Set(ByVal value As Date)
        ' The whole Date value, time of day included, goes to SetFilter as DbType.DateTime. A
        ' value taken from Date.Today carries midnight as its time.
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CreditDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' This filters CreditDate from fromDate to toDate in one call through SetDateRange. Whether
    ''' each bound is inclusive, and how the time part is handled, is decided there.
    ''' </summary>
    Public Sub CreditDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      ' fromDate and toDate are passed in that order without being checked or swapped, so a toDate
      ' earlier than fromDate reaches SetDateRange exactly as given.
      Me.SetDateRange(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CreditDate, fromDate, toDate)
    End Sub
    ''' <summary>
    ''' PalletSpaces is a whole-number filter. For example, PalletSpaces("&gt;=") = 4 hands
    ''' SetFilter 4 and "&gt;=" as DbType.Int32 under the key "PalletSpaces".
    ''' </summary>
    Public Property PalletSpaces(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' The getter ignores arithOperator: PalletSpaces(">") and PalletSpaces("<") read the same
        ' stored value, because only TABLE_NAME and the field name identify it. The same holds for
        ' every getter in this class.
        Return [GetFilterValue](Of Integer)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.PalletSpaces, 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.PalletSpaces, DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public Property TransportCost(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        ' The 0 fallback is an Integer literal that widens to 0D for GetFilterValue(Of Decimal);
        ' the Decimal getters below rely on the same conversion.
        Return [GetFilterValue](Of Decimal)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.TransportCost, 0)
      End Get
      Set(ByVal value As Decimal)
        ' TransportCost is sent as DbType.Decimal, so a value such as 150.25D reaches SetFilter
        ' with its exact decimal digits.
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.TransportCost, DbType.Decimal, value, arithOperator)
      End Set
    End Property
    Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return [GetFilterValue](Of Integer)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.OrderId, 0)
      End Get
      Set(ByVal value As Integer)
        ' OrderId and OrderIds both target the key "OrderID". When both are set, which one
        ' applies, or whether both do, is decided by SetFilter and not by this class.
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.OrderId, DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' This is the list form of OrderId, with the same write-only and naming rules as
    ''' CreditNoteIds.
    ''' </summary>
    Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        ' For example, OrderIds = New List(Of Integer) From {12, 15, 40} hands SetFilter three ids
        ' under "OrderID", with "=" and the name "OrderIds" twice.
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.OrderId, DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
      End Set
    End Property
    ''' <summary>
    ''' OrderNumber is a text filter, unlike the numeric OrderId, so a value such as "00123" is
    ''' passed with its leading zeros intact.
    ''' </summary>
    Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.OrderNumber, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.OrderNumber, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.PoNumber, "")
      End Get
      Set(ByVal value As String)
        ' The key passed is FieldNames.PoNumber, the view's spelling "PONumber", not the
        ' property's own name "PoNumber".
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.PoNumber, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property OrderTypeId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return [GetFilterValue](Of Integer)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.OrderTypeId, 0)
      End Get
      Set(ByVal value As Integer)
        ' For example, OrderTypeId("<>") = 2 passes "<>" and 2 as DbType.Int32 under the key
        ' "OrderTypeID".
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.OrderTypeId, DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' This is the list form of OrderTypeId, with the same write-only and naming rules as
    ''' CreditNoteIds.
    ''' </summary>
    Public WriteOnly Property OrderTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.OrderTypeId, DbType.Int32, value, arithOperator, "OrderTypeIds", "OrderTypeIds")
      End Set
    End Property
    Public Property PackQuantity(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return [GetFilterValue](Of Integer)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.PackQuantity, 0)
      End Get
      Set(ByVal value As Integer)
        ' PackQuantity and PalletQuantity are separate Int32 keys, so setting one leaves any
        ' filter on the other unchanged.
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.PackQuantity, DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public Property CreditRate(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return [GetFilterValue](Of Decimal)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CreditRate, 0)
      End Get
      Set(ByVal value As Decimal)
        ' CreditRate is a Decimal filter like Total and FairTradeRatePerPack. Assigning an Integer
        ' such as 5 widens to 5D without loss.
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CreditRate, DbType.Decimal, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Quantity is filtered as a whole number (Int32), while FairTradeQuantity below is Decimal. A
    ''' fractional quantity can only be expressed on the Fair Trade column.
    ''' </summary>
    Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return [GetFilterValue](Of Integer)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.Quantity, 0)
      End Get
      Set(ByVal value As Integer)
        ' Assigning a Decimal such as 2.5D here needs a narrowing conversion, which Option Strict
        ' On refuses to compile. CInt(2.5D) rounds half to even and gives 2, not 3.
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.Quantity, DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return [GetFilterValue](Of Decimal)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.Total, 0)
      End Get
      Set(ByVal value As Decimal)
        ' For example, Total(">") = 1000 passes 1000D with ">" as DbType.Decimal, keeping any
        ' fractional part a caller supplies.
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.Total, DbType.Decimal, value, arithOperator)
      End Set
    End Property
    Public Property SourceCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.SourceCode, "")
      End Get
      Set(ByVal value As String)
        ' The Source, Destination and Customer address filters each use their own FieldNames keys,
        ' so SourceCity and DestinationCity, for instance, never share a filter value.
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.SourceCode, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property SourceDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.SourceDescription, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.SourceDescription, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property SourceStreetNo(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.SourceStreetNo, "")
      End Get
      Set(ByVal value As String)
        ' Street numbers are text filters, so they are compared as strings. Under ordinary text
        ' ordering "10" comes before "9", which matters when an operator other than "=" is passed.
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.SourceStreetNo, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property SourceRoad(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.SourceRoad, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.SourceRoad, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property SourceSuburb(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.SourceSuburb, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.SourceSuburb, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property SourceCity(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.SourceCity, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.SourceCity, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property SourceCountry(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.SourceCountry, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.SourceCountry, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property SourcePostCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.SourcePostCode, "")
      End Get
      Set(ByVal value As String)
        ' Post codes are text, so a value such as "0612" keeps its leading zero; as an Integer it
        ' would become 612.
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.SourcePostCode, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property DestinationCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.DestinationCode, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.DestinationCode, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property DestinationDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.DestinationDescription, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.DestinationDescription, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property DestinationStreetNo(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.DestinationStreetNo, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.DestinationStreetNo, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property DestinationRoad(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.DestinationRoad, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.DestinationRoad, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property DestinationSuburb(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.DestinationSuburb, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.DestinationSuburb, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property DestinationCity(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.DestinationCity, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.DestinationCity, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property DestinationCountry(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.DestinationCountry, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.DestinationCountry, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property DestinationPostCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.DestinationPostCode, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.DestinationPostCode, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.TransportCompanyCode, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.TransportCompanyCode, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property TransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.TransportCompanyDescription, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.TransportCompanyDescription, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property ProductNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.ProductNumber, "")
      End Get
      Set(ByVal value As String)
        ' ProductNumber is text despite its name, as are OrderNumber, PoNumber, VendorNumber and
        ' DeliveryDocketNumber; each is sent as AnsiString, so its values compare as strings
        ' rather than numbers.
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.ProductNumber, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.ProductDescription, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.ProductDescription, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property GstRegistrationNo(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.GstRegistrationNo, "")
      End Get
      Set(ByVal value As String)
        ' The key here is "GstRegistrationNo", in mixed case, unlike the all-capital "GST" keys
        ' used by GstApplicable and GstApplicableProduct.
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.GstRegistrationNo, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property VendorNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.VendorNumber, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.VendorNumber, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' GstApplicable is filtered as Int32, unlike GstApplicableProduct, which is Boolean. Pass a
    ''' number here, not True or False.
    ''' </summary>
    Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return [GetFilterValue](Of Integer)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.GstApplicable, 0)
      End Get
      Set(ByVal value As Integer)
        ' For example, GstApplicable = 1 passes 1 as DbType.Int32 under "GSTApplicable". Under
        ' Option Strict Off, assigning True here converts to -1, not 1.
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.GstApplicable, DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' GstApplicableProduct is Boolean and is sent as DbType.Boolean, unlike GstApplicable above.
    ''' </summary>
    Public Property GstApplicableProduct(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return [GetFilterValue](Of Boolean)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.GstApplicableProduct, False)
      End Get
      Set(ByVal value As Boolean)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.GstApplicableProduct, DbType.Boolean, value, arithOperator)
      End Set
    End Property
    Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return [GetFilterValue](Of Boolean)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.Exported, False)
      End Get
      Set(ByVal value As Boolean)
        ' Exported and Emailed are independent Boolean keys. Exported = False passes the Boolean
        ' False with DbType.Boolean, not the number 0.
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.Exported, DbType.Boolean, value, arithOperator)
      End Set
    End Property
    Public Property Emailed(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return [GetFilterValue](Of Boolean)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.Emailed, False)
      End Get
      Set(ByVal value As Boolean)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.Emailed, DbType.Boolean, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' CurrencyCode is passed exactly as given; nothing here changes its letter case or trims it.
    ''' </summary>
    Public Property CurrencyCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CurrencyCode, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CurrencyCode, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property SourceRegion(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.SourceRegion, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.SourceRegion, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property DestinationRegion(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.DestinationRegion, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.DestinationRegion, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Fair Trade quantity and rate per pack are both Decimal filters, so fractional values are
    ''' kept exactly.
    ''' </summary>
    Public Property FairTradeQuantity(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return [GetFilterValue](Of Decimal)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.FairTradeQuantity, 0)
      End Get
      Set(ByVal value As Decimal)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.FairTradeQuantity, DbType.Decimal, value, arithOperator)
      End Set
    End Property
    Public Property FairTradeRatePerPack(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return [GetFilterValue](Of Decimal)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.FairTradeRatePerPack, 0)
      End Get
      Set(ByVal value As Decimal)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.FairTradeRatePerPack, DbType.Decimal, value, arithOperator)
      End Set
    End Property
    Public Property CustomerProductDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CustomerProductDescription, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CustomerProductDescription, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property PaymentTerms(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.PaymentTerms, "")
      End Get
      Set(ByVal value As String)
        ' PaymentTerms filters a text column; the numeric PaymentTermsId and
        ' PaymentTermsNumberOfDays have their own Int32 properties further down.
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.PaymentTerms, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property DeliveryDocketNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.DeliveryDocketNumber, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.DeliveryDocketNumber, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property PaymentMethodCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.PaymentMethodCode, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.PaymentMethodCode, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' As with CreditDate, the Nothing fallback is Date.MinValue.
    ''' </summary>
    Public Property OrderDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return [GetFilterValue](Of Date)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.OrderDate, Nothing)
      End Get
      Set(ByVal value As Date)
        ' As with CreditDate, the time of day held in value is passed along with the date.
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.OrderDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' This is the OrderDate counterpart of CreditDateRangeSet and follows the same rules.
    ''' </summary>
    Public Sub OrderDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      ' This range and the OrderDate property use the same key, "OrderDate". When both are set,
      ' the result depends on SetDateRange and SetFilter, not on this class.
      Me.SetDateRange(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.OrderDate, fromDate, toDate)
    End Sub
    Public Property TraderCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.TraderCode, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.TraderCode, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CustomerCode, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CustomerCode, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property CustomerStreetNo(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CustomerStreetNo, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CustomerStreetNo, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property CustomerRoad(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CustomerRoad, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CustomerRoad, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property CustomerSuburb(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CustomerSuburb, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CustomerSuburb, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property CustomerCity(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CustomerCity, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CustomerCity, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property CustomerRegion(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CustomerRegion, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CustomerRegion, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property CustomerPostCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CustomerPostCode, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CustomerPostCode, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property CustomerCountry(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CustomerCountry, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CustomerCountry, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' This Boolean column is filtered as DbType.Boolean, so pass True or False rather than 1 or 0.
    ''' </summary>
    Public Property CountUnitsAtPalletLevel(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return [GetFilterValue](Of Boolean)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CountUnitsAtPalletLevel, False)
      End Get
      Set(ByVal value As Boolean)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CountUnitsAtPalletLevel, DbType.Boolean, value, arithOperator)
      End Set
    End Property
    Public Property PalletQuantity(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return [GetFilterValue](Of Integer)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.PalletQuantity, 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.PalletQuantity, DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public Property PackWeight(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        ' PackWeight is Decimal, so a weight such as 12.5D is kept, while CountOfFruit next is a
        ' whole-number filter.
        Return [GetFilterValue](Of Decimal)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.PackWeight, 0)
      End Get
      Set(ByVal value As Decimal)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.PackWeight, DbType.Decimal, value, arithOperator)
      End Set
    End Property
    Public Property CountOfFruit(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return [GetFilterValue](Of Integer)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CountOfFruit, 0)
      End Get
      Set(ByVal value As Integer)
        ' For example, CountOfFruit(">") = 80 passes 80 and ">" as DbType.Int32 under the key
        ' "CountOfFruit".
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.CountOfFruit, DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public Property OrderUnitTypeId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return [GetFilterValue](Of Integer)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.OrderUnitTypeId, 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.OrderUnitTypeId, DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' This is the list form of OrderUnitTypeId, with the same write-only and naming rules as
    ''' CreditNoteIds.
    ''' </summary>
    Public WriteOnly Property OrderUnitTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.OrderUnitTypeId, DbType.Int32, value, arithOperator, "OrderUnitTypeIds", "OrderUnitTypeIds")
      End Set
    End Property
    ''' <summary>
    ''' OrderLineId and OrderId each have a list form, and each list property reuses its own
    ''' singular key rather than a separate one.
    ''' </summary>
    Public Property OrderLineId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return [GetFilterValue](Of Integer)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.OrderLineId, 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.OrderLineId, DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' This is the list form of OrderLineId, with the same write-only and naming rules as
    ''' CreditNoteIds.
    ''' </summary>
    Public WriteOnly Property OrderLineIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.OrderLineId, DbType.Int32, value, arithOperator, "OrderLineIds", "OrderLineIds")
      End Set
    End Property
    Public Property InternalProductDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.InternalProductDescription, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.InternalProductDescription, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property ExternalProductCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.ExternalProductCode, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.ExternalProductCode, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property PaymentTermsId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' The key is "PaymentTermsId", with a lower-case "d", so code that builds keys by
        ' appending "ID" to a name would not find this column.
        Return [GetFilterValue](Of Integer)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.PaymentTermsId, 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.PaymentTermsId, DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' This is the list form of PaymentTermsId, with the same write-only and naming rules as
    ''' CreditNoteIds.
    ''' </summary>
    Public WriteOnly Property PaymentTermsIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.PaymentTermsId, DbType.Int32, value, arithOperator, "PaymentTermsIds", "PaymentTermsIds")
      End Set
    End Property
    Public Property PaymentTermsText(Optional ByVal arithOperator As String = "=") As String
      Get
        Return [GetFilterValue](Of String)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.PaymentTermsText, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.PaymentTermsText, DbType.AnsiString, value, arithOperator)
      End Set
    End Property
    Public Property PaymentTermsNumberOfDays(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return [GetFilterValue](Of Integer)(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.PaymentTermsNumberOfDays, 0)
      End Get
      Set(ByVal value As Integer)
        ' For example, PaymentTermsNumberOfDays("<=") = 30 passes 30 and "<=" as DbType.Int32.
        Me.SetFilter(vw_CreditNoteReport.TABLE_NAME, vw_CreditNoteReport.FieldNames.PaymentTermsNumberOfDays, DbType.Int32, value, arithOperator)
      End Set
    End Property
  End Class
#End Region 'Filter

#Region " Fields Names "
  ''' <summary>
  ''' These are the column names as the view spells them. These strings, not the property names, are
  ''' the filter keys and the names that go into SQL. GetPropertysFieldName must return exactly
  ''' these texts.
  ''' </summary>
  Public Class FieldNames
      ''' <summary>
      ''' FieldNames holds 70 Public Const strings: these 69 column names and OpenRecordSelect. Code
      ''' that reflects over every constant in this class therefore picks up the SELECT text as
      ''' well.
      ''' </summary>
      Public Const CreditNoteId As String = "CreditNoteID"
      Public Const CreditRef As String = "CreditRef"
      Public Const CreditDate As String = "CreditDate"
      Public Const PalletSpaces As String = "PalletSpaces"
      Public Const TransportCost As String = "TransportCost"
      Public Const OrderId As String = "OrderID"
      Public Const OrderNumber As String = "OrderNumber"
      Public Const PoNumber As String = "PONumber"
      Public Const OrderTypeId As String = "OrderTypeID"
      Public Const PackQuantity As String = "PackQuantity"
      Public Const CreditRate As String = "CreditRate"
      Public Const Quantity As String = "Quantity"
      Public Const Total As String = "Total"
      Public Const SourceCode As String = "SourceCode"
      Public Const SourceDescription As String = "SourceDescription"
      Public Const SourceStreetNo As String = "SourceStreetNo"
      Public Const SourceRoad As String = "SourceRoad"
      Public Const SourceSuburb As String = "SourceSuburb"
      Public Const SourceCity As String = "SourceCity"
      Public Const SourceCountry As String = "SourceCountry"
      Public Const SourcePostCode As String = "SourcePostCode"
      Public Const DestinationCode As String = "DestinationCode"
      Public Const DestinationDescription As String = "DestinationDescription"
      Public Const DestinationStreetNo As String = "DestinationStreetNo"
      Public Const DestinationRoad As String = "DestinationRoad"
      Public Const DestinationSuburb As String = "DestinationSuburb"
      Public Const DestinationCity As String = "DestinationCity"
      Public Const DestinationCountry As String = "DestinationCountry"
      Public Const DestinationPostCode As String = "DestinationPostCode"
      Public Const TransportCompanyCode As String = "TransportCompanyCode"
      Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
      Public Const ProductNumber As String = "ProductNumber"
      Public Const ProductDescription As String = "ProductDescription"
      Public Const GstRegistrationNo As String = "GstRegistrationNo"
      Public Const VendorNumber As String = "VendorNumber"
      ''' <summary>
      ''' GSTApplicable and GSTApplicableProduct keep an all-capital GST, while GstRegistrationNo,
      ''' two constants earlier, does not; copy the view's spelling exactly.
      ''' </summary>
      Public Const GstApplicable As String = "GSTApplicable"
      Public Const GstApplicableProduct As String = "GSTApplicableProduct"
      Public Const Exported As String = "Exported"
      Public Const Emailed As String = "Emailed"
      Public Const CurrencyCode As String = "CurrencyCode"
      Public Const SourceRegion As String = "SourceRegion"
      Public Const DestinationRegion As String = "DestinationRegion"
      Public Const FairTradeQuantity As String = "FairTradeQuantity"
      Public Const FairTradeRatePerPack As String = "FairTradeRatePerPack"
      Public Const CustomerProductDescription As String = "CustomerProductDescription"
      Public Const PaymentTerms As String = "PaymentTerms"
      Public Const DeliveryDocketNumber As String = "DeliveryDocketNumber"
      Public Const PaymentMethodCode As String = "PaymentMethodCode"
      Public Const OrderDate As String = "OrderDate"
      Public Const TraderCode As String = "TraderCode"
      Public Const CustomerCode As String = "CustomerCode"
      Public Const CustomerStreetNo As String = "CustomerStreetNo"
      Public Const CustomerRoad As String = "CustomerRoad"
      Public Const CustomerSuburb As String = "CustomerSuburb"
      Public Const CustomerCity As String = "CustomerCity"
      Public Const CustomerRegion As String = "CustomerRegion"
      Public Const CustomerPostCode As String = "CustomerPostCode"
      Public Const CustomerCountry As String = "CustomerCountry"
      Public Const CountUnitsAtPalletLevel As String = "CountUnitsAtPalletLevel"
      Public Const PalletQuantity As String = "PalletQuantity"
      Public Const PackWeight As String = "PackWeight"
      Public Const CountOfFruit As String = "CountOfFruit"
      Public Const OrderUnitTypeId As String = "OrderUnitTypeID"
      Public Const OrderLineId As String = "OrderLineID"
      Public Const InternalProductDescription As String = "InternalProductDescription"
      Public Const ExternalProductCode As String = "ExternalProductCode"
      Public Const PaymentTermsId As String = "PaymentTermsId"
      Public Const PaymentTermsText As String = "PaymentTermsText"
      ''' <summary>
      ''' PaymentTermsNumberOfDays is the last column. It sits at position 68, the final ToArray
      ''' entry and the enum's highest value.
      ''' </summary>
      Public Const PaymentTermsNumberOfDays As String = "PaymentTermsNumberOfDays"
      ''' <summary>
      ''' This holds the same 69 columns in the same order as the query in ListAsDataTable, but
      ''' without the dbo.vw_CreditNoteReport prefix. Change both lists together, or positions stop
      ''' matching ListAsDataTableColumnIndex.
      ''' </summary>
      Public Const OpenRecordSelect As String = "SELECT " & _
	" CreditNoteID," & _
	" CreditRef," & _
	" CreditDate," & _
	" PalletSpaces," & _
	" TransportCost," & _
	" OrderID," & _
	" OrderNumber," & _
	" PONumber," & _
	" OrderTypeID," & _
	" PackQuantity," & _
	" CreditRate," & _
	" Quantity," & _
	" Total," & _
	" SourceCode," & _
	" SourceDescription," & _
	" SourceStreetNo," & _
	" SourceRoad," & _
	" SourceSuburb," & _
	" SourceCity," & _
	" SourceCountry," & _
	" SourcePostCode," & _
	" DestinationCode," & _
	" DestinationDescription," & _
	" DestinationStreetNo," & _
	" DestinationRoad," & _
	" DestinationSuburb," & _
	" DestinationCity," & _
	" DestinationCountry," & _
	" DestinationPostCode," & _
	" TransportCompanyCode," & _
	" TransportCompanyDescription," & _
	" ProductNumber," & _
	" ProductDescription," & _
	" GstRegistrationNo," & _
	" VendorNumber," & _
	" GSTApplicable," & _
	" GSTApplicableProduct," & _
	" Exported," & _
	" Emailed," & _
	" CurrencyCode," & _
	" SourceRegion," & _
	" DestinationRegion," & _
	" FairTradeQuantity," & _
	" FairTradeRatePerPack," & _
	" CustomerProductDescription," & _
	" PaymentTerms," & _
	" DeliveryDocketNumber," & _
	" PaymentMethodCode," & _
	" OrderDate," & _
	" TraderCode," & _
	" CustomerCode," & _
	" CustomerStreetNo," & _
	" CustomerRoad," & _
	" CustomerSuburb," & _
	" CustomerCity," & _
	" CustomerRegion," & _
	" CustomerPostCode," & _
	" CustomerCountry," & _
	" CountUnitsAtPalletLevel," & _
	" PalletQuantity," & _
	" PackWeight," & _
	" CountOfFruit," & _
	" OrderUnitTypeID," & _
	" OrderLineID," & _
	" InternalProductDescription," & _
	" ExternalProductCode," & _
	" PaymentTermsId," & _
	" PaymentTermsText," & _
	" PaymentTermsNumberOfDays" & _
	" FROM dbo.vw_CreditNoteReport"


    ''' <summary>
    ''' A new array is built on each call, so a caller may sort or overwrite its copy without
    ''' affecting later calls or the constants. OpenRecordSelect is not included, so the array has
    ''' 69 entries.
    ''' </summary>
    Public Shared Function ToArray() As String()
        ' The order matches ListAsDataTableColumnIndex, so ToArray()(n) is the column name at
        ' index n. For example, index 7 gives "PONumber". PONumber here binds to the PoNumber
        ' constant because Visual Basic names are not case-sensitive. The qualified
        ' vw_CreditNoteReport.FieldNames.PaymentTerms is the same constant as the bare
        ' PaymentTerms.
        Return New String() {CreditNoteId, CreditRef, CreditDate, PalletSpaces, TransportCost, OrderId, OrderNumber, PONumber, OrderTypeId, PackQuantity, CreditRate, Quantity, Total, SourceCode, SourceDescription, SourceStreetNo, SourceRoad, SourceSuburb, SourceCity, SourceCountry, SourcePostCode, DestinationCode, DestinationDescription, DestinationStreetNo, DestinationRoad, DestinationSuburb, DestinationCity, DestinationCountry, DestinationPostCode, TransportCompanyCode, TransportCompanyDescription, ProductNumber, ProductDescription, GstRegistrationNo, VendorNumber, GstApplicable, GstApplicableProduct, Exported, Emailed, CurrencyCode, SourceRegion, DestinationRegion, FairTradeQuantity, FairTradeRatePerPack, CustomerProductDescription, vw_CreditNoteReport.FieldNames.PaymentTerms, DeliveryDocketNumber, PaymentMethodCode, OrderDate, TraderCode, CustomerCode, CustomerStreetNo, CustomerRoad, CustomerSuburb, CustomerCity, CustomerRegion, CustomerPostCode, CustomerCountry, CountUnitsAtPalletLevel, PalletQuantity, PackWeight, CountOfFruit, OrderUnitTypeId, OrderLineId, InternalProductDescription, ExternalProductCode, PaymentTermsId, PaymentTermsText, PaymentTermsNumberOfDays}
    End Function
  End Class

  ''' <summary>
  ''' Each value is the zero-based position of that column in the SELECT list built in
  ''' ListAsDataTable. It can index the returned DataTable's Columns or a row's ItemArray directly.
  ''' The view has 69 columns, numbered 0 to 68. Adding, removing or reordering a column in that
  ''' SELECT means renumbering here and changing OpenRecordSelect and ToArray to match.
  ''' </summary>
  Public Enum ListAsDataTableColumnIndex
      ''' <summary>
      ''' Values start at 0 and rise by one with no gaps, so each value is both the DataTable column
      ''' position and the ToArray index.
      ''' </summary>
      CreditNoteId=0
      CreditRef=1
      CreditDate=2
      PalletSpaces=3
      TransportCost=4
      OrderId=5
      OrderNumber=6
      PoNumber=7
      OrderTypeId=8
      PackQuantity=9
      CreditRate=10
      Quantity=11
      ''' <summary>
      ''' For example, row(CInt(ListAsDataTableColumnIndex.Total)) on a row from ListAsDataTable
      ''' reads column 12, the Total column.
      ''' </summary>
      Total=12
      SourceCode=13
      SourceDescription=14
      SourceStreetNo=15
      SourceRoad=16
      SourceSuburb=17
      SourceCity=18
      SourceCountry=19
      SourcePostCode=20
      DestinationCode=21
      DestinationDescription=22
      DestinationStreetNo=23
      DestinationRoad=24
      DestinationSuburb=25
      DestinationCity=26
      DestinationCountry=27
      DestinationPostCode=28
      TransportCompanyCode=29
      TransportCompanyDescription=30
      ProductNumber=31
      ProductDescription=32
      GstRegistrationNo=33
      VendorNumber=34
      ''' <summary>
      ''' GstApplicable (35) and GstApplicableProduct (36) are different columns with different
      ''' filter types, Int32 and Boolean.
      ''' </summary>
      GstApplicable=35
      GstApplicableProduct=36
      Exported=37
      Emailed=38
      CurrencyCode=39
      SourceRegion=40
      DestinationRegion=41
      FairTradeQuantity=42
      FairTradeRatePerPack=43
      CustomerProductDescription=44
      ''' <summary>
      ''' ToArray names this entry in its qualified form, but it still sits at position 45.
      ''' </summary>
      PaymentTerms=45
      DeliveryDocketNumber=46
      PaymentMethodCode=47
      OrderDate=48
      TraderCode=49
      CustomerCode=50
      CustomerStreetNo=51
      CustomerRoad=52
      CustomerSuburb=53
      CustomerCity=54
      CustomerRegion=55
      CustomerPostCode=56
      CustomerCountry=57
      CountUnitsAtPalletLevel=58
      PalletQuantity=59
      PackWeight=60
      CountOfFruit=61
      OrderUnitTypeId=62
      OrderLineId=63
      InternalProductDescription=64
      ExternalProductCode=65
      PaymentTermsId=66
      PaymentTermsText=67
      ''' <summary>
      ''' 68 is the highest value, one less than the 69 columns. A column appended at the end of the
      ''' SELECT would take 69.
      ''' </summary>
      PaymentTermsNumberOfDays=68
  End Enum
#End Region

End Class
