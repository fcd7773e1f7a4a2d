' Models one row of the DespatchSundryCost table: each property reads or writes a column of the
' in-memory DataRow mDataRow, and Despatch, SundryCostType and Vendor are opened lazily from their
' id columns. Saving validates in memory and against the database, then runs an INSERT or a
' version-checked UPDATE, reads back the key and ConcurTimeStamp, audits, broadcasts and queues
' stored-cost work for the despatch. Deletes, lists and saves for Http and SoapClient clients go
' to DalvaVanProvider; other clients build SQL from FilterArguments, whose column names come from
' FieldNames. Deletion state lives in DeletedDate, where EmptyDateValue means the row is not
' deleted.
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Linq.Expressions
<DataContract>
Public Class DespatchSundryCost
    Inherits BaseBusinessClass
    Implements ICharacteristicParent

#Region "Constants"
    ''' <summary>
    ''' This one constant names the DespatchID column, and it is also used as the display member,
    ''' the find member and a SQL parameter name, so changing it changes all of these together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "DespatchID"
    Public Const ClassNameToText As String = "Despatch Sundry Cost"
    Public Const TABLE_NAME As String = "[dbo].[DespatchSundryCost]"
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The LEFT OUTER JOINs keep a cost line in the list even when its despatch or cost type row is
    ''' missing; those columns are then null. ListAsDataTable adds the WHERE built from the filters
    ''' and then LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT DespatchSundryCostId,  Despatch.DespatchRef As [Despatch Despatch Ref],  SundryCostType.SundryCostTypeDescription As [Sundry Cost Type Sundry Cost Type Description] FROM [dbo].[DespatchSundryCost] LEFT OUTER JOIN Despatch ON [dbo].[DespatchSundryCost].DespatchID = Despatch.DespatchID LEFT OUTER JOIN SundryCostType ON [dbo].[DespatchSundryCost].SundryCostTypeId = SundryCostType.SundryCostTypeId"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY Despatch.DespatchRef, SundryCostType.SundryCostTypeDescription"
#End Region

#Region "Business Object Properties"

    ''' <summary>
    ''' The key column reads as 0 when it is DBNull. Setting Nothing or DBNull stores DBNull, so a
    ''' row without a key reports 0, the value OpenRecord rejects as unspecified.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("DespatchSundryCostId")) Then
                Return 0
            Else
                Return mDataRow("DespatchSundryCostId")
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("DespatchSundryCostId") = DBNull.Value
            Else
                mDataRow("DespatchSundryCostId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Defaults to False
    ''' </summary>
    Public SkipZeroQuantityValidation As Boolean

    ''' <summary>
    ''' When this is True and the record is new, ValidateRecordUsingDatabase skips its duplicate
    ''' count. Existing records are still checked, and the timestamp check runs in every case.
    ''' </summary>
    Public SkipDbUniquesness As Boolean

#Region "Properties defined in Radius"

    ''' <summary>
    ''' A new row holds -1 here, the default set in mDataTableInit, and the Despatch property treats
    ''' -1 as no despatch selected.
    ''' </summary>
    <DisplayName("Despatch")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <Required(ErrorMessage:="Despatch is required")>
    <UIHint("DDLDespatchs")>
    <RadListFilter(True)>
    Public Property DespatchId() As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Cached Despatch object. It is kept between reads and reloaded only when its ID no longer
    ''' equals DespatchId.
    ''' </summary>
    Private _despatch As Despatch
    ''' <summary>
    ''' On the first read the cache gets a blank Despatch from AddNew. After that, if the cached ID
    ''' differs from DespatchId, -1 resets it to blank and any other value opens that record: when
    ''' DespatchId moves from 12 to 15, the cached ID 12 no longer matches and OpenRecord(15) runs.
    ''' If the open fails, the cache is cleared before the throw, so the next read tries again
    ''' instead of returning the object that failed to open.
    ''' </summary>
    Public ReadOnly Property Despatch() As Despatch
        Get
            If _despatch Is Nothing Then
                _despatch = New Despatch(mSysArgs, mDbTransaction)
                _despatch.AddNew()
            End If
            With _despatch
                If CInt(.ID) <> DespatchId Then
                    If DespatchId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(DespatchId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _despatch = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _despatch
        End Get
    End Property

    <DisplayName("Operational Cost Type")>
    <RadPropertyKey(TABLE_NAME, "SundryCostTypeId")>
    <Required(ErrorMessage:="Operational Cost Type is required")>
    <UIHint("DDLSundryCostTypes")>
    <RadListFilter(True)>
    Public Property SundryCostTypeId() As Integer
        Get
            Return mDataRow("SundryCostTypeId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("SundryCostTypeId") = Value
        End Set
    End Property

    Private _sundryCostType As SundryCostType
    ''' <summary>
    ''' Built the same way as Despatch, but keyed on SundryCostTypeId. ValidateRecord reads its
    ''' ChargeMethodId and CostAnalysisTypeId, so a cost type id that cannot be opened makes
    ''' validation throw an ApplicationException rather than return a validation result.
    ''' </summary>
    Public ReadOnly Property SundryCostType() As SundryCostType
        Get
            If _sundryCostType Is Nothing Then
                _sundryCostType = New SundryCostType(mSysArgs, mDbTransaction)
                _sundryCostType.AddNew()
            End If
            With _sundryCostType
                If CInt(.ID) <> SundryCostTypeId Then
                    If SundryCostTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(SundryCostTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _sundryCostType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _sundryCostType
        End Get
    End Property

    ''' <summary>
    ''' Amount is the rate: FetchList multiplies it by Quantity to give Total. Together with
    ''' DespatchId, SundryCostTypeId and GlCode it makes up the key that the uniqueness checks
    ''' compare.
    ''' </summary>
    <DisplayName("Rate")>
    <RadPropertyKey(TABLE_NAME, "Amount")>
    <StringLength(12)>
    <Required(ErrorMessage:="Rate is required")>
    Public Property Amount() As Decimal
        Get
            Return mDataRow("Amount")
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("Amount") = Value
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As Date)
            ' When the setter receives Nothing it stores EmptyDateValue, so RecordIsDeleted
            ' becomes True only for a real date that differs from EmptyDateValue.
            If Value = Nothing Then
                Value = EmptyDateValue
            End If
            RecordIsDeleted = (Value <> EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' There is no setter. AddNew stamps Date.Now locally, but the column is left out of
            ' the INSERT, so this class never writes that stamp to the table.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' The row version used for optimistic concurrency; DBNull reads as Nothing. An update
            ' sends it as an InputOutput parameter, and every successful save replaces it with the
            ' value the database returns.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    ''' <summary>
    ''' Quantity is required only when the cost type's charge method is not in
    ''' SaleRelatedChargeMethods and SkipZeroQuantityValidation is False.
    ''' </summary>
    <DisplayName("Quantity")>
    <RadPropertyKey(TABLE_NAME, "Quantity")>
    <StringLength(12)>
    Public Property Quantity() As Decimal
        Get
            Return mDataRow("Quantity")
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("Quantity") = Value
        End Set
    End Property

    <DisplayName("Gst Applicable")>
    <RadPropertyKey(TABLE_NAME, "GstApplicable")>
    <UIHint("CheckBox")>
    Public Property GstApplicable() As Boolean
        Get
            Return mDataRow("GstApplicable")
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("GstApplicable") = Value
        End Set
    End Property

    <DisplayName("Vendor")>
    <RadPropertyKey(TABLE_NAME, "VendorId")>
    <Required(ErrorMessage:="Vendor is required")>
    <UIHint("DDLVendors")>
    <RadListFilter(True)>
    Public Property VendorId() As Integer
        Get
            Return mDataRow("VendorId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("VendorId") = Value
        End Set
    End Property

    Private _vendor As Vendor
    ''' <summary>
    ''' Follows the same lazy open-and-compare pattern as Despatch, keyed on VendorId, whose default
    ''' is -1.
    ''' </summary>
    Public ReadOnly Property Vendor() As Vendor
        Get
            If _vendor Is Nothing Then
                _vendor = New Vendor(mSysArgs, mDbTransaction)
                _vendor.AddNew()
            End If
            With _vendor
                If CInt(.ID) <> VendorId Then
                    If VendorId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(VendorId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _vendor = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _vendor
        End Get
    End Property

    <DisplayName("Comment")>
    <RadPropertyKey(TABLE_NAME, "Comment")>
    <StringLength(50)>
    Public Property Comment() As String
        Get
            Return mDataRow("Comment")
        End Get
        Set(ByVal Value As String)
            ' Microsoft.VisualBasic Trim returns an empty string for Nothing, so assigning Nothing
            ' here stores "" rather than DBNull. InvoiceNum, Reference and GlCode work the same
            ' way.
            mDataRow("Comment") = Trim(Value)
        End Set
    End Property

    <DisplayName("Vendor Invoice Number")>
    <RadPropertyKey(TABLE_NAME, "InvoiceNum")>
    <StringLength(50)>
    Public Property InvoiceNum() As String
        Get
            Return mDataRow("InvoiceNum")
        End Get
        Set(ByVal Value As String)
            mDataRow("InvoiceNum") = Trim(Value)
        End Set
    End Property

    <DisplayName("Vendor Due Date")>
    <RadPropertyKey(TABLE_NAME, "InvoiceDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property InvoiceDate() As Date
        Get
            ' Unlike DeletedDate, this setter stores the value exactly as given, Nothing included;
            ' a new row starts at EmptyDateValue.
            Return mDataRow("InvoiceDate")
        End Get
        Set(ByVal Value As Date)
            mDataRow("InvoiceDate") = Value
        End Set
    End Property

    <DisplayName("Paid")>
    <RadPropertyKey(TABLE_NAME, "Paid")>
    <UIHint("CheckBox")>
    Public Property Paid() As Boolean
        Get
            Return mDataRow("Paid")
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("Paid") = Value
        End Set
    End Property

    <DisplayName("Reference")>
    <RadPropertyKey(TABLE_NAME, "Reference")>
    <StringLength(50)>
    Public Property Reference() As String
        Get
            Return mDataRow("Reference")
        End Get
        Set(ByVal Value As String)
            mDataRow("Reference") = Trim(Value)
        End Set
    End Property

    <DisplayName("Charge To Customer")>
    <RadPropertyKey(TABLE_NAME, "ChargeToCustomer")>
    <UIHint("CheckBox")>
    Public Property ChargeToCustomer() As Boolean
        Get
            ' ChargeToCustomer and CreditToCustomer are both refused by ValidateRecord for
            ' sale-related or product-cost types. The report method keeps only rows that have at
            ' least one of them set.
            Return mDataRow("ChargeToCustomer")
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("ChargeToCustomer") = Value
        End Set
    End Property

    <DisplayName("Vendor Rate")>
    <RadPropertyKey(TABLE_NAME, "VendorRate")>
    <StringLength(12)>
    Public Property VendorRate() As Decimal
        Get
            Return mDataRow("VendorRate")
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("VendorRate") = Value
        End Set
    End Property

    <DisplayName("Exported")>
    <RadPropertyKey(TABLE_NAME, "Exported")>
    <UIHint("CheckBox")>
    Public Property Exported() As Boolean
        Get
            Return mDataRow("Exported")
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("Exported") = Value
        End Set
    End Property

    <DisplayName("Credit To Customer")>
    <RadPropertyKey(TABLE_NAME, "CreditToCustomer")>
    <UIHint("CheckBox")>
    Public Property CreditToCustomer() As Boolean
        Get
            Return mDataRow("CreditToCustomer")
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("CreditToCustomer") = Value
        End Set
    End Property

    <DisplayName("GLCode")>
    <RadPropertyKey(TABLE_NAME, "GLCode")>
    <StringLength(50)>
    <Required(ErrorMessage:="GLCode is required")>
    Public Property GlCode() As String
        Get
            ' GlCode is the fourth field of the uniqueness key, next to DespatchId,
            ' SundryCostTypeId and Amount.
            Return mDataRow("GLCode")
        End Get
        Set(ByVal Value As String)
            mDataRow("GLCode") = Trim(Value)
        End Set
    End Property

#End Region

#End Region

#Region "Business Object Methods"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' The base class calls this to get filter arguments of this class's own type, including
        ' its default DeletedDate parameter.
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Turns a property named in a member expression into its column. Apart from ID, which maps to
    ''' DespatchSundryCostId, only DespatchId and GlCode change spelling (DespatchID, GLCode). Any
    ''' other member, such as the Despatch or Vendor lookup properties, throws
    ''' NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        'ensure that you have imports System.Reflection
        Dim myProperty As String = m.Name
        Select Case myProperty
            Case "ID"
                Return "DespatchSundryCostId"
            Case "DespatchId" : Return DISPLAY_FIELDNAME
            Case "SundryCostTypeId" : Return "SundryCostTypeId"
            Case "Amount" : Return "Amount"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case "Quantity" : Return "Quantity"
            Case "GstApplicable" : Return "GstApplicable"
            Case "VendorId" : Return "VendorId"
            Case "Comment" : Return "Comment"
            Case "InvoiceNum" : Return "InvoiceNum"
            Case "InvoiceDate" : Return "InvoiceDate"
            Case "Paid" : Return "Paid"
            Case "Reference" : Return "Reference"
            Case "ChargeToCustomer" : Return "ChargeToCustomer"
            Case "VendorRate" : Return "VendorRate"
            Case "Exported" : Return "Exported"
            Case "CreditToCustomer" : Return "CreditToCustomer"
            Case "GlCode" : Return "GLCode"
            Case Else : Throw New NotSupportedException("Using the property '" & myProperty & "' in filter expressions is not supported.")
        End Select
    End Function
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property
#Region "Overridden Methods"

    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    'Overrides BaseBusinessClass.UniqueDescription
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' Joins five parts with ", ": despatch description, cost type description, amount, GL
            ' code and despatch reference. The builder is empty at the first length check, so no
            ' separator comes first; at every later check text is already present, so a separator
            ' is added even when the part before it was empty. With parts D1, Freight, 12.5, 400
            ' and R9 the result is "D1, Freight, 12.5, 400, R9". Reading this property opens
            ' Despatch and SundryCostType, so it can query the database and throw.
            Dim sbDesc As New StringBuilder()
            If sbDesc.Length > 0 Then
                sbDesc.Append(", ")
            End If
            sbDesc.Append(Me.Despatch.UniqueDescription)
            If sbDesc.Length > 0 Then
                sbDesc.Append(", ")
            End If
            sbDesc.Append(Me.SundryCostType.UniqueDescription)
            If sbDesc.Length > 0 Then
                sbDesc.Append(", ")
            End If
            sbDesc.Append(Amount)
            If sbDesc.Length > 0 Then
                sbDesc.Append(", ")
            End If
            sbDesc.Append(GlCode)
            If sbDesc.Length > 0 Then
                sbDesc.Append(", ")
            End If
            sbDesc.Append(Despatch.DespatchRef.ToString())
            Return sbDesc.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Overrides BaseBusinessClass.FindMember
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            ' FindMember and DisplayMember point at DespatchID, while ValueMember and
            ' PrimaryKeyFieldName point at DespatchSundryCostId. Lists therefore show the despatch
            ' id but bind to the cost line key.
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "DespatchSundryCostId"
        End Get
    End Property

    ''' <summary>
    ''' Overrides BaseBusinessClass.ValueMember
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "DespatchSundryCostId"
        End Get
    End Property

    ''' <summary>
    ''' Overrides BaseBusinessClass.DisplayMember
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Overrides BaseBusinessClass.TableName
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Overrides BaseBusinessClass.ObjectHasBeenUpdated
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

    ''' <summary>
    ''' Overrides BaseBusinessClass.AddNew()
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub AddNew()
        ' Replaces mDataRow with a new row, so every field falls back to its mDataTableInit
        ' default: key 0, foreign ids -1, numbers 0, strings "". OldId 0 and mbIsNew True make the
        ' next save an INSERT. The cached lookup objects keep their old IDs until the next read
        ' compares them.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = EmptyDateValue
    End Sub

    ''' <summary>
    ''' Overrides BaseBusinessClass.clone()
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Clone()
        ' Keeps every field of the current row but clears the key and OldId and marks the record
        ' as new, so the next save inserts a copy. The copy has the same DespatchId,
        ' SundryCostTypeId, Amount and GlCode as its source, so ValidateRecordUsingDatabase counts
        ' the source as a duplicate unless one of those fields is changed or SkipDbUniquesness is
        ' set.
        mbIsNew = True
        OldId = 0
        mDataRow("DespatchSundryCostId") = 0
    End Sub

    ''' <summary>
    ''' Overrides BaseBusinessClass.recordExists(filterArgs)
    ''' </summary>
    ''' <param name="filterArgs">an object reference for filter arguments having implemented IFilterArguments</param>
    ''' <returns>True if the record exists</returns>
    ''' <remarks>Note that there is an overload for simpler use with one primary key e.g. string</remarks>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function


    ''' <summary>
    ''' Overrides BaseBusinessClass.recordExists
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull returns False without a query. Any other value becomes an Id filter and goes to
        ' the overload that takes filter arguments.
        If IsDBNull(value) Then
            Return False
        End If
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id = value
        End With
        RecordExists = RecordExists(args)
    End Function

    ''' <summary>
    ''' Overrides BaseBusinessClass.InitDataRow
    ''' </summary>
    ''' <param name="dataRow"></param>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway instance is created only to get a blank row with this table's schema. That
        ' row, the caller's row and the full field list are then passed to the base overload.
        Dim dt As New DespatchSundryCost(mSysArgs, mDbTransaction)
        Dim row As System.Data.DataRow = dt.mDataTable.NewRow
        InitDataRow(dataRow, row, FieldNames.ToArray())
    End Sub

    ''' <summary>
    ''' Get the despatchId record using the passed value. 
    ''' An additional test is performed to ensure that the retrieved id is >= 0.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Overrides BaseBusinessClass.OpenRecord
    ''' </summary>
    ''' <param name="value">
    ''' A value passed to open the record.
    ''' </param>
    ''' <returns>
    ''' IMethodResult.Result = IMethodResult.AccessSuccess if the record opened successfully.
    ''' </returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt(Nothing) is 0 in Visual Basic, so Nothing and 0 both return Failed without a query.
        ' A string such as "0" also converts to 0, while a non-numeric string throws
        ' InvalidCastException.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Overrides BaseBusinessClass.OpenRecord
    ''' </summary>
    ''' <param name="filterArgs">
    ''' This must be a DespatchSundryCost.FilterArguments.
    ''' FilterArguments must support OrderBy clause parameter.
    ''' </param>
    ''' <returns>
    ''' IMethodResult.Result = IMethodResult.Success if the record opened successfully.
    ''' </returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Opens by the same four-field key that ValidateRecordUsingDatabase and FetchListTestUnique
    ''' treat as unique; the filters are combined on top of a cleared set.
    ''' </summary>
    Public Function OpenRecordByDespatchIdSundryCostTypeIdAmountGlCode(ByVal despatchId As Integer, ByVal sundryCostTypeId As Integer, ByVal amount As Decimal, ByVal glCode As String) As IMethodResult
        Dim filterArgs As New DespatchSundryCost.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .DespatchId = despatchId
            .SundryCostTypeId = sundryCostTypeId
            .Amount = amount
            .GlCode = glCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Same four-field key as the open method above, but only reports whether a match exists.
    ''' </summary>
    Public Function RecordExistsForDespatchIdSundryCostTypeIdAmountGlCode(ByVal despatchId As Integer, ByVal sundryCostTypeId As Integer, ByVal amount As Decimal, ByVal glCode As String) As Boolean
        Dim filterArgs As New DespatchSundryCost.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .DespatchId = despatchId
            .SundryCostTypeId = sundryCostTypeId
            .Amount = amount
            .GlCode = glCode
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Overrides BaseBusinessClass.SaveRecord
    ''' </summary>
    ''' <returns>
    ''' IMethodResult.Result = IMethodResult.Success if the record saved successfully.
    ''' </returns>
    ''' <remarks>
    ''' Implements basic business rules for intrinsic validations.</remarks>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' For Http and SoapClient clients the whole save is handed to DalvaVanProvider, so none of the
    ''' local validation, audit or stored-cost queueing below runs in this process. The local path
    ''' runs in a fixed order: validate, check the database, skip if unchanged, execute, read back
    ''' the key and version, audit, accept, broadcast, queue, and only then mark the object as
    ''' saved.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim iSaveResult As IMethodResult = New MethodResult()
        Dim iRecordEvent As IObjectEvents.zalbeRexAction

        ' The action is fixed from mbIsNew before anything runs, so the audit and the broadcast
        ' both report insert for a new record, even though mbIsNew is cleared later.
        If mbIsNew Then
            iRecordEvent = IObjectEvents.zalbeRexAction.insert
        Else
            iRecordEvent = IObjectEvents.zalbeRexAction.update
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Http, ISystemArguments.ClientTypeIndex.SoapClient
                Dim oResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, oResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(iRecordEvent, Me.ID)
                    End If
                    oResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    oResult.Result = IMethodResult.MethodResultStatus.DataProviderSaveRecordError
                End If
                Return oResult
            Case Else
                ' ReOpenRequired is cleared at the start and set again only when the UPDATE
                ' touches no row, so callers can tell a concurrency miss from other failures.
                ReOpenRequired = False
                Dim validationResults As List(Of IValidateRecordResult) = ValidateRecord()
                ' The database checks run even when the in-memory checks found errors, so one call
                ' returns both kinds together. All validation also runs before the HasChanges
                ' test, so an unchanged record can still fail on a duplicate or a stale timestamp.
                ValidateRecordUsingDatabase(validationResults)
                If validationResults.Count > 0 Then Return New MethodResult(validationResults)
                ' When nothing has changed, the method returns Success with no SQL, no audit, no
                ' broadcast and no stored-cost queueing.
                If Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    ' mbIsNew is passed as bIsInsert, so the SQL statement and the direction of
                    ' the ConcurTimeStamp parameter agree.
                    Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' The UPDATE matches on both id and version. Zero rows affected means the row
                    ' was changed or removed after it was read, and the caller gets
                    ' ConcurrencyError with ReOpenRequired set.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If

                    If mbIsNew Then
                        ' The new key comes from the ReturnId output, which the INSERT batch sets
                        ' from SCOPE_IDENTITY(); for an update, ReturnId is just the WhereId
                        ' value.
                        mDataRow("DespatchSundryCostId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If
                    ' FieldNames.ConcurTimeStamp is a non-empty constant, so the new row version
                    ' is copied back on every save, and the next UPDATE's version match uses it.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    ' Write the audit record
                    SaveRecordAudit(iRecordEvent)

                    ' Makes the row's current values its original ones, so the DataRow has no
                    ' pending changes after the save.
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Broadcast(iRecordEvent, ID)
                    End If

                    ' Call the method to queue the Stored Cost calculations
                    Dim scQueue = New BusinessObjectHelpers.StoredCostsProcessQueue(mSysArgs, mDbTransaction)
                    ' Queues stored-cost work for this line's despatch in the same transaction. If
                    ' this throws, the Catch reports a save error even though the INSERT or UPDATE
                    ' has already run on the transaction, and mbIsNew is still True.
                    scQueue.QueueDespatchPalletLines({Me.DespatchId})

                    ' OldId is set only after success. CreateUpdateDbCommand and
                    ' IsTimeStampCurrent match on OldId, so a newly inserted record can be updated
                    ' only after this point.
                    OldId = ID
                    mbIsNew = False
                    iSaveResult.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Any exception becomes an error result with a fixed message; ReOpenRequired
                    ' stays False in that case.
                    iSaveResult = New MethodResult("Error Saving Despatch Sundry Cost", ex)
                End Try
                Return iSaveResult
        End Select

    End Function

    ''' <summary>
    ''' For local clients, each checked key that has no row leads to AddNew and SaveRecord(False),
    ''' which inserts a row whose id comes from the database identity. Each unchecked key that has a
    ''' row is deleted by id filter with warnings ignored and no broadcast. Processing stops at the
    ''' first failure and returns it; rows already handled stay as they are.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Http, ISystemArguments.ClientTypeIndex.SoapClient
                Dim oResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, oResult.ErrorMessage) Then
                    oResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    oResult.Result = IMethodResult.MethodResultStatus.DataProviderSaveRecordError
                End If
                Return oResult
            Case Else
                Dim despatchSundryCostId As Integer = parentId
                Dim args As New FilterArguments
                With args
                    Dim key As Integer
                    For intRow As Integer = 0 To checkedValues.Length - 1
                        key = checkedValues(intRow)
                        .ClearFilterParameters()
                        .Id = key
                        If Not RecordExists(args) Then
                            AddNew()
                            Dim result As IMethodResult = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next

                    For intRow As Integer = 0 To unCheckedValues.Length - 1
                        key = unCheckedValues(intRow)
                        .ClearFilterParameters()
                        .Id = key
                        If RecordExists(args) Then
                            ' EnforceDelete is left True on this object after the loop, so later
                            ' deletes and GetDeleteFilterArguments run with it set.
                            EnforceDelete = True
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(args, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' Overrides BaseBusinessClass.SaveRecordDbCommandCreate
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        ' The INSERT or UPDATE is chosen from the mbIsNew field, not from bIsInsert; bIsInsert
        ' only sets the direction of the ConcurTimeStamp parameter, so both must agree, as they do
        ' when SaveRecord passes mbIsNew.
        Dim sqlInsert As System.Data.Common.DbCommand
        If mbIsNew Then
            sqlInsert = CreateInsertDbCommand(myDb)
        Else
            sqlInsert = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, sqlInsert, bIsInsert)
        Return sqlInsert
    End Function

    ''' <summary>
    ''' Overrides BaseBusinessClass.CreateInsertDbCommand
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        ' The column list and the VALUES list must stay in the same order and use the names added
        ' in SaveRecordDbCommandCreateAddParameters. The first column comes from
        ' DISPLAY_FIELDNAME, but its parameter is written out literally as @DespatchID. The key,
        ' CreatedDateTime and ConcurTimeStamp are not inserted.
        Dim sbInsertSQL As New StringBuilder

        sbInsertSQL.Append("INSERT INTO [dbo].[DespatchSundryCost](")
        sbInsertSQL.Append(DISPLAY_FIELDNAME)
        sbInsertSQL.Append(", SundryCostTypeId")
        sbInsertSQL.Append(", Amount")
        sbInsertSQL.Append(", DeletedDate")
        sbInsertSQL.Append(", Quantity")
        sbInsertSQL.Append(", GstApplicable")
        sbInsertSQL.Append(", VendorId")
        sbInsertSQL.Append(", Comment")
        sbInsertSQL.Append(", InvoiceNum")
        sbInsertSQL.Append(", InvoiceDate")
        sbInsertSQL.Append(", Paid")
        sbInsertSQL.Append(", Reference")
        sbInsertSQL.Append(", ChargeToCustomer")
        sbInsertSQL.Append(", VendorRate")
        sbInsertSQL.Append(", Exported")
        sbInsertSQL.Append(", CreditToCustomer")
        sbInsertSQL.Append(", GLCode")
        sbInsertSQL.Append(") VALUES(")
        sbInsertSQL.Append(" @DespatchID")
        sbInsertSQL.Append(", @SundryCostTypeId")
        sbInsertSQL.Append(", @Amount")
        sbInsertSQL.Append(", @DeletedDate")
        sbInsertSQL.Append(", @Quantity")
        sbInsertSQL.Append(", @GstApplicable")
        sbInsertSQL.Append(", @VendorId")
        sbInsertSQL.Append(", @Comment")
        sbInsertSQL.Append(", @InvoiceNum")
        sbInsertSQL.Append(", @InvoiceDate")
        sbInsertSQL.Append(", @Paid")
        sbInsertSQL.Append(", @Reference")
        sbInsertSQL.Append(", @ChargeToCustomer")
        sbInsertSQL.Append(", @VendorRate")
        sbInsertSQL.Append(", @Exported")
        sbInsertSQL.Append(", @CreditToCustomer")
        sbInsertSQL.Append(", @GLCode")
        ' SCOPE_IDENTITY() returns the identity created in the current scope, so rows a trigger
        ' inserts into other tables do not change ReturnId. The same SELECT returns the version
        ' the database gave the new row.
        sbInsertSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchSundryCost] WHERE DespatchSundryCostId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sbInsertSQL.ToString())
    End Function


    ''' <summary>
    ''' Overrides BaseBusinessClass.CreateUpdateDbCommand
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        ' The SET list comes from the base class's SaveRecordUpdateSQLGet. Because the WHERE
        ' matches both OldId and the version read earlier, the update affects no row if another
        ' session has saved since. The trailing SELECT runs either way, but SaveRecord returns
        ' before copying its values when no row was updated.
        Dim sbUpdateSQL As New StringBuilder
        sbUpdateSQL.Append("UPDATE [dbo].[DespatchSundryCost] SET ")
        sbUpdateSQL.Append(SaveRecordUpdateSQLGet())
        sbUpdateSQL.Append(" WHERE DespatchSundryCostId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sbUpdateSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchSundryCost] WHERE DespatchSundryCostId=@WhereId")
        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sbUpdateSQL.ToString())
        ' WhereId is OldId, the id the record was loaded with, so changing ID in memory does not
        ' change which row is updated.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Overrides BaseBusinessClass.SaveRecordDbCommandCreateAddParameters
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <param name="myDbCommand"></param>
    ''' <param name="bIsInsert"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' These parameters are named without the @, while the ConcurTimeStamp parameter below is
        ' added through SqlCommand with the @ written out. Text columns are sent as DbType.String
        ' here, whereas the filters use AnsiString for them.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.DespatchId)
        myDb.AddInParameter(myDbCommand, "SundryCostTypeId", DbType.Int32, Me.SundryCostTypeId)
        myDb.AddInParameter(myDbCommand, "Amount", DbType.Decimal, Me.Amount)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Decimal, Me.Quantity)
        myDb.AddInParameter(myDbCommand, "GstApplicable", DbType.Boolean, Me.GstApplicable)
        myDb.AddInParameter(myDbCommand, "VendorId", DbType.Int32, Me.VendorId)
        myDb.AddInParameter(myDbCommand, "Comment", DbType.String, Me.Comment)
        myDb.AddInParameter(myDbCommand, "InvoiceNum", DbType.String, Me.InvoiceNum)
        myDb.AddInParameter(myDbCommand, "InvoiceDate", DbType.DateTime, Me.InvoiceDate)
        myDb.AddInParameter(myDbCommand, "Paid", DbType.Boolean, Me.Paid)
        myDb.AddInParameter(myDbCommand, "Reference", DbType.String, Me.Reference)
        myDb.AddInParameter(myDbCommand, "ChargeToCustomer", DbType.Boolean, Me.ChargeToCustomer)
        myDb.AddInParameter(myDbCommand, "VendorRate", DbType.Decimal, Me.VendorRate)
        myDb.AddInParameter(myDbCommand, "Exported", DbType.Boolean, Me.Exported)
        myDb.AddInParameter(myDbCommand, "CreditToCustomer", DbType.Boolean, Me.CreditToCustomer)
        myDb.AddInParameter(myDbCommand, "GLCode", DbType.String, Me.GlCode)
        ' The cast to SqlCommand means this only works with SQL Server commands. An insert has no
        ' earlier version, so the parameter is output only. An update sends the old version, which
        ' the WHERE compares, and receives the new one back.
        Dim concurVersion As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            concurVersion.Direction = ParameterDirection.Output
        Else
            concurVersion.Direction = ParameterDirection.InputOutput
            concurVersion.Value = ConcurTimeStamp
        End If
        ' ReturnId is an output on both commands: SCOPE_IDENTITY() after an insert, the WhereId
        ' value after an update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Overrides BaseBusinessClass.ValidateRecord
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' An empty list means the record passed every in-memory rule; each failing rule adds one
        ' result named after its column.
        Dim errors As New List(Of IValidateRecordResult)

        If DespatchId = 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Despatch must be specified."))
        End If
        If SundryCostTypeId = 0 Then
            errors.Add(New ValidateRecordResult("SundryCostTypeId", "Operational Cost Type must be specified."))
        End If
        ' In Visual Basic, comparing a Decimal to Nothing compares it to 0, so a rate of 0 is
        ' reported as missing while 0.01 passes. The Quantity check below works the same way.
        If Amount = Nothing Then
            errors.Add(New ValidateRecordResult("Amount", "Rate must be specified."))
        End If
        If VendorId = 0 Then
            errors.Add(New ValidateRecordResult("VendorId", "Vendor must be specified."))
        End If
        ' Reading SundryCostType here opens that record, and its charge method decides whether
        ' Quantity is required. For a sale-related method, a Quantity of 0 is allowed.
        If (Not ChargeMethod.SaleRelatedChargeMethods.Contains(Me.SundryCostType.ChargeMethodId) AndAlso
            Not Me.SkipZeroQuantityValidation AndAlso
            Me.Quantity = Nothing) Then
            errors.Add(New ValidateRecordResult("Quantity", "Quantity must be specified."))
        End If

        ' For sale-related charge methods or the ProductCost analysis type, both customer flags
        ' must be False. If both are set, both errors are added in the same pass.
        If ChargeMethod.SaleRelatedChargeMethods.Contains(Me.SundryCostType.ChargeMethodId) OrElse Me.SundryCostType.CostAnalysisTypeId = CostAnalysisType.CostAnalysisTypeIndex.ProductCost Then
            If Me.CreditToCustomer Then
                errors.Add(New ValidateRecordResult("CreditToCustomer", "This cost type does not support Credit To Customer."))
            End If

            If Me.ChargeToCustomer Then
                errors.Add(New ValidateRecordResult("ChargeToCustomer", "This cost type does not support Charge To Customer."))
            End If
        End If

        Return errors

    End Function

    ''' <summary>
    ''' Validates the record using the database.
    ''' </summary>
    ''' <param name="errors">A list of errors if any</param>
    ''' <remarks></remarks>
    Protected Overridable Overloads Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' The non-short-circuit And still gives a plain logical result: the duplicate count is
        ' skipped only when SkipDbUniquesness is True and the record is new.
        If Not (SkipDbUniquesness And IsNew) Then
            Dim args As New FilterArguments()
            With args
                .DespatchId = DespatchId
                .SundryCostTypeId = SundryCostTypeId
                .Amount = Amount
                .GlCode = GlCode
                ' Leaves the record's own row out of the count. A new record has ID 0, so for it
                ' no existing row is left out.
                .Id("<>") = CInt(ID)
            End With

            Dim recordCount As Integer
            ' CreateCommand adds the WHERE built from args to this COUNT query; ExecuteScalar
            ' falls back to 0 when the query returns no value.
            Using myDbCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, args, "SELECT COUNT(DespatchSundryCostId) AS Tally FROM [dbo].[DespatchSundryCost] ")
                recordCount = ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, myDbCommand, 0)
            End Using
            If recordCount > 0 Then
                errors.Add(New ValidateRecordResult("DespatchSundryCostId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If

        ' The timestamp check runs whether or not the duplicate count was skipped.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Overrides BaseBusinessClass.IsTimeStampCurrent
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' Check if the time stamps are equal. If they are not equal, the record has been changed since this session retrieved it.
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If
        ' Matches the row by OldId, the id the record was loaded with, together with the version
        ' held in memory; a new record has OldId 0.
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id = OldId
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(args)
    End Function

    ''' <summary>
    ''' Overrides BaseBusinessClass.DeleteRecord
    ''' </summary>
    ''' <param name="value">
    ''' The value of the primary key field for this record.
    ''' </param>
    ''' <returns>
    ''' IMethodResult.Result = IMethodResult.Success if the record was deleted successfully.
    ''' </returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim iDeleteResult As IMethodResult

        ' The record can only be deleted if the Id field is specified...
        If value.Equals(0) Then
            ' value.Equals(0) is true only for a boxed Integer 0. A Long 0 or the string "0"
            ' passes this check and is then refused by OpenRecord, where CInt turns it into 0.
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where DespatchSundryCostId has not been specified.")
        End If

        ' Http and SoapClient clients delegate the delete to DalvaVanProvider, passing
        ' EnforceDelete through.
        Select Case mSysArgs.ClientType
            ' The remote path hands EnforceDelete to the provider and broadcasts only when the
            ' provider reports success.
            Case ISystemArguments.ClientTypeIndex.Http, ISystemArguments.ClientTypeIndex.SoapClient
                Dim oResult As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, oResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.delete, value)
                    End If
                    oResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    oResult.Result = IMethodResult.MethodResultStatus.DataProviderSaveRecordError
                End If
                Return oResult
            Case Else
                Try
                    ' Opening the target loads its row into this object, so after a delete this
                    ' object holds that record's data.
                    iDeleteResult = OpenRecord(value)
                    ' And has the same precedence as AndAlso and is evaluated left to right, so
                    ' the server date is read only after a successful open. The method then
                    ' returns Success without deleting when DeletedDate is earlier than the server
                    ' date and EnforceDelete is False.
                    If iDeleteResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    If iDeleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return iDeleteResult
                    End If
                    ' DeleteRecordOK is called with ignoreWarnings True, whatever the caller
                    ' passed.
                    iDeleteResult = DeleteRecordOK(value, True)
                    If iDeleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return iDeleteResult
                    End If
                    ' In this class DeleteChildren only builds a success result, so this step
                    ' cannot stop the delete.
                    iDeleteResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If iDeleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return iDeleteResult
                    End If

                    Dim scQueue = New BusinessObjectHelpers.StoredCostsProcessQueue(mSysArgs, mDbTransaction)
                    ' The queue uses the DespatchId of the record just opened and is filled before
                    ' the delete command runs, in the same transaction.
                    scQueue.QueueDespatchPalletLines({Me.DespatchId})

                    Dim args As New FilterArguments
                    With args
                        .ClearFilterParameters()
                        .Id = value
                    End With
                    Using myDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(args)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.delete, value)
                    End If

                    iDeleteResult = New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch exception As Exception
                    ' 547 is the SQL Server error number for a constraint conflict; it gets a
                    ' foreign key message from CoreApplication, while any other error gets the
                    ' generic delete message.
                    If TypeOf exception Is SqlClient.SqlException AndAlso CType(exception, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(exception.Message), exception)
                    Else
                        Return New MethodResult("Error Deleting 'Despatch Sundry Cost' Record: " & exception.Message, exception)
                    End If
                End Try
                Return iDeleteResult
        End Select

    End Function

    ''' <summary>
    ''' Overrides BaseBusinessClass.DeleteRecordOK
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="ignoreWarnings"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Starts out as Failed. For remote clients the provider fills in the messages and decides
        ' the result.
        Dim iDeleteOKResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Http, ISystemArguments.ClientTypeIndex.SoapClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, iDeleteOKResult.ErrorMessage, iDeleteOKResult.WarningMessage, ignoreWarnings) Then
                    iDeleteOKResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    iDeleteOKResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return iDeleteOKResult
            Case Else
                Dim sClassNameAsWords As String = Me.ClassNameAsWords
                ' For local clients, only the messages this new result starts with are checked:
                ' any error message returns it, then ignoreWarnings returns Success, then any
                ' warning returns it, and otherwise the result is set to Success.
                If Len(iDeleteOKResult.ErrorMessage) > 0 Then
                    Return iDeleteOKResult
                End If
                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If
                If Len(iDeleteOKResult.WarningMessage) > 0 Then
                    Return iDeleteOKResult
                End If

                iDeleteOKResult.Result = IMethodResult.MethodResultStatus.Success

                Return iDeleteOKResult
        End Select

    End Function

    ''' <summary>
    ''' Overrides BaseBusinessClass.DeleteRecordsByIds
    ''' allowEnforcedDelete must be set to True when permanently deleting records.
    ''' </summary>
    ''' <param name="ids"></param>
    ''' <param name="broadCastEvents"></param>
    ''' <param name="ignoreWarnings"></param>
    ''' <param name="allowEnforcedDelete">If True, then any enforced delete flag on the object being deleted will be honored i.e. DeleteRecord will be called with the EnforceFlag set otherwise the record is marked as deleted</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The template instance is built from mSysArgs alone, without mDbTransaction.
        Return DeleteRecordsByIds(New DespatchSundryCost(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' Overrides BaseBusinessClass.DeleteAllRecords
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A new FilterArguments holds only the DeletedDate parameter its constructor adds, so the
        ' delete covers every row that parameter matches.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    ''' <summary>
    ''' Overrides BaseBusinessClass.DeleteChildren
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="broadCastEvents"></param>
    ''' <param name="ignoreWarnings"></param>
    ''' <returns>
    ''' IMethodResult.Result = IMethodResult.Success if the record was deleted successfully.
    ''' </returns>
    ''' <remarks></remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim iDeleteResult As IMethodResult

        Try
            iDeleteResult = New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch exception As Exception
            Return New MethodResult("Error deleting child records for Despatch Sundry Cost", exception)
        End Try
        Return iDeleteResult
    End Function

    ''' <summary>
    ''' When EnforceDelete is set, ClearFilterParameters runs on the new arguments before the caller
    ''' adds its one filter. Otherwise they keep what the constructor added, including the default
    ''' DeletedDate parameter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim args As New FilterArguments
        If EnforceDelete Then
            args.ClearFilterParameters()
        End If
        Return args
    End Function

    Public Function DeleteRecordsByDespatchId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.DespatchId = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsBySundryCostTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.SundryCostTypeId = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByVendorId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.VendorId = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' FieldNames.DeletedDate is a non-empty constant, so this block runs. A separate instance is
    ''' opened, its DeletedDate is cleared and it is saved with full validation, so a live duplicate
    ''' blocks reactivation. The date passed to the children is one minute before the stored one: a
    ''' line deleted at 10:30 passes 10:29. Any failure throws InvalidOperationException with the
    ''' result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length <> 0 Then
            Dim costLine As New DespatchSundryCost(mSysArgs, mDbTransaction)
            Dim result As IMethodResult = costLine.OpenRecord(value)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(result.ErrorMessage)
            End If
            Dim originalDeletedDate As Date = costLine.DeletedDate.AddMinutes(-1)
            costLine.DeletedDate = EmptyDateValue
            result = costLine.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(result.ErrorMessage)
            End If
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    ''' <summary>
    ''' Does nothing in this class, so reactivation touches only the cost line itself.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

#End Region

#Region "List Methods"

    ''' <summary>
    ''' Reads all twenty columns through OpenRecordSelect, with the filters passed to CreateCommand
    ''' separately. Each result row becomes its own instance that shares the system arguments and
    ''' transaction and is loaded through OpenRecordByDataRow.
    ''' </summary>
    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of DespatchSundryCost)
        Dim costLines As New List(Of DespatchSundryCost)
        Dim resultTable As DataTable
        Dim costLine As DespatchSundryCost
        Dim selectSql As String = FieldNames.OpenRecordSelect
        Dim whereSql As String = String.Empty
        Using myDbCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql)
            resultTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each row As DataRow In resultTable.Rows
            costLine = New DespatchSundryCost(mSysArgs, mDbTransaction)
            costLine.OpenRecordByDataRow(row)
            costLines.Add(costLine)
        Next
        Return costLines
    End Function

    ''' <summary>
    ''' The SQL has already run by the time this returns. AsQueryable over an array gives an
    ''' in-memory query, so LINQ operators applied by the caller filter objects in memory rather
    ''' than in SQL.
    ''' </summary>
    Public Function DespatchSundryCosts() As IQueryable(Of DespatchSundryCost)
        Return DespatchSundryCosts(New FilterArguments)
    End Function

    Private Function DespatchSundryCosts(ByVal filterArgs As IFilterArguments) As IQueryable(Of DespatchSundryCost)
        Dim costLines As New List(Of DespatchSundryCost)
        Dim resultTable As DataTable
        Dim costLine As DespatchSundryCost
        Dim selectSql As String = FieldNames.OpenRecordSelect
        Dim whereSql As String = String.Empty
        Using myDbCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql)
            resultTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each row As DataRow In resultTable.Rows
            costLine = New DespatchSundryCost(mSysArgs, mDbTransaction)
            costLine.OpenRecordByDataRow(row)
            costLines.Add(costLine)
        Next
        Return costLines.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported; any other value throws
    ''' NotImplementedException. Visual Basic string comparison treats Nothing as equal to "", so
    ''' Nothing also takes the first branch.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim selectSql As String
        Dim orderBySql As String
        Dim groupBySql As String
        Dim whereSql As String
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Http, ISystemArguments.ClientTypeIndex.SoapClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        groupBySql = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE text comes from CreateWhereFromArrayList, and the same filterArgs are
                ' passed to CreateCommand with it.
                whereSql = CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, orderBySql, groupBySql)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns two columns, ID and the despatch reference shown as Despatch, sorted by DespatchRef.
    ''' The same OptionalStringArgument rule as ListAsDataTable applies.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim selectSql As String
        Dim orderBySql As String
        Dim groupBySql As String
        Dim whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                orderBySql = ""
                selectSql = "SELECT  [dbo].[DespatchSundryCost].DespatchSundryCostId As [ID], [dbo].[Despatch].DespatchRef AS [Despatch] FROM [dbo].[DespatchSundryCost]  LEFT OUTER JOIN [dbo].[Despatch] ON [dbo].[DespatchSundryCost].DespatchID = [dbo].[Despatch].DespatchID"
                orderBySql = " ORDER BY dbo.Despatch.DespatchRef ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' Uses the same four-field key as the database uniqueness check, running the column names
    ''' through GetMappedFieldNames before comparing rows in datTable.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFields() As String = {DISPLAY_FIELDNAME, "SundryCostTypeId", "Amount", "GLCode"}
        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' Nothing becomes a new FilterArguments, which carries the default DeletedDate parameter. The
    ''' INNER JOINs drop any line whose despatch, cost type, charge method or vendor row is missing,
    ''' unlike the outer joins in LIST_SQL. Total is Amount times Quantity cast to DECIMAL(18,4):
    ''' 12.5 times 3 gives 37.5000. The one-argument overload passes an empty ORDER BY.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Dim selectSql As String
        Dim groupBySql As String
        Dim whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                selectSql = "SELECT [dbo].[DespatchSundryCost].DespatchSundryCostId AS [ID], [dbo].[Despatch].DespatchID, [dbo].[Despatch].DespatchRef AS [Despatch], [dbo].[SundryCostType].SundryCostTypeId, [dbo].[SundryCostType].SundryCostTypeDescription AS [Operational Cost Type], ChargeMethod.ChargeMethodId, ChargeMethod.ChargeMethodDescription, [dbo].[DespatchSundryCost].Amount AS [Rate], [dbo].[DespatchSundryCost].Quantity AS [Quantity], [dbo].[DespatchSundryCost].GstApplicable AS [Gst Applicable], CAST(DespatchSundryCost.Amount * DespatchSundryCost.Quantity AS DECIMAL(18,4)) AS [Total], [dbo].[DespatchSundryCost].DeletedDate AS [Deleted Date], [dbo].[DespatchSundryCost].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[Vendor].VendorId, [dbo].[Vendor].VendorCode AS [Vendor], [dbo].[DespatchSundryCost].InvoiceNum AS [Vendor Invoice Number], [dbo].[DespatchSundryCost].InvoiceDate AS [Vendor Due Date], [dbo].[DespatchSundryCost].VendorRate AS [Vendor Rate], [dbo].[DespatchSundryCost].Comment AS [Comment], [dbo].[DespatchSundryCost].Paid AS [Paid], [dbo].[DespatchSundryCost].Reference AS [Reference], [dbo].[DespatchSundryCost].ChargeToCustomer AS [Charge To Customer], [dbo].[DespatchSundryCost].Exported AS [Exported], [dbo].[DespatchSundryCost].CreditToCustomer AS [Credit To Customer], [dbo].[SundryCostType].AccountingCode AS [Accounting Code], [dbo].[SundryCostType].AccountingTaxType AS [Accounting Tax Type], [dbo].[SundryCostType].AlternateAccountingCode AS [Alternate Accounting Code], [dbo].[SundryCostType].AlternateAccountingTaxType AS [Alternate Accounting Tax Type], [dbo].[DespatchSundryCost].GLCode AS [GLCode], [dbo].[SundryCostType].AllowManualQuantity FROM [dbo].[DespatchSundryCost]  INNER JOIN dbo.[Despatch] ON [dbo].[DespatchSundryCost].[DespatchID] = dbo.[Despatch].[DespatchID] INNER JOIN dbo.[SundryCostType] ON [dbo].[DespatchSundryCost].[SundryCostTypeId] = dbo.[SundryCostType].[SundryCostTypeId] INNER JOIN dbo.[ChargeMethod] ON [dbo].[SundryCostType].[ChargeMethodId] = [dbo].[ChargeMethod].[ChargeMethodId] INNER JOIN dbo.[Vendor] ON [dbo].[DespatchSundryCost].[VendorId] = dbo.[Vendor].[VendorId]"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' For local clients no fetch name is handled, so every call throws NotImplementedException
    ''' naming the fetch and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Http, ISystemArguments.ClientTypeIndex.SoapClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' For local clients every method name returns False and puts the unsupported name into errmsg.
    ''' The DataSet overload below works the same way.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Http, ISystemArguments.ClientTypeIndex.SoapClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Http, ISystemArguments.ClientTypeIndex.SoapClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    Public Function ListAsDespatchSundryCosts() As List(Of DespatchSundryCost)
        ' Passes Nothing as the filter arguments, so no FilterArguments object, and none of its
        ' default parameters, is built for this query.
        Return ListAsDespatchSundryCosts(Nothing)
    End Function

    Private Function ListAsDespatchSundryCosts(ByVal filterArgs As IFilterArguments) As List(Of DespatchSundryCost)
        Dim costLines As New List(Of DespatchSundryCost)
        Dim resultTable As DataTable
        Dim costLine As DespatchSundryCost
        Dim selectSql As String = FieldNames.OpenRecordSelect
        Dim whereSql As String = String.Empty
        Using myDbCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql)
            resultTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each row As DataRow In resultTable.Rows
            costLine = New DespatchSundryCost(mSysArgs, mDbTransaction)
            costLine.OpenRecordByDataRow(row)
            costLines.Add(costLine)
        Next
        Return costLines
    End Function

    ''' <summary>
    ''' Only the columns named in propertyList are requested from the base class; each returned row
    ''' is loaded into its own instance.
    ''' </summary>
    Public Function ListAsDespatchSundryCostsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of DespatchSundryCost)
        Dim costLines As New List(Of DespatchSundryCost)
        Dim resultTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim costLine As DespatchSundryCost
        For Each row As DataRow In resultTable.Rows
            costLine = New DespatchSundryCost(mSysArgs, mDbTransaction)
            costLine.OpenRecordByDataRow(row)
            costLines.Add(costLine)
        Next
        Return costLines
    End Function

    ''' <summary>
    ''' Each of the lookup methods from here on combines one equality filter with DeletedDate &gt;=
    ''' the given date. They differ only in what they return: IQueryable, DataTable, a list of
    ''' objects or a combo table. The RecordCount methods use the same pair of filters.
    ''' </summary>
    Public Function DespatchSundryCostsByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of DespatchSundryCost)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.DespatchId = value
        Return DespatchSundryCosts(args)
    End Function

    Public Function ListAsDataTableByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.DespatchId = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsDespatchSundryCostsByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of DespatchSundryCost)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.DespatchId = value
        Return ListAsDespatchSundryCosts(args)
    End Function

    Public Function FetchListForComboControlByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.DespatchId = value
        Return FetchListForComboControl(args)
    End Function

    Public Function DespatchSundryCostsBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of DespatchSundryCost)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.SundryCostTypeId = value
        Return DespatchSundryCosts(args)
    End Function

    Public Function ListAsDataTableBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.SundryCostTypeId = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsDespatchSundryCostsBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of DespatchSundryCost)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.SundryCostTypeId = value
        Return ListAsDespatchSundryCosts(args)
    End Function

    Public Function FetchListForComboControlBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.SundryCostTypeId = value
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' The DeletedDate methods from here set no other filter, so they return every row whose
    ''' DeletedDate is on or after the given value.
    ''' </summary>
    Public Function DespatchSundryCostsByDeletedDate(ByVal value As Date) As IQueryable(Of DespatchSundryCost)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return DespatchSundryCosts(args)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsDespatchSundryCostsByDeletedDate(ByVal value As Date) As List(Of DespatchSundryCost)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsDespatchSundryCosts(args)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return FetchListForComboControl(args)
    End Function

    Public Function DespatchSundryCostsByVendorId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of DespatchSundryCost)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.VendorId = value
        Return DespatchSundryCosts(args)
    End Function

    Public Function ListAsDataTableByVendorId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.VendorId = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsDespatchSundryCostsByVendorId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of DespatchSundryCost)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.VendorId = value
        Return ListAsDespatchSundryCosts(args)
    End Function

    Public Function FetchListForComboControlByVendorId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.VendorId = value
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' Counts through the base RecordCount with the same two filters used by the list methods.
    ''' </summary>
    Public Function RecordCountByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.DespatchId = value
        Return RecordCount(args)
    End Function

    Public Function RecordCountBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.SundryCostTypeId = value
        Return RecordCount(args)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return RecordCount(args)
    End Function

    Public Function RecordCountByVendorId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.VendorId = value
        Return RecordCount(args)
    End Function

#End Region

#End Region

End Class

''' <summary>
''' A class to describe the fields used for a filter expression.
''' </summary>
''' <remarks>
''' Inherits from the base class.
''' </remarks>
''' <example>
''' Dim args As New FilterArguments
''' ' Set arguments
''' With args
'''     .Id = 271  ' this is a property of FilterArguments.
''' End With
''' 
''' </example>
Partial Public Class DespatchSundryCost

#Region "FilterArguments"

    ''' <summary>
    ''' Each property's getter reads the stored filter value for a column, with a default when none
    ''' is set. Its setter records the column, DbType, value and an operator that defaults to "=",
    ''' so args.Id("&lt;&gt;") = -1 builds a not-equal filter. The constructor adds a DeletedDate
    ''' parameter, so every query built from a new instance carries it unless cleared.
    ''' </summary>
    <DefaultMember("SundryCostTypeIds")>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            MyBase.New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        ''' <summary>
        ''' The setter filters the SundryCostTypeId column with the whole list and passes
        ''' "SundryCostTypeIds" as both trailing names. The getter reads it back under that name,
        ''' while DespatchIds and Ids read back under their column names.
        ''' </summary>
        Public Property SundryCostTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return Me.GetFilterValue(TABLE_NAME, "SundryCostTypeIds", New List(Of Integer))
            End Get
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "SundryCostTypeId", DbType.Int32, value, arithOperator, "SundryCostTypeIds", "SundryCostTypeIds")
            End Set
        End Property

        Public Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return Me.GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, New List(Of Integer))
            End Get
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' FetchParentIds sets this with up to 1000 ids per batch.
        ''' </summary>
        Public Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return Me.GetFilterValue(TABLE_NAME, "DespatchSundryCostId", New List(Of Integer))
            End Get
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "DespatchSundryCostId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Returns 0 when no id filter has been set.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "DespatchSundryCostId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "DespatchSundryCostId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SundryCostTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "SundryCostTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SundryCostTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Amount, Quantity and VendorRate filters use DbType.Decimal and default to 0D when unset.
        ''' </summary>
        Public Property Amount(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(TABLE_NAME, "Amount", 0D)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "Amount", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing when no DeletedDate filter is set; the ByX list methods set it with
        ''' "&gt;=".
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The date range helpers pass the range to SetDateRange on the one column, instead of
        ''' making two separate operator calls.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(TABLE_NAME, "Quantity", 0D)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(TABLE_NAME, "GstApplicable", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "GstApplicable", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property VendorId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, "VendorId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "VendorId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The string filters are typed AnsiString, while the save command sends the same columns
        ''' as DbType.String.
        ''' </summary>
        Public Property Comment(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "Comment", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Comment", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property InvoiceNum(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "InvoiceNum", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "InvoiceNum", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "InvoiceDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "InvoiceDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub InvoiceDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "InvoiceDate", fromDate, toDate)
        End Sub

        Public Property Paid(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(TABLE_NAME, "Paid", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "Paid", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property Reference(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "Reference", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Reference", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ChargeToCustomer(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(TABLE_NAME, "ChargeToCustomer", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "ChargeToCustomer", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property VendorRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(TABLE_NAME, "VendorRate", 0D)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "VendorRate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(TABLE_NAME, "Exported", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "Exported", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property CreditToCustomer(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(TABLE_NAME, "CreditToCustomer", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "CreditToCustomer", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property GlCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, "GLCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "GLCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

    ''' <summary>
    ''' Each constant equals its column name. OpenRecordSelect, ToArray and mDataTableInit all list
    ''' the same twenty columns in the same order, so a new column has to be added to all three.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' Id and DespatchSundryCostId name the same key column.
        ''' </summary>
        Public Const Id As String = "DespatchSundryCostId"
        Public Const DespatchSundryCostId As String = "DespatchSundryCostId"
        Public Const DespatchId As String = "DespatchID"
        Public Const SundryCostTypeId As String = "SundryCostTypeId"
        Public Const Amount As String = "Amount"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const Quantity As String = "Quantity"
        Public Const GstApplicable As String = "GstApplicable"
        Public Const VendorId As String = "VendorId"
        Public Const Comment As String = "Comment"
        Public Const InvoiceNum As String = "InvoiceNum"
        Public Const InvoiceDate As String = "InvoiceDate"
        Public Const Paid As String = "Paid"
        Public Const Reference As String = "Reference"
        Public Const ChargeToCustomer As String = "ChargeToCustomer"
        Public Const VendorRate As String = "VendorRate"
        Public Const Exported As String = "Exported"
        Public Const CreditToCustomer As String = "CreditToCustomer"
        Public Const GlCode As String = "GLCode"

        Public Const OpenRecordSelect As String = _
             "SELECT  DespatchSundryCostId, DespatchID, SundryCostTypeId, Amount, DeletedDate, CreatedDateTime, ConcurTimeStamp, Quantity, GstApplicable, VendorId, Comment, InvoiceNum, InvoiceDate, Paid, Reference, ChargeToCustomer, VendorRate, Exported, CreditToCustomer, GLCode FROM [dbo].[DespatchSundryCost]"

        ''' <summary>
        ''' The first two entries are written as literals and the rest use the constants.
        ''' InitDataRow and GetFieldNames both use this list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {"DespatchSundryCostId",
                    "DespatchID", SundryCostTypeId, Amount, DeletedDate, CreatedDateTime, ConcurTimeStamp, Quantity, GstApplicable, VendorId, Comment, InvoiceNum, InvoiceDate, Paid, Reference, ChargeToCustomer, VendorRate, Exported, CreditToCustomer, GlCode}
        End Function

    End Class

#Region "New"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' All four constructors defer to the base class. This override sets the words used in error
    ''' messages and marks the class as one that tracks deletion through DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        MyBase.ClassNameAsWords = ClassNameToText
        MyBase.UsesDeletedDate = True
    End Sub

#End Region

#Region "Public Interface"

    ''' <summary>
    ''' SQL Statement used to fetch a single record to open Despatch Sundry Cost with.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' Overrides BaseBusinessClass.Record
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            ' Turns the current row into a dictionary through the base helper.
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' Creates a row if there is none, copies the dictionary into it, then works out the
            ' state from the data: a key of 57 gives OldId 57 and an existing record, so the next
            ' save updates row 57. A key of 0 makes it new, and any DeletedDate other than
            ' EmptyDateValue sets RecordIsDeleted.
            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow("DespatchSundryCostId")) = 0)
            RecordIsDeleted = (DeletedDate <> EmptyDateValue)
        End Set
    End Property

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Overrides BaseBusinessClass.mDataTableInit
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub mDataTableInit()
        ' Column defaults set the starting state of a new row: key 0, foreign ids -1, numbers 0,
        ' strings "", dates EmptyDateValue. CreatedDateTime has no default and is filled by
        ' AddNew; ConcurTimeStamp starts as DBNull.
        mDataTable = New DataTable

        With mDataTable
            Dim col As DataColumn
            col = New DataColumn("DespatchSundryCostId", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("SundryCostTypeId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("Amount", GetType(Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(Date))
            col.DefaultValue = EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(col)

            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

            col = New DataColumn("Quantity", GetType(Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("GstApplicable", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn("VendorId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("Comment", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("InvoiceNum", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("InvoiceDate", GetType(Date))
            col.DefaultValue = EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn("Paid", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn("Reference", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("ChargeToCustomer", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn("VendorRate", GetType(Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("Exported", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn("CreditToCustomer", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn("GLCode", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

        End With
    End Sub

#End Region

#Region "Shared Methods"

    ''' <summary>
    ''' Runs with no transaction (Nothing) and returns only lines that are charged or credited to
    ''' the customer, for one despatch.
    ''' </summary>
    Public Shared Function GetDespatchSundryCostsForSELRETORReport(sysArgs As ISystemArguments, despatchID As Integer) As DataTable
        Dim selectSql As String =
            "
            SELECT
                SundryCostType.SundryCostTypeDescription AS [Operational Cost Type],
                DespatchSundryCost.Quantity,
                DespatchSundryCost.Amount AS [Rate],
                DespatchSundryCost.CreditToCustomer,
                SUM(
                    DespatchSundryCost.Amount * DespatchSundryCost.Quantity
                ) AS Total
            FROM
                DespatchSundryCost
                INNER JOIN Despatch ON DespatchSundryCost.DespatchID = Despatch.DespatchID
                INNER JOIN SundryCostType ON DespatchSundryCost.SundryCostTypeId = SundryCostType.SundryCostTypeId
            "
        ' Grouping by description, quantity, rate and credit flag merges identical lines and sums
        ' only Total: two uncredited Freight lines with quantity 2 and rate 10 become one row with
        ' Quantity 2 and Total 40.
        Dim groupBySql As String =
            "
            GROUP BY
                SundryCostType.SundryCostTypeDescription,
                DespatchSundryCost.Quantity,
                DespatchSundryCost.Amount,
                DespatchSundryCost.CreditToCustomer"

        ' The filter is built with Despatch.FilterArguments, so its id condition applies to the
        ' joined Despatch table. The charge-or-credit condition is then added after the generated
        ' WHERE text.
        Dim despatchFilterArgs As New Despatch.FilterArguments With {.Id = despatchID}
        Dim despSundryCostFilterArgs As IFilterArguments = despatchFilterArgs
        Dim selretorWhereClause As String =
            String.Format("{0} AND (DespatchSundryCost.ChargeToCustomer = 1 OR DespatchSundryCost.CreditToCustomer = 1)",
                          CreateWhereFromArrayList(despSundryCostFilterArgs))
        Dim result As DataTable
        Using selretorCommand As Common.DbCommand = CreateCommand(sysArgs, Nothing, despSundryCostFilterArgs, selectSql,
                                                              selretorWhereClause, String.Empty, groupBySql)
            result = ExecuteDataTable(sysArgs, Nothing, selretorCommand)
        End Using

        'When credit to customer, should have Qty & Total multiplied by -1
        For Each row As DataRow In result.Rows
            ' A credited line with quantity 3 and rate 5 comes out as Quantity -3 and Total -15;
            ' charged-only rows keep positive values.
            If CBool(row("CreditToCustomer")) Then
                row("Quantity") = -1 * NzDec(row, "Quantity")
                row("Total") = -1 * NzDec(row, "Total")
            End If
        Next

        Return result
    End Function

#End Region

End Class
