' Keeps one payment pool as a DataRow-backed object and carries it through its lifecycle: AddNew,
' Clone or an open call fills mDataRow, the typed properties edit it, and SaveRecord validates,
' writes, then refreshes the id and row version from output parameters. OldId and mbIsNew carry
' the saved identity between calls; updates target OldId, and Clone or AddNew reset both so the
' next save inserts. Outside the provider path, a delete is refused while packs or payment
' invoices still point at the pool, and thirteen child collections are removed before the pool
' row. ReActivateRecord clears DeletedDate on the pool and reactivates its children. Parent
' records are cached lazily, and most list and count queries are built through the nested
' FilterArguments class.
Imports System.Data.Common
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports System.Linq
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DorleZa.Interfaces
''' <summary>
''' Business object for one PaymentPool row, held in mDataRow. WinForm and Web clients route saves,
''' deletes and lists through mSysArgs.DalvaVanProvider. Other client types run SQL directly against
''' [dbo].[PaymentPool] in mDbTransaction. Pool codes are unique per payment run, and updates use
''' ConcurTimeStamp for optimistic concurrency.
''' </summary>
<DataContract>
Public Class PaymentPool
  Inherits BaseBusinessClass
  Implements IOperationalCostClass

#Region " Constants "

#Region " Generic "


  ''' <summary>
  ''' The description property, DisplayMember, GetPropertysFieldName and the description filter all
  ''' read this constant, but the SQL strings further down spell the column name out, so renaming
  ''' the column means changing both.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = "PaymentPoolDescription"
  ''' <summary>
  ''' NewCommon copies this into ClassNameAsWords, which feeds the error texts built in DeleteRecord
  ''' and DeleteRecordOK.
  ''' </summary>
  Public Const ClassNameToText As String = "Payment Pool"
  ''' <summary>
  ''' Used by the filters, the duplicate count and the combo list; several other SQL strings in this
  ''' class repeat the table name as a literal instead.
  ''' </summary>
  Public Const TABLE_NAME As String = "[dbo].[PaymentPool]"

#End Region

#End Region

#Region "Enumerations"

  ''' <summary>
  ''' FetchList passes these values as the second argument of dbo.fnGetPoolAttributeValues, giving
  ''' the Varieties column for 0, Growing Regions for 1 and Suppliers for 2, so they must stay in
  ''' step with what that SQL function expects.
  ''' </summary>
  Enum PaymentPoolAttributeIndex
    Variety = 0
    GrowingRegion = 1
    Supplier = 2
  End Enum

#End Region

#Region " Variables - PaymentPool "

#Region " Generic "
  ''' <summary>
  ''' Caches behind PaymentRun, PaymentLevel and OnlineBankingCode. Each getter reloads its cache
  ''' whenever the cached ID no longer equals the matching foreign key column, and sets it back to
  ''' Nothing when an open fails.
  ''' </summary>
  Private _paymentRun As PaymentRun
  Private _paymentLevel As PaymentLevel
  Private _onlineBankingCode As OnlineBankingCode
  ''' <summary>
  ''' When True, ValidateRecordUsingDatabase skips the duplicate code-per-run count, but only while
  ''' the object is new; saves of existing records are always counted.
  ''' </summary>
  Public SkipDbUniquesness As Boolean

#End Region

#End Region

#Region " Constructors - PaymentPool "

#Region " Generic "

  ''' <summary>
  ''' The parameterless form passes nothing to the base, and the other three forward system
  ''' arguments, a transaction or both. Every child, parent and list object this class creates later
  ''' is built from mSysArgs and mDbTransaction, so it uses whatever the base stored from these
  ''' arguments.
  ''' </summary>
  Public Sub New()
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.New(sysArgs)
  End Sub

  Public Sub New(transaction As DbTransaction)
    MyBase.New(transaction)
  End Sub

  Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' Besides the base setup, this sets the display name used in messages and turns on
  ''' UsesDeletedDate, the deleted-date scheme that DeletedDate, ReActivateRecord and the default
  ''' filter parameter all work with.
  ''' </summary>
  Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True
  End Sub

  ''' <summary>
  ''' Generic base code gets the nested FilterArguments type, so the filters it builds start with
  ''' the default deleted-date parameter that the nested constructor adds.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New PaymentPool.FilterArguments
  End Function

  ''' <summary>
  ''' Base code opens records with this SELECT, so its column list has to agree with
  ''' FieldNames.ToArray and with the columns created in mDataTableInit.
  ''' </summary>
  Public Overrides Function GetOpenRecordSelect() As String
    Return FieldNames.OpenRecordSelect
  End Function

#End Region

#End Region

#Region " Modules - PaymentPool "

#Region " Generic "

#Region " Fields "

  ''' <summary>
  ''' Id and PaymentPoolId name the same key column. ToArray lists the twenty columns in the same
  ''' order as OpenRecordSelect and mDataTableInit. InitDataRow and GetFieldNames both hand that
  ''' array to the base, so a new column must be added here and also to the insert, parameter and
  ''' list SQL below.
  ''' </summary>
  Public Class FieldNames
    Public Const Id As String = "PaymentPoolId"
    Public Const PaymentPoolId As String = "PaymentPoolId"
    Public Const PaymentPoolCode As String = "PaymentPoolCode"
    Public Const PaymentPoolDescription As String = "PaymentPoolDescription"
    Public Const PaymentRunId As String = "PaymentRunId"
    Public Const PaymentPoolColour As String = "PaymentPoolColour"
    Public Const PoolByGrowingRegion As String = "PoolByGrowingRegion"
    Public Const PoolByVariety As String = "PoolByVariety"
    Public Const PoolByGrade As String = "PoolByGrade"
    Public Const PoolByHandlingUnit As String = "PoolByHandlingUnit"
    Public Const PoolByProductSize As String = "PoolByProductSize"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    Public Const Processed As String = "Processed"
    Public Const PaymentLevelId As String = "PaymentLevelId"
    Public Const PoolByProductGroup As String = "PoolByProductGroup"
    Public Const GatherSubmissionByDateRange As String = "GatherSubmissionByDateRange"
    Public Const InvoiceByProduct As String = "InvoiceByProduct"
    Public Const ShowCostDetailOnInvoice As String = "ShowCostDetailOnInvoice"
    Public Const OnlineBankingCodeId As String = "OnlineBankingCodeId"

    Public Const OpenRecordSelect As String = "SELECT  PaymentPoolId, PaymentPoolCode, PaymentPoolDescription, PaymentRunId, PaymentPoolColour, PoolByGrowingRegion, PoolByVariety, PoolByGrade, PoolByHandlingUnit, PoolByProductSize, DeletedDate, CreatedDateTime, ConcurTimeStamp, Processed, PaymentLevelId, PoolByProductGroup, GatherSubmissionByDateRange, InvoiceByProduct, ShowCostDetailOnInvoice, OnlineBankingCodeId FROM [dbo].[PaymentPool]"

    Public Shared Function ToArray() As String()
      Return New String() _
      {"PaymentPoolId", PaymentPoolCode, PaymentPoolDescription, PaymentRunId, PaymentPoolColour, PoolByGrowingRegion, PoolByVariety, PoolByGrade, PoolByHandlingUnit, PoolByProductSize, DeletedDate, CreatedDateTime, ConcurTimeStamp, Processed, PaymentLevelId, PoolByProductGroup, GatherSubmissionByDateRange, InvoiceByProduct, ShowCostDetailOnInvoice, OnlineBankingCodeId}
    End Function

  End Class


#End Region

#Region " GetPropertyFieldName "

  ''' <summary>
  ''' Maps a member used in a filter expression to its column. Every mapped name equals its column
  ''' except ID, which becomes PaymentPoolId; for example, a member named "Processed" returns
  ''' "Processed". Unmapped names throw NotSupportedException naming the member, and these include
  ''' PaymentRun, the other parent properties and all child lists.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    Select Case m.Name
      Case "ID"
        Return "PaymentPoolId"
      Case "PaymentPoolCode"
        Return "PaymentPoolCode"
      Case DISPLAY_FIELDNAME
        Return DISPLAY_FIELDNAME
      Case "PaymentRunId"
        Return "PaymentRunId"
      Case "PaymentPoolColour"
        Return "PaymentPoolColour"
      Case "PoolByGrowingRegion"
        Return "PoolByGrowingRegion"
      Case "PoolByVariety"
        Return "PoolByVariety"
      Case "PoolByGrade"
        Return "PoolByGrade"
      Case "PoolByHandlingUnit"
        Return "PoolByHandlingUnit"
      Case "PoolByProductSize"
        Return "PoolByProductSize"
      Case "DeletedDate"
        Return "DeletedDate"
      Case "CreatedDateTime"
        Return "CreatedDateTime"
      Case "ConcurTimeStamp"
        Return "ConcurTimeStamp"
      Case "Processed"
        Return "Processed"
      Case "PaymentLevelId"
        Return "PaymentLevelId"
      Case "PoolByProductGroup"
        Return "PoolByProductGroup"
      Case "GatherSubmissionByDateRange"
        Return "GatherSubmissionByDateRange"
      Case "InvoiceByProduct"
        Return "InvoiceByProduct"
      Case "ShowCostDetailOnInvoice"
        Return "ShowCostDetailOnInvoice"
      Case "OnlineBankingCodeId"
        Return "OnlineBankingCodeId"

      Case Else
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function

#End Region

#Region " GenericUIEnabled "

  Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
      Return False
    End Get
  End Property

#End Region


#Region " ToString "

  ''' <summary>
  ''' Because ToString returns UniqueDescription, merely displaying the object can open its payment
  ''' run from the database, or throw if that open fails.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return Me.UniqueDescription
  End Function

#End Region

#Region " Unique Description "

  ''' <summary>
  ''' The result is the code, then ", " only when the code is non-empty, then the run's own
  ''' UniqueDescription. For example, code "P01" with a run described as "R12" gives "P01, R12",
  ''' while an empty code gives just "R12". Reading PaymentRun may open the run record.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      Dim sb As New StringBuilder
      If sb.Length > 0 Then sb.Append(", ")
      sb.Append(Me.PaymentPoolCode)
      If sb.Length > 0 Then sb.Append(", ")
      sb.Append(Me.PaymentRun.UniqueDescription)

      Return sb.ToString
    End Get
  End Property

#End Region

#Region " Find Member "

  Public Overrides ReadOnly Property FindMember() As String
    Get
      Return "PaymentPoolCode"
    End Get
  End Property

#End Region

#Region " Primary Key "

  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return "PaymentPoolId"
    End Get
  End Property
  ''' <summary>
  ''' ValueMember and DisplayMember give bound lists the id as the value and the description as the
  ''' text; PrimaryKeyFieldName above names the same id column.
  ''' </summary>
  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return "PaymentPoolId"
    End Get
  End Property
  Public Overrides ReadOnly Property DisplayMember() As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property
  Public Overrides ReadOnly Property TableName() As String
    Get
      Return TABLE_NAME
    End Get
  End Property

#End Region

#Region " ObjectHasBeenUpdated - PaymentPool "

  Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
    Get
      Return MyBase.ObjectHasBeenUpdated
    End Get
  End Property

#End Region

#End Region

#Region " Properties - PaymentPool "

#Region " Generic "

  ''' <summary>
  ''' The setter trims the value, and VB's Trim turns Nothing into "", which ValidateRecord then
  ''' reports as missing. ValidateRecord only checks that the code is not empty, so the
  ''' ten-character limit in the attribute is not checked by SaveRecord. The code also forms the
  ''' duplicate key together with PaymentRunId.
  ''' </summary>
  <DisplayName("Code")>
  <RadPropertyKey(TABLE_NAME, "PaymentPoolCode")>
  <StringLength(10)>
  <Required(ErrorMessage:="Code is required")>
  Public Property PaymentPoolCode() As String
    Get
      Return mDataRow("PaymentPoolCode")
    End Get
    Set(ByVal Value As String)
      Me.mDataRow("PaymentPoolCode") = Trim(Value)
    End Set
  End Property

#End Region

#Region " Generic "

  ''' <summary>
  ''' The description is trimmed the same way and stored under DISPLAY_FIELDNAME. ValidateRecord
  ''' requires it to be non-empty, but no code in this class checks the fifty-character limit.
  ''' </summary>
  <DisplayName("Description")>
  <RadPropertyKey(TABLE_NAME, "PaymentPoolDescription")>
  <StringLength(50)>
  <Required(ErrorMessage:="Description is required")>
  Public Property PaymentPoolDescription() As String
    Get
      Return mDataRow(DISPLAY_FIELDNAME)
    End Get
    Set(ByVal Value As String)
      Me.mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
    End Set
  End Property

#End Region

#Region " Generic "

  ''' <summary>
  ''' A new row starts with PaymentRunId set to -1 by mDataTableInit, and ValidateRecord rejects
  ''' that value, so a run must be set before saving. The run id is also the second half of the
  ''' duplicate key used in ValidateRecordUsingDatabase.
  ''' </summary>
  <DisplayName("Payment Run")>
  <RadPropertyKey(TABLE_NAME, "PaymentRunId")>
  <Required(ErrorMessage:="Payment Run is required")>
  <UIHint("DDLPaymentRuns")>
  <RadListFilter(True)>
  Public Property PaymentRunId() As Integer
    Get
      Return mDataRow("PaymentRunId")
    End Get
    Set(ByVal Value As Integer)
      Me.mDataRow("PaymentRunId") = Value
    End Set
  End Property
  ''' <summary>
  ''' Loads the parent run lazily. Whenever the cached ID differs from PaymentRunId, an id of -1
  ''' calls AddNew on the cache and any other id is opened. For example, a pool loaded with run 5
  ''' and then set to run 8 opens run 8 on the next read. A failed open sets the cache to Nothing
  ''' and throws ApplicationException with the run's error text.
  ''' </summary>
  Public ReadOnly Property PaymentRun() As PaymentRun
    Get
      If _paymentRun Is Nothing Then
        _paymentRun = New PaymentRun(mSysArgs, mDbTransaction)
        _paymentRun.AddNew()
      End If
      With _paymentRun
        If Not (CInt(.ID) = Me.PaymentRunId) Then
          If Me.PaymentRunId = -1 Then
            .AddNew()
          Else
            Dim mr As IMethodResult = .OpenRecord(Me.PaymentRunId)
            If Not (mr.Result = IMethodResult.MethodResultStatus.Success) Then
              _paymentRun = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _paymentRun
    End Get
  End Property

#End Region

#Region " Generic "

  ''' <summary>
  ''' The colour is stored as an Integer, read back through CInt, and new rows default it to 0.
  ''' </summary>
  <DisplayName("Colour")>
  <RadPropertyKey(TABLE_NAME, "PaymentPoolColour")>
  <Required(ErrorMessage:="Colour is required")>
  Public Property PaymentPoolColour() As Integer
    Get
      Return CInt(Me.mDataRow("PaymentPoolColour"))
    End Get
    Set(ByVal Value As Integer)
      Me.mDataRow("PaymentPoolColour") = Value
    End Set
  End Property

#End Region

#Region " Generic "

  ''' <summary>
  ''' The pooling flags are plain Boolean columns that default to False in mDataTableInit. CBool
  ''' throws on DBNull, so a loaded row must hold a value in each of these columns.
  ''' </summary>
  <DisplayName("Pool By Growing Region")>
  <RadPropertyKey(TABLE_NAME, "PoolByGrowingRegion")>
  <UIHint("CheckBox")>
  Public Property PoolByGrowingRegion() As Boolean
    Get
      Return CBool(mDataRow("PoolByGrowingRegion"))
    End Get
    Set(ByVal Value As Boolean)
      mDataRow("PoolByGrowingRegion") = Value
    End Set
  End Property

#End Region

#Region " Generic "

  <DisplayName("Pool By Variety")>
  <RadPropertyKey(TABLE_NAME, "PoolByVariety")>
  <UIHint("CheckBox")>
  Public Property PoolByVariety() As Boolean
    Get
      Return CBool(mDataRow("PoolByVariety"))
    End Get
    Set(ByVal Value As Boolean)
      mDataRow("PoolByVariety") = Value
    End Set
  End Property

#End Region

#Region " Generic "

  <DisplayName("Pool By Grade")>
  <RadPropertyKey(TABLE_NAME, "PoolByGrade")>
  <UIHint("CheckBox")>
  Public Property PoolByGrade() As Boolean
    Get
      Return CBool(mDataRow("PoolByGrade"))
    End Get
    Set(ByVal Value As Boolean)
      mDataRow("PoolByGrade") = Value
    End Set
  End Property

#End Region

#Region " Generic "

  <DisplayName("Pool By Handling Unit")>
  <RadPropertyKey(TABLE_NAME, "PoolByHandlingUnit")>
  <UIHint("CheckBox")>
  Public Property PoolByHandlingUnit() As Boolean
    Get
      Return CBool(mDataRow("PoolByHandlingUnit"))
    End Get
    Set(ByVal Value As Boolean)
      mDataRow("PoolByHandlingUnit") = Value
    End Set
  End Property

#End Region

#Region " Generic "

  <DisplayName("Pool By Product Size")>
  <RadPropertyKey(TABLE_NAME, "PoolByProductSize")>
  <UIHint("CheckBox")>
  Public Property PoolByProductSize() As Boolean
    Get
      Return CBool(mDataRow("PoolByProductSize"))
    End Get
    Set(ByVal Value As Boolean)
      mDataRow("PoolByProductSize") = Value
    End Set
  End Property

#End Region

#Region " Generic "

  ''' <summary>
  ''' Holds the soft-delete state. Assigning Nothing (DateTime.MinValue) stores EmptyDateValue
  ''' instead. Every assignment recomputes RecordIsDeleted, which is True for any date other than
  ''' EmptyDateValue. ReActivateRecord undoes a deletion by assigning EmptyDateValue here.
  ''' </summary>
  <DisplayName("Deleted Date")>
  <RadPropertyKey(TABLE_NAME, "DeletedDate")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate() As DateTime
    Get
      Return Me.mDataRow("DeletedDate")
    End Get
    Set(ByVal Value As DateTime)
      If Value = Nothing Then
        Value = Constants.EmptyDateValue
      End If

      Me.RecordIsDeleted = Not (Value = EmptyDateValue)

      Me.mDataRow("DeletedDate") = Value
    End Set
  End Property

#End Region

#Region " Generic "

  ''' <summary>
  ''' Returns Nothing (DateTime.MinValue) while the column is DBNull. AddNew fills it from the local
  ''' clock, and the child-list properties pass it along as their deleted-date argument.
  ''' </summary>
  <DisplayName("Created Date Time")>
  <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime() As DateTime
    Get
      If IsDBNull(Me.mDataRow("CreatedDateTime")) Then
        Return Nothing
      Else
        Return Me.mDataRow("CreatedDateTime")
      End If
    End Get
  End Property

#End Region

#Region " Generic "

  <DisplayName("Concur Time Stamp")>
  <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
  <UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      If IsDBNull(Me.mDataRow("ConcurTimeStamp")) Then
        Return Nothing
      Else
        Return CType(Me.mDataRow("ConcurTimeStamp"), Byte())
      End If
    End Get
    Set(ByVal Value As Byte())
      Me.mDataRow("ConcurTimeStamp") = Value
    End Set
  End Property

#End Region

#Region " Generic "

  ''' <summary>
  ''' RemoveThroughputCosts returns Success without deleting anything for a processed pool.
  ''' </summary>
  <DisplayName("Processed")>
  <RadPropertyKey(TABLE_NAME, "Processed")>
  <UIHint("CheckBox")>
  Public Property Processed() As Boolean
    Get
      Return CBool(mDataRow("Processed"))
    End Get
    Set(ByVal Value As Boolean)
      mDataRow("Processed") = Value
    End Set
  End Property

#End Region

#Region " Generic "

  ''' <summary>
  ''' New rows default this to 0. ValidateRecord rejects 0, because Nothing compares equal to 0 for
  ''' an Integer. AddThroughputCostType chooses between adding and removing the Throughput cost
  ''' based on this value.
  ''' </summary>
  <DisplayName("Payment Level")>
  <RadPropertyKey(TABLE_NAME, "PaymentLevelId")>
  <Required(ErrorMessage:="Payment Level is required")>
  <UIHint("DDLPaymentLevels")>
  <RadListFilter(True)>
  Public Property PaymentLevelId() As Integer
    Get
      Return mDataRow("PaymentLevelId")
    End Get
    Set(ByVal Value As Integer)
      Me.mDataRow("PaymentLevelId") = Value
    End Set
  End Property
  ''' <summary>
  ''' Uses the same lazy-load and clear-then-throw scheme as PaymentRun. The -1 branch starts a
  ''' blank level, but this column defaults to 0 rather than -1, so an unset level goes down the
  ''' OpenRecord branch unless the cached ID already equals it.
  ''' </summary>
  Public ReadOnly Property PaymentLevel() As PaymentLevel
    Get
      If _paymentLevel Is Nothing Then
        _paymentLevel = New PaymentLevel(mSysArgs, mDbTransaction)
        _paymentLevel.AddNew()
      End If
      With _paymentLevel
        If Not (CInt(.ID) = Me.PaymentLevelId) Then
          If Me.PaymentLevelId = -1 Then
            .AddNew()
          Else
            Dim mr As IMethodResult = .OpenRecord(Me.PaymentLevelId)
            If Not (mr.Result = IMethodResult.MethodResultStatus.Success) Then
              _paymentLevel = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _paymentLevel
    End Get
  End Property

#End Region

#Region " Generic "

  <DisplayName("Pool By Product Group")>
  <RadPropertyKey(TABLE_NAME, "PoolByProductGroup")>
  <UIHint("CheckBox")>
  Public Property PoolByProductGroup() As Boolean
    Get
      Return CBool(mDataRow("PoolByProductGroup"))
    End Get
    Set(ByVal Value As Boolean)
      mDataRow("PoolByProductGroup") = Value
    End Set
  End Property

#End Region

#Region " Generic "

  <DisplayName("Gather Submission By Date Range")>
  <RadPropertyKey(TABLE_NAME, "GatherSubmissionByDateRange")>
  <UIHint("CheckBox")>
  Public Property GatherSubmissionByDateRange() As Boolean
    Get
      Return CBool(mDataRow("GatherSubmissionByDateRange"))
    End Get
    Set(ByVal Value As Boolean)
      mDataRow("GatherSubmissionByDateRange") = Value
    End Set
  End Property

#End Region

#Region " Generic "

  <DisplayName("Invoice By Product")>
  <RadPropertyKey(TABLE_NAME, "InvoiceByProduct")>
  <UIHint("CheckBox")>
  Public Property InvoiceByProduct() As Boolean
    Get
      Return CBool(mDataRow("InvoiceByProduct"))
    End Get
    Set(ByVal Value As Boolean)
      mDataRow("InvoiceByProduct") = Value
    End Set
  End Property

#End Region

#Region " Generic "

  <DisplayName("Show Cost Detail On Invoice")>
  <RadPropertyKey(TABLE_NAME, "ShowCostDetailOnInvoice")>
  <UIHint("CheckBox")>
  Public Property ShowCostDetailOnInvoice() As Boolean
    Get
      Return CBool(mDataRow("ShowCostDetailOnInvoice"))
    End Get
    Set(ByVal Value As Boolean)
      mDataRow("ShowCostDetailOnInvoice") = Value
    End Set
  End Property

#End Region

#Region " Generic "

  ''' <summary>
  ''' Defaults to 0. ValidateRecord requires a value greater than 0 only while the registry's
  ''' EnableBankingExport setting is on.
  ''' </summary>
  <DisplayName("Online Banking Code")>
  <RadPropertyKey(TABLE_NAME, "OnlineBankingCodeId")>
  <Required(ErrorMessage:="Online Banking Code is required")>
  <UIHint("DDLOnlineBankingCodes")>
  <RadListFilter(True)>
  Public Property OnlineBankingCodeId() As Integer
    Get
      Return mDataRow("OnlineBankingCodeId")
    End Get
    Set(ByVal Value As Integer)
      Me.mDataRow("OnlineBankingCodeId") = Value
    End Set
  End Property
  ''' <summary>
  ''' Loads the banking code lazily, using the same cache comparison, the same AddNew for -1 and the
  ''' same clear-then-throw on a failed open as PaymentRun.
  ''' </summary>
  Public ReadOnly Property OnlineBankingCode() As OnlineBankingCode
    Get
      If _onlineBankingCode Is Nothing Then
        _onlineBankingCode = New OnlineBankingCode(mSysArgs, mDbTransaction)
        _onlineBankingCode.AddNew()
      End If
      With _onlineBankingCode
        If Not (CInt(.ID) = Me.OnlineBankingCodeId) Then
          If Me.OnlineBankingCodeId = -1 Then
            .AddNew()
          Else
            Dim mr As IMethodResult = .OpenRecord(Me.OnlineBankingCodeId)
            If Not (mr.Result = IMethodResult.MethodResultStatus.Success) Then
              _onlineBankingCode = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _onlineBankingCode
    End Get
  End Property

#End Region

#Region " LinkToParent "

#Region " Packs "

  ''' <summary>
  ''' Each child-list property builds a fresh child object on this object's transaction. On every
  ''' read it queries by the pool id, passing CreatedDateTime as that child's deleted-date argument.
  ''' Nothing is cached, so repeated reads repeat the query.
  ''' </summary>
  Public ReadOnly Property Packs() As List(Of Pack)
    Get
      Dim child As New Pack(mSysArgs, mDbTransaction)
      Return child.ListAsPacksByPaymentPoolId(Me.ID, Me.CreatedDateTime)
    End Get
  End Property

#End Region

#Region " PaymentInvoices "

  ''' <summary>
  ''' DeleteChildren does not remove payment invoices or packs. Instead, DeleteRecordOK refuses the
  ''' delete while either kind still exists for the pool.
  ''' </summary>
  Public ReadOnly Property PaymentInvoices() As List(Of PaymentInvoice)
    Get
      Dim child As New PaymentInvoice(mSysArgs, mDbTransaction)
      Return child.ListAsPaymentInvoicesByPaymentPoolId(Me.ID, Me.CreatedDateTime)
    End Get
  End Property

#End Region

#Region " PaymentPoolBrands "

  Public ReadOnly Property PaymentPoolBrands() As List(Of PaymentPoolBrand)
    Get
      Dim child As New PaymentPoolBrand(mSysArgs, mDbTransaction)
      Return child.ListAsPaymentPoolBrandsByPaymentPoolId(Me.ID, Me.CreatedDateTime)
    End Get
  End Property

#End Region

#Region " PaymentPoolCosts "

  Public ReadOnly Property PaymentPoolCosts() As List(Of PaymentPoolCost)
    Get
      Dim child As New PaymentPoolCost(mSysArgs, mDbTransaction)
      Return child.ListAsPaymentPoolCostsByPaymentPoolId(Me.ID, Me.CreatedDateTime)
    End Get
  End Property

#End Region

#Region " PaymentPoolCustomers "

  Public ReadOnly Property PaymentPoolCustomers() As List(Of PaymentPoolCustomer)
    Get
      Dim child As New PaymentPoolCustomer(mSysArgs, mDbTransaction)
      Return child.ListAsPaymentPoolCustomersByPaymentPoolId(Me.ID, Me.CreatedDateTime)
    End Get
  End Property

#End Region

#Region " PaymentPoolGrades "

  Public ReadOnly Property PaymentPoolGrades() As List(Of PaymentPoolGrade)
    Get
      Dim child As New PaymentPoolGrade(mSysArgs, mDbTransaction)
      Return child.ListAsPaymentPoolGradesByPaymentPoolId(Me.ID, Me.CreatedDateTime)
    End Get
  End Property

#End Region

#Region " PaymentPoolGrowingRegions "

  Public ReadOnly Property PaymentPoolGrowingRegions() As List(Of PaymentPoolGrowingRegion)
    Get
      Dim child As New PaymentPoolGrowingRegion(mSysArgs, mDbTransaction)
      Return child.ListAsPaymentPoolGrowingRegionsByPaymentPoolId(Me.ID, Me.CreatedDateTime)
    End Get
  End Property

#End Region

#Region " PaymentPoolHandlingUnitCosts "

  Public ReadOnly Property PaymentPoolHandlingUnitCosts() As List(Of PaymentPoolHandlingUnitCost)
    Get
      Dim child As New PaymentPoolHandlingUnitCost(mSysArgs, mDbTransaction)
      Return child.ListAsPaymentPoolHandlingUnitCostsByPaymentPoolId(Me.ID, Me.CreatedDateTime)
    End Get
  End Property

#End Region

#Region " PaymentPoolOperationalCosts "

  Public ReadOnly Property PaymentPoolOperationalCosts() As List(Of PaymentPoolOperationalCost)
    Get
      Dim child As New PaymentPoolOperationalCost(mSysArgs, mDbTransaction)
      Return child.ListAsPaymentPoolOperationalCostsByPaymentPoolId(Me.ID, Me.CreatedDateTime)
    End Get
  End Property

#End Region

#Region " PaymentPoolSundryCostTypes "

  Public ReadOnly Property PaymentPoolSundryCostTypes() As List(Of PaymentPoolSundryCostType)
    Get
      Dim child As New PaymentPoolSundryCostType(mSysArgs, mDbTransaction)
      Return child.ListAsPaymentPoolSundryCostTypesByPaymentPoolId(Me.ID, Me.CreatedDateTime)
    End Get
  End Property

#End Region

#Region " PaymentPoolSuppliers "

  Public ReadOnly Property PaymentPoolSuppliers() As List(Of PaymentPoolSupplier)
    Get
      Dim child As New PaymentPoolSupplier(mSysArgs, mDbTransaction)
      Return child.ListAsPaymentPoolSuppliersByPaymentPoolId(Me.ID, Me.CreatedDateTime)
    End Get
  End Property

#End Region

#Region " PaymentPoolSupplierCostLines "

  Public ReadOnly Property PaymentPoolSupplierCostLines() As List(Of PaymentPoolSupplierCostLine)
    Get
      Dim child As New PaymentPoolSupplierCostLine(mSysArgs, mDbTransaction)
      Return child.ListAsPaymentPoolSupplierCostLinesByPaymentPoolId(Me.ID, Me.CreatedDateTime)
    End Get
  End Property

#End Region

#Region " PaymentPoolSupplierPaymentLines "

  Public ReadOnly Property PaymentPoolSupplierPaymentLines() As List(Of PaymentPoolSupplierPaymentLine)
    Get
      Dim child As New PaymentPoolSupplierPaymentLine(mSysArgs, mDbTransaction)
      Return child.ListAsPaymentPoolSupplierPaymentLinesByPaymentPoolId(Me.ID, Me.CreatedDateTime)
    End Get
  End Property

#End Region

#Region " PaymentPoolToPaymentPoolPivotOptions "

  Public ReadOnly Property PaymentPoolToPaymentPoolPivotOptions() As List(Of PaymentPoolToPaymentPoolPivotOption)
    Get
      Dim child As New PaymentPoolToPaymentPoolPivotOption(mSysArgs, mDbTransaction)
      Return child.ListAsPaymentPoolToPaymentPoolPivotOptionsByPaymentPoolId(Me.ID, Me.CreatedDateTime)
    End Get
  End Property

#End Region

#Region " PaymentPoolVarietys "

  Public ReadOnly Property PaymentPoolVarietys() As List(Of PaymentPoolVariety)
    Get
      Dim child As New PaymentPoolVariety(mSysArgs, mDbTransaction)
      Return child.ListAsPaymentPoolVarietysByPaymentPoolId(Me.ID, Me.CreatedDateTime)
    End Get
  End Property

#End Region

#End Region

#End Region

#Region " Methods - PaymentPool "

#Region " Generic "

  ''' <summary>
  ''' Replaces mDataRow with a row carrying the mDataTableInit defaults, so any previously loaded
  ''' values are dropped. It marks the object new and sets OldId to 0, so the next SaveRecord
  ''' inserts.
  ''' </summary>
  Public Overrides Sub AddNew()
    mbIsNew = True
    OldId = 0
    Me.RecordIsDeleted = False
    mDataRow = CreateDataRow()
    ' CreatedDateTime is not in the INSERT column list and is not read back after the insert, so
    ' this local clock value never reaches the database through SaveRecord.
    mDataRow("CreatedDateTime") = DateTime.Now
    mDataRow("DeletedDate") = EmptyDateValue
  End Sub

  ''' <summary>
  ''' Keeps every column of the current row but zeroes the id and OldId and marks the object new, so
  ''' the next SaveRecord inserts a copy. The duplicate count matches rows with the same code and
  ''' run whose id is not 0, so an unchanged copy fails. For example, cloning pool "A1" of run 7 and
  ''' saving gives "Record already exists" unless the code, the run or SkipDbUniquesness is changed
  ''' first.
  ''' </summary>
  Public Overrides Sub Clone()
    mbIsNew = True
    OldId = 0
    mDataRow("PaymentPoolId") = 0
  End Sub

  Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

#End Region

#Region " Generic "

  ''' <summary>
  ''' A DBNull value returns False at once. Any other value goes through CInt, so something that
  ''' cannot convert to an Integer throws instead of returning False.
  ''' </summary>
  Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    If IsDBNull(value) Then Return False
    Dim filterArgs As New PaymentPool.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CInt(value)
    End With
    Return Me.RecordExists(filterArgs)
  End Function

#End Region

#Region " Generic "

  ''' <summary>
  ''' Builds a blank template row from a new PaymentPool's table, so it carries the mDataTableInit
  ''' defaults, and passes it with the caller's row and the column list to the base overload.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
    Dim tempMDataRow As System.Data.DataRow = New PaymentPool(mSysArgs, mDbTransaction).mDataTable.NewRow
    Me.InitDataRow(dataRow, tempMDataRow, FieldNames.ToArray)
  End Sub

#End Region

#Region " Generic "

  Public Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

#End Region

#Region " Generic "

  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray()
  End Function

#End Region

#Region " Generic "

  ''' <summary>
  ''' An id of 0 fails without any query, and Nothing becomes 0 through CInt, so it fails the same
  ''' way. Any other value is opened through an id-only filter via OpenRecordByFilterArguments.
  ''' </summary>
  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    If CInt(value) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
    End If

    Dim filterArgs As New PaymentPool.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CInt(value)
    End With
    Return Me.OpenRecordByFilterArguments(filterArgs)
  End Function

#End Region

#Region " Generic "

  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

#End Region

#Region " OpenRecordByUniqueIndex "

  ''' <summary>
  ''' Filters on the code alone. Codes are only kept unique within a payment run, so when several
  ''' runs use the same code this filter matches more than one row.
  ''' </summary>
  Public Function OpenRecordByPaymentPoolCode(ByVal paymentPoolCode As String) As IMethodResult
    Dim filterArgs As New PaymentPool.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .PaymentPoolCode("=") = paymentPoolCode
    End With
    Return Me.OpenRecordByFilterArguments(filterArgs)
  End Function

#End Region

#Region " RecordExists for unique indexes "

  ''' <summary>
  ''' The filter sets only the code, not PaymentRunId, so a pool with this code in a different run
  ''' also makes this return True.
  ''' </summary>
  Public Function RecordExistsForPaymentPoolCode(ByVal paymentPoolCode As String) As Boolean
    Dim filterArgs As New PaymentPool.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .PaymentPoolCode("=") = paymentPoolCode
    End With
    Return Me.RecordExists(filterArgs)
  End Function

#End Region

#Region " Generic "

  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' The action type is fixed before anything is written: Add for a new object and Update
  ''' otherwise. The same type is used for both the audit and the broadcast.
  ''' </summary>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
    Dim oResult As IMethodResult = New MethodResult()
    Dim actionType As IObjectEvents.zalbeRexAction
    If mbIsNew Then
      actionType = IObjectEvents.zalbeRexAction.Add
    Else
      actionType = IObjectEvents.zalbeRexAction.Update
    End If

    ' WinForm and Web clients hand the whole object to the provider. Its Boolean result becomes
    ' Success or DataProviderFailed, and its error text is written into ErrorMessage.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.Web

        Dim mr As MethodResult = New MethodResult(), bOK As Boolean
        bOK = mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage)
        If bOK Then
          If broadCastEvents Then Broadcast(actionType, Me.ID)
          mr.Result = IMethodResult.MethodResultStatus.Success
        Else
          mr.Result = IMethodResult.MethodResultStatus.DataProviderFailed
        End If

        Return mr

      Case Else
        ' ReOpenRequired is cleared first and set again only when the write hits a concurrency
        ' conflict, so callers can tell when the row has to be reloaded.
        Me.ReOpenRequired = False
        ' Field rules run first, and the database checks append to the same list. If the list
        ' holds any entry at all, a result built from it is returned before anything is written.
        Dim results As List(Of IValidateRecordResult) = Me.ValidateRecord()

        Me.ValidateRecordUsingDatabase(results)

        If results.Count > 0 Then
          Return New MethodResult(results)
        Else
          ' A valid object with no pending changes returns Success without touching the database,
          ' so no audit or broadcast happens.
          If Not Me.HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

          Try
            Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' The UPDATE matches on both the id and the stored row version, so a count of zero
            ' means another session changed or removed the row since it was read. The result is
            ' ConcurrencyError, and none of the steps below run.
            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
              Me.ReOpenRequired = True
              Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
            End If
            ' For an insert, the new identity comes back through the ReturnId output, which the
            ' batch fills from SCOPE_IDENTITY().
            If mbIsNew Then
              mDataRow("PaymentPoolId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
            End If
            ' The new row version is copied into the row so that the WHERE clause of the next
            ' update matches the database.
            If Me.ConcurTimeStampFieldName.Length > 0 Then
              mDataRow(Me.ConcurTimeStampFieldName) = mDb.GetParameterValue(cmd, Me.ConcurTimeStampFieldName)
            End If
            ' The audit is written first. AcceptChanges then marks the DataRow unchanged, and the
            ' broadcast follows. Any exception in this block returns a failed result that wraps
            ' it, leaving mbIsNew and OldId as they were.
            SaveRecordAudit(actionType)
            mDataRow.AcceptChanges()

            If broadCastEvents Then
              Broadcast(actionType, Me.ID)
            End If

            ' OldId is what the next UPDATE's WhereId and IsTimeStampCurrent use, so it must
            ' follow the saved id. Clearing mbIsNew makes the next save an update.
            OldId = ID
            mbIsNew = False
            oResult.Result = IMethodResult.MethodResultStatus.Success
          Catch ex As Exception
            oResult = New MethodResult("Error Saving Payment Pool", ex)
          End Try
          Return oResult
        End If
    End Select
  End Function

  ''' <summary>
  ''' WinForm and Web clients delegate to the provider. Other clients walk checkedValues and then
  ''' unCheckedValues, return the first failed result, and return Success once both loops finish.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String,
                                                ByVal parentId As Object, ByVal checkedValues() As Object,
                                                ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.Web
        Dim mr As MethodResult = New MethodResult(), bOK As Boolean
        bOK = mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mr.ErrorMessage)
        If bOK Then
          mr.Result = IMethodResult.MethodResultStatus.Success
        Else
          mr.Result = IMethodResult.MethodResultStatus.DataProviderFailed
        End If

        Return mr

      Case Else
        Dim oMethodResult As IMethodResult
        Dim itemId As Integer
        Dim filterArgs As FilterArguments
        itemId = CInt(parentId)
        filterArgs = New FilterArguments

        With filterArgs

          '' Add new Records
          For i As Integer = 0 To checkedValues.Length - 1
            itemId = CInt(checkedValues(i))
            .ClearFilterParameters()

            If Not (Me.RecordExists(filterArgs)) Then
              Me.AddNew()
              oMethodResult = Me.SaveRecord(False)
              If Not (oMethodResult.Result = IMethodResult.MethodResultStatus.Success) Then
                Return oMethodResult
              End If
            End If

          Next

          '' remove unchecked records.
          For i As Integer = 0 To unCheckedValues.Length - 1
            ' Each unchecked id that still exists is removed with EnforceDelete on, without a
            ' broadcast and with warnings ignored. EnforceDelete stays True on this object
            ' afterwards, so later deletes through the same instance are enforced too.
            itemId = CInt(unCheckedValues(i))
            .ClearFilterParameters()
            .Id("=") = itemId
            If Me.RecordExists(filterArgs) Then
              Me.EnforceDelete = True
              oMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
              If Not (oMethodResult.Result = IMethodResult.MethodResultStatus.Success) Then
                Return oMethodResult
              End If
            End If
          Next

        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Select

  End Function
  Public Overrides ReadOnly Property HasChanges As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
    Dim myDbCommand As DbCommand
    If mbIsNew Then
      myDbCommand = CreateInsertDbCommand(myDb)
    Else
      myDbCommand = CreateUpdateDbCommand(myDb)
    End If
    Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
    Return myDbCommand
  End Function

  ''' <summary>
  ''' The INSERT names every column except the identity, CreatedDateTime and ConcurTimeStamp, which
  ''' are left to the database.
  ''' </summary>
  Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
    Dim sb As New StringBuilder
    sb.Append("INSERT INTO [dbo].[PaymentPool](")
    sb.Append("PaymentPoolCode")
    sb.Append(", PaymentPoolDescription")
    sb.Append(", PaymentRunId")
    sb.Append(", PaymentPoolColour")
    sb.Append(", PoolByGrowingRegion")
    sb.Append(", PoolByVariety")
    sb.Append(", PoolByGrade")
    sb.Append(", PoolByHandlingUnit")
    sb.Append(", PoolByProductSize")
    sb.Append(", DeletedDate")
    sb.Append(", Processed")
    sb.Append(", PaymentLevelId")
    sb.Append(", PoolByProductGroup")
    sb.Append(", GatherSubmissionByDateRange")
    sb.Append(", InvoiceByProduct")
    sb.Append(", ShowCostDetailOnInvoice")
    sb.Append(", OnlineBankingCodeId")
    sb.Append(") VALUES(")
    sb.Append(" @PaymentPoolCode")
    sb.Append(", @PaymentPoolDescription")
    sb.Append(", @PaymentRunId")
    sb.Append(", @PaymentPoolColour")
    sb.Append(", @PoolByGrowingRegion")
    sb.Append(", @PoolByVariety")
    sb.Append(", @PoolByGrade")
    sb.Append(", @PoolByHandlingUnit")
    sb.Append(", @PoolByProductSize")
    sb.Append(", @DeletedDate")
    sb.Append(", @Processed")
    sb.Append(", @PaymentLevelId")
    sb.Append(", @PoolByProductGroup")
    sb.Append(", @GatherSubmissionByDateRange")
    sb.Append(", @InvoiceByProduct")
    sb.Append(", @ShowCostDetailOnInvoice")
    sb.Append(", @OnlineBankingCodeId")
    ' In the same batch, this SELECT reads the new identity and its row version into the two
    ' output parameters, so SaveRecord can copy them back into mDataRow.
    sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentPool] WHERE PaymentPoolId= SCOPE_IDENTITY()")
    Return myDb.GetSqlStringCommand(sb.ToString)
  End Function
  Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
    Dim sb As New StringBuilder
    sb.Append("UPDATE [dbo].[PaymentPool] SET ")
    sb.Append(Me.SaveRecordUpdateSQLGet())
    sb.Append(" WHERE PaymentPoolId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentPool] WHERE PaymentPoolId=@WhereId")
    Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString)
    ' WhereId is OldId rather than the current ID, so the row that was last opened or saved is the
    ' one updated.
    myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
    Return myDbCommand
  End Function
  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand,
                                                          ByVal bIsInsert As Boolean)
    ' These parameter names match the @ placeholders in CreateInsertDbCommand, and each value
    ' comes from the typed property getter.
    myDb.AddInParameter(myDbCommand, "PaymentPoolCode", DbType.String, PaymentPoolCode)
    myDb.AddInParameter(myDbCommand, "PaymentPoolDescription", DbType.String, PaymentPoolDescription)
    myDb.AddInParameter(myDbCommand, "PaymentRunId", DbType.Int32, PaymentRunId)
    myDb.AddInParameter(myDbCommand, "PaymentPoolColour", DbType.Int32, PaymentPoolColour)
    myDb.AddInParameter(myDbCommand, "PoolByGrowingRegion", DbType.Boolean, PoolByGrowingRegion)
    myDb.AddInParameter(myDbCommand, "PoolByVariety", DbType.Boolean, PoolByVariety)
    myDb.AddInParameter(myDbCommand, "PoolByGrade", DbType.Boolean, PoolByGrade)
    myDb.AddInParameter(myDbCommand, "PoolByHandlingUnit", DbType.Boolean, PoolByHandlingUnit)
    myDb.AddInParameter(myDbCommand, "PoolByProductSize", DbType.Boolean, PoolByProductSize)
    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
    myDb.AddInParameter(myDbCommand, "Processed", DbType.Boolean, Processed)
    myDb.AddInParameter(myDbCommand, "PaymentLevelId", DbType.Int32, PaymentLevelId)
    myDb.AddInParameter(myDbCommand, "PoolByProductGroup", DbType.Boolean, PoolByProductGroup)
    myDb.AddInParameter(myDbCommand, "GatherSubmissionByDateRange", DbType.Boolean, GatherSubmissionByDateRange)
    myDb.AddInParameter(myDbCommand, "InvoiceByProduct", DbType.Boolean, InvoiceByProduct)
    myDb.AddInParameter(myDbCommand, "ShowCostDetailOnInvoice", DbType.Boolean, ShowCostDetailOnInvoice)
    myDb.AddInParameter(myDbCommand, "OnlineBankingCodeId", DbType.Int32, OnlineBankingCodeId)

    ' @ConcurTimeStamp is added directly as a SqlParameter, so the command must be a SqlCommand,
    ' and the DirectCast throws otherwise. On insert it is output only. On update it is
    ' input-output and carries the current row version; the colon puts the value assignment inside
    ' the Else branch only. ReturnId is an output in both cases.
    Dim p As SqlClient.SqlParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add(
      "@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then p.Direction = ParameterDirection.Output Else p.Direction = ParameterDirection.InputOutput : p.Value = ConcurTimeStamp
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub

  ''' <summary>
  ''' Field rules without database access, each failure keyed by its column. A fresh row from AddNew
  ''' fails on the code, description, run and level at once, because their defaults are "", "", -1
  ''' and 0. The banking code is checked only when the registry enables banking export.
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim ValidationResults As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)
    If String.IsNullOrEmpty(PaymentPoolCode) Then
      ValidationResults.Add(New ValidateRecordResult("PaymentPoolCode", "Code must be specified."))
    End If
    If String.IsNullOrEmpty(PaymentPoolDescription) Then
      ValidationResults.Add(New ValidateRecordResult("PaymentPoolDescription", "Description must be specified."))
    End If
    ' Nothing for an Integer compares as 0. A zero id fails this check, as does -1, the column
    ' default that means no run.
    If PaymentRunId = Nothing OrElse PaymentRunId = -1 Then
      ValidationResults.Add(New ValidateRecordResult("PaymentRunId", "Payment Run must be specified."))
    End If
    If PaymentLevelId = Nothing Then
      ValidationResults.Add(New ValidateRecordResult("PaymentLevelId", "Payment Level must be specified."))
    End If
    If Registry.AppReg(mSysArgs, Nothing).EnableBankingExport AndAlso OnlineBankingCodeId <= 0 Then
      ValidationResults.Add(New ValidateRecordResult("OnlineBankingCodeId", "Online Banking Codes must be specified."))
    End If
    Return ValidationResults
  End Function

  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
  Private Const ConcurTimeStampFieldName As String = FieldNames.ConcurTimeStamp

  ''' <summary>
  ''' Runs inside SaveRecord after ValidateRecord. The count matches rows with the same code and run
  ''' and a different id; a new object has id 0, so every matching row counts. For example, saving
  ''' "A1" in run 7 as id 12 while id 9 also holds "A1" in run 7 gives a tally of 1 and a "Record
  ''' already exists" entry.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    ' validation using database
    If Not (SkipDbUniquesness And Me.IsNew) Then
      Dim cValidateArgs As New PaymentPool.FilterArguments
      cValidateArgs.PaymentPoolCode("=") = Me.PaymentPoolCode()
      cValidateArgs.PaymentRunId("=") = Me.PaymentRunId()
      cValidateArgs.Id("<>") = Me.ID
      Dim tally As Integer = 0
      ' Only the COUNT select is passed in; the code, run and id conditions in cValidateArgs
      ' become its WHERE clause through Data.CreateCommand.
      Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, cValidateArgs, "SELECT COUNT(" & FieldNames.PaymentPoolId & ") AS Tally" & " FROM " & TABLE_NAME & " ")

        tally = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0)
      End Using

      If tally > 0 Then
        errors.Add(New ValidateRecordResult("PaymentPoolId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
      End If
    End If

    ' The row-version check runs on every save, new or existing, and SkipDbUniquesness has no
    ' effect on it.
    If (Not IsTimeStampCurrent()) Then
      errors.Add(New ValidateRecordResult(ConcurTimeStampFieldName, ConcurrencyErrorMessage))
    End If
  End Sub
  ''' <summary>
  ''' Sends the id in OldId together with the in-memory row version to the base overload, which
  ''' makes the comparison.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    If (Me.ConcurTimeStampFieldName.Length = 0) Then Return True
    Dim cArgs As New PaymentPool.FilterArguments
    With cArgs
      .ClearFilterParameters()
      .Id("=") = Me.OldId
      .ConcurTimeStamp("=") = Me.ConcurTimeStamp
    End With
    Return Me.IsTimeStampCurrent(cArgs)
  End Function

  ''' <summary>
  ''' An id of 0 fails at once. WinForm and Web clients call the provider with the current
  ''' EnforceDelete setting, and broadcast only when the provider succeeds.
  ''' </summary>
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    If (value.Equals(0)) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & _
        Me.ClassNameAsWords & " & record where PaymentPoolId has not been specified.")
    End If

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.Web
        Dim mr As MethodResult = New MethodResult(), bOK As Boolean
        bOK = mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, mr.ErrorMessage)

        If bOK Then
          If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          mr.Result = IMethodResult.MethodResultStatus.Success
        Else
          mr.Result = IMethodResult.MethodResultStatus.DataProviderFailed
        End If

        Return mr

      Case Else
        Dim mr As IMethodResult
        Try
          ' The record is reopened by id first, so this object's row describes the pool being
          ' deleted and replaces whatever it held before. Then a failed open returns its own
          ' result. A pool whose DeletedDate is already earlier than the server date counts as
          ' deleted and returns Success at once, unless EnforceDelete is set.
          mr = Me.OpenRecord(value)
          ' Not a warning message as enforce delete may be requiered.
          If mr.Result = IMethodResult.MethodResultStatus.Success AndAlso (Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And (Not EnforceDelete) Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
          If (Not (mr.Result = IMethodResult.MethodResultStatus.Success)) Then Return mr
          ' The steps run in a fixed order: DeleteRecordOK with warnings ignored, then
          ' DeleteChildren, then the pool row itself. A failure at any step returns before the
          ' pool row's delete command runs.
          mr = Me.DeleteRecordOK(value, True)
          If (Not (mr.Result = IMethodResult.MethodResultStatus.Success)) Then Return mr
          mr = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If (Not (mr.Result = IMethodResult.MethodResultStatus.Success)) Then Return mr
          Dim filterArgs As New PaymentPool.FilterArguments
          With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
          End With
          ' The delete SQL comes from the base CreateDeleteDbCommand using an id-only filter, and
          ' the number of affected rows is not checked.
          Using dbCmd As DbCommand = CreateDeleteDbCommand(filterArgs)
            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
          End Using
          ' After the delete command, RecordIsDeleted is set, the delete is audited and, if asked,
          ' broadcast.
          Me.RecordIsDeleted = True
          DeleteRecordAudit()
          If broadCastEvents Then
            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          End If
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
          ' A SqlException whose Number equals this value is reported with the foreign-key
          ' constraint message. Every other exception gets the generic delete message.
          If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
          End If
          Return New MethodResult(String.Format("Error Deleting 'Payment Pool' Record: {0}", ex.Message), ex)

        End Try

    End Select

  End Function
  ''' <summary>
  ''' WinForm and Web clients ask the provider and get Success or Failed with its messages. Other
  ''' clients count the pool's packs and payment invoices, passing Now() as the deleted-date
  ''' argument. Each non-zero count appends a line such as "Payment Pool is currently assigned to 3
  ''' ... record(s), cannot delete", with the child's class name in place of the dots.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
    Dim oMethodResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.Web
        Dim bOK As Boolean
        bOK = mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, oMethodResult.ErrorMessage, oMethodResult.WarningMessage, ignoreWarnings)

        If bOK Then
          oMethodResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          oMethodResult.Result = IMethodResult.MethodResultStatus.Failed
        End If

        Return oMethodResult

      Case Else
        Dim objectType As String = ClassNameAsWords()
        Dim objCount As Integer
        Dim childPack As New Pack(mSysArgs, mDbTransaction)
        objCount = childPack.RecordCountByPaymentPoolId(CInt(value), Now())
        If (objCount > 0) Then
          oMethodResult.ErrorMessage &= String.Concat(objectType, " is currently assigned to ", objCount, " ", childPack.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
        End If
        Dim childPaymentInvoice As New PaymentInvoice(mSysArgs, mDbTransaction)
        Dim objCount2 As Integer = childPaymentInvoice.RecordCountByPaymentPoolId(CInt(value), Now())
        If (objCount2 > 0) Then
          oMethodResult.ErrorMessage &= String.Concat(objectType, " is currently assigned to ", objCount2, " ", childPaymentInvoice.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
        End If
        ' Any accumulated error text returns the result that is still marked Failed. Otherwise
        ' ignoreWarnings gives a new Success.
        If (Len(oMethodResult.ErrorMessage) > 0) Then Return oMethodResult
        If (ignoreWarnings) Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        If (Len(oMethodResult.WarningMessage) > 0) Then Return oMethodResult
        oMethodResult.Result = IMethodResult.MethodResultStatus.Success
        Return oMethodResult


    End Select

  End Function

  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean,
                                               ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    Return DeleteRecordsByIds(New PaymentPool(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  ''' <summary>
  ''' Uses a fresh filter, which still carries the constructor's default deleted-date parameter.
  ''' Nothing is broadcast and warnings are not ignored.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim filterArgs As New PaymentPool.FilterArguments
    Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
  End Function

  ''' <summary>
  ''' Removes the thirteen child collections in a fixed order, each on this object's transaction
  ''' with this object's EnforceDelete, and stops at the first result that is not Success. Packs and
  ''' payment invoices are not on the list. Exceptions come back as a failed result instead of
  ''' propagating to DeleteRecord.
  ''' </summary>
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Try
      Dim mr As IMethodResult
      Dim childPaymentPoolBrand As New PaymentPoolBrand(mSysArgs, mDbTransaction)
      childPaymentPoolBrand.EnforceDelete = Me.EnforceDelete
      mr = childPaymentPoolBrand.DeleteRecordsByPaymentPoolId(CInt(value), broadCastEvents, ignoreWarnings)
      If (mr.Result <> IMethodResult.MethodResultStatus.Success) Then Return mr
      Dim childPaymentPoolCost As New PaymentPoolCost(mSysArgs, mDbTransaction)
      childPaymentPoolCost.EnforceDelete = Me.EnforceDelete
      mr = childPaymentPoolCost.DeleteRecordsByPaymentPoolId(CInt(value), broadCastEvents, ignoreWarnings)
      If (mr.Result <> IMethodResult.MethodResultStatus.Success) Then Return mr
      Dim childPaymentPoolCustomer As New PaymentPoolCustomer(mSysArgs, mDbTransaction)
      childPaymentPoolCustomer.EnforceDelete = Me.EnforceDelete
      mr = childPaymentPoolCustomer.DeleteRecordsByPaymentPoolId(CInt(value), broadCastEvents, ignoreWarnings)
      If (mr.Result <> IMethodResult.MethodResultStatus.Success) Then Return mr
      Dim childPaymentPoolGrade As New PaymentPoolGrade(mSysArgs, mDbTransaction)
      childPaymentPoolGrade.EnforceDelete = Me.EnforceDelete
      mr = childPaymentPoolGrade.DeleteRecordsByPaymentPoolId(CInt(value), broadCastEvents, ignoreWarnings)
      If (mr.Result <> IMethodResult.MethodResultStatus.Success) Then Return mr
      Dim childPaymentPoolGrowingRegion As New PaymentPoolGrowingRegion(mSysArgs, mDbTransaction)
      childPaymentPoolGrowingRegion.EnforceDelete = Me.EnforceDelete
      mr = childPaymentPoolGrowingRegion.DeleteRecordsByPaymentPoolId(CInt(value), broadCastEvents, ignoreWarnings)
      If (mr.Result <> IMethodResult.MethodResultStatus.Success) Then Return mr
      Dim childPaymentPoolHandlingUnitCost As New PaymentPoolHandlingUnitCost(mSysArgs, mDbTransaction)
      childPaymentPoolHandlingUnitCost.EnforceDelete = Me.EnforceDelete
      mr = childPaymentPoolHandlingUnitCost.DeleteRecordsByPaymentPoolId(CInt(value), broadCastEvents, ignoreWarnings)
      If (mr.Result <> IMethodResult.MethodResultStatus.Success) Then Return mr
      Dim childPaymentPoolOperationalCost As New PaymentPoolOperationalCost(mSysArgs, mDbTransaction)
      childPaymentPoolOperationalCost.EnforceDelete = Me.EnforceDelete
      mr = childPaymentPoolOperationalCost.DeleteRecordsByPaymentPoolId(CInt(value), broadCastEvents, ignoreWarnings)
      If (mr.Result <> IMethodResult.MethodResultStatus.Success) Then Return mr
      Dim childPaymentPoolSundryCostType As New PaymentPoolSundryCostType(mSysArgs, mDbTransaction)
      childPaymentPoolSundryCostType.EnforceDelete = Me.EnforceDelete
      mr = childPaymentPoolSundryCostType.DeleteRecordsByPaymentPoolId(CInt(value), broadCastEvents, ignoreWarnings)
      If (mr.Result <> IMethodResult.MethodResultStatus.Success) Then Return mr
      Dim childPaymentPoolSupplier As New PaymentPoolSupplier(mSysArgs, mDbTransaction)
      childPaymentPoolSupplier.EnforceDelete = Me.EnforceDelete
      mr = childPaymentPoolSupplier.DeleteRecordsByPaymentPoolId(CInt(value), broadCastEvents, ignoreWarnings)
      If (mr.Result <> IMethodResult.MethodResultStatus.Success) Then Return mr
      Dim childPaymentPoolSupplierCostLine As New PaymentPoolSupplierCostLine(mSysArgs, mDbTransaction)
      childPaymentPoolSupplierCostLine.EnforceDelete = Me.EnforceDelete
      mr = childPaymentPoolSupplierCostLine.DeleteRecordsByPaymentPoolId(CInt(value), broadCastEvents, ignoreWarnings)
      If (mr.Result <> IMethodResult.MethodResultStatus.Success) Then Return mr
      Dim childPaymentPoolSupplierPaymentLine As New PaymentPoolSupplierPaymentLine(mSysArgs, mDbTransaction)
      childPaymentPoolSupplierPaymentLine.EnforceDelete = Me.EnforceDelete
      mr = childPaymentPoolSupplierPaymentLine.DeleteRecordsByPaymentPoolId(CInt(value), broadCastEvents, ignoreWarnings)
      If (mr.Result <> IMethodResult.MethodResultStatus.Success) Then Return mr
      Dim childPaymentPoolToPaymentPoolPivotOption As New PaymentPoolToPaymentPoolPivotOption(mSysArgs, mDbTransaction)
      childPaymentPoolToPaymentPoolPivotOption.EnforceDelete = Me.EnforceDelete
      mr = childPaymentPoolToPaymentPoolPivotOption.DeleteRecordsByPaymentPoolId(CInt(value), broadCastEvents, ignoreWarnings)
      If (mr.Result <> IMethodResult.MethodResultStatus.Success) Then Return mr
      Dim childPaymentPoolVariety As New PaymentPoolVariety(mSysArgs, mDbTransaction)
      childPaymentPoolVariety.EnforceDelete = Me.EnforceDelete
      mr = childPaymentPoolVariety.DeleteRecordsByPaymentPoolId(CInt(value), broadCastEvents, ignoreWarnings)
      If (mr.Result <> IMethodResult.MethodResultStatus.Success) Then Return mr
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Payment Pool", ex)
    End Try
  End Function

  ''' <summary>
  ''' Without EnforceDelete, the filter keeps the default deleted-date parameter added by the
  ''' FilterArguments constructor. With EnforceDelete, ClearFilterParameters runs on it first.
  ''' Callers then add their foreign key condition.
  ''' </summary>
  Private Function GetDeleteFilterArguments() As PaymentPool.FilterArguments
    Dim filterArgs As PaymentPool.FilterArguments = New PaymentPool.FilterArguments
    If (Me.EnforceDelete) Then filterArgs.ClearFilterParameters()
    Return filterArgs
  End Function

#End Region

#Region " DeleteRecordsByForeignKey "

  ''' <summary>
  ''' Deletes the pools of one run through the base filter delete, with the foreign key condition on
  ''' top of whatever GetDeleteFilterArguments left. The level and banking-code variants below
  ''' follow the same pattern.
  ''' </summary>
  Public Function DeleteRecordsByPaymentRunId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As PaymentPool.FilterArguments = Me.GetDeleteFilterArguments()
    filterArgs.PaymentRunId("=") = value
    Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Function DeleteRecordsByPaymentLevelId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As PaymentPool.FilterArguments = Me.GetDeleteFilterArguments()
    filterArgs.PaymentLevelId("=") = value
    Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Function DeleteRecordsByOnlineBankingCodeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As PaymentPool.FilterArguments = Me.GetDeleteFilterArguments()
    filterArgs.OnlineBankingCodeId("=") = value
    Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function

#End Region

#Region "ReActivateRecord and child delete"

  ''' <summary>
  ''' Works on a separate instance, so this object's own row is left as it was. It returns without
  ''' doing anything when there is no deleted-date column name. Otherwise it opens the pool, clears
  ''' DeletedDate and saves, and a failure in either the open or the save throws
  ''' InvalidOperationException with the result's message.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    If (Me.DeletedDateFieldName.Length = 0) Then Exit Sub
    Dim oTmp As New PaymentPool(mSysArgs, mDbTransaction)
    Dim mr As IMethodResult = oTmp.OpenRecord(value)
    If (Not (mr.Result = IMethodResult.MethodResultStatus.Success)) Then Throw New InvalidOperationException(mr.ErrorMessage)
    ' The cutoff is read before DeletedDate is cleared and set one minute earlier. For example, a
    ' pool deleted at 10:30 lists its children with 10:29 as the deleted-date argument.
    Dim originalDeletedDate As DateTime = oTmp.DeletedDate.AddMinutes(-1)
    oTmp.DeletedDate = EmptyDateValue
    mr = oTmp.SaveRecord()
    If (Not (mr.Result = IMethodResult.MethodResultStatus.Success)) Then Throw New InvalidOperationException(mr.ErrorMessage)
    ' now reactivate children
    ReActivateChildRecords(value, originalDeletedDate)
  End Sub

  ''' <summary>
  ''' For each of fifteen child kinds, this lists the pool's children with originalDeletedDate as
  ''' the deleted-date argument and calls ReActivateRecord on each one. Packs and payment invoices
  ''' are included, although the delete path never removes them. There is no Try here, so an
  ''' exception from a child stops the walk with the earlier children already reactivated.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)

    ' ReActivate all child records
    Dim tmpPack As New Pack(mSysArgs, mDbTransaction)
    Dim childPackList As List(Of Pack) = tmpPack.ListAsPacksByPaymentPoolId(value, originalDeletedDate)
    For Each child As Pack In childPackList
      child.ReActivateRecord(child.Id)
    Next

    Dim tmpPaymentInvoice As New PaymentInvoice(mSysArgs, mDbTransaction)
    Dim childPaymentInvoiceList As List(Of PaymentInvoice) = tmpPaymentInvoice.ListAsPaymentInvoicesByPaymentPoolId(value, originalDeletedDate)
    For Each child As PaymentInvoice In childPaymentInvoiceList
      child.ReActivateRecord(child.Id)
    Next

    Dim tmpPaymentPoolBrand As New PaymentPoolBrand(mSysArgs, mDbTransaction)
    Dim childPaymentPoolBrandList As List(Of PaymentPoolBrand) = tmpPaymentPoolBrand.ListAsPaymentPoolBrandsByPaymentPoolId(value, originalDeletedDate)
    For Each child As PaymentPoolBrand In childPaymentPoolBrandList
      child.ReActivateRecord(child.Id)
    Next

    Dim tmpPaymentPoolCost As New PaymentPoolCost(mSysArgs, mDbTransaction)
    Dim childPaymentPoolCostList As List(Of PaymentPoolCost) = tmpPaymentPoolCost.ListAsPaymentPoolCostsByPaymentPoolId(value, originalDeletedDate)
    For Each child As PaymentPoolCost In childPaymentPoolCostList
      child.ReActivateRecord(child.Id)
    Next

    Dim tmpPaymentPoolCustomer As New PaymentPoolCustomer(mSysArgs, mDbTransaction)
    Dim childPaymentPoolCustomerList As List(Of PaymentPoolCustomer) = tmpPaymentPoolCustomer.ListAsPaymentPoolCustomersByPaymentPoolId(value, originalDeletedDate)
    For Each child As PaymentPoolCustomer In childPaymentPoolCustomerList
      child.ReActivateRecord(child.Id)
    Next

    Dim tmpPaymentPoolGrade As New PaymentPoolGrade(mSysArgs, mDbTransaction)
    Dim childPaymentPoolGradeList As List(Of PaymentPoolGrade) = tmpPaymentPoolGrade.ListAsPaymentPoolGradesByPaymentPoolId(value, originalDeletedDate)
    For Each child As PaymentPoolGrade In childPaymentPoolGradeList
      child.ReActivateRecord(child.Id)
    Next

    Dim tmpPaymentPoolGrowingRegion As New PaymentPoolGrowingRegion(mSysArgs, mDbTransaction)
    Dim childPaymentPoolGrowingRegionList As List(Of PaymentPoolGrowingRegion) = tmpPaymentPoolGrowingRegion.ListAsPaymentPoolGrowingRegionsByPaymentPoolId(value, originalDeletedDate)
    For Each child As PaymentPoolGrowingRegion In childPaymentPoolGrowingRegionList
      child.ReActivateRecord(child.Id)
    Next

    Dim tmpPaymentPoolHandlingUnitCost As New PaymentPoolHandlingUnitCost(mSysArgs, mDbTransaction)
    Dim childPaymentPoolHandlingUnitCostList As List(Of PaymentPoolHandlingUnitCost) = tmpPaymentPoolHandlingUnitCost.ListAsPaymentPoolHandlingUnitCostsByPaymentPoolId(value, originalDeletedDate)
    For Each child As PaymentPoolHandlingUnitCost In childPaymentPoolHandlingUnitCostList
      child.ReActivateRecord(child.Id)
    Next

    Dim tmpPaymentPoolOperationalCost As New PaymentPoolOperationalCost(mSysArgs, mDbTransaction)
    Dim childPaymentPoolOperationalCostList As List(Of PaymentPoolOperationalCost) = tmpPaymentPoolOperationalCost.ListAsPaymentPoolOperationalCostsByPaymentPoolId(value, originalDeletedDate)
    For Each child As PaymentPoolOperationalCost In childPaymentPoolOperationalCostList
      child.ReActivateRecord(child.Id)
    Next

    Dim tmpPaymentPoolSundryCostType As New PaymentPoolSundryCostType(mSysArgs, mDbTransaction)
    Dim childPaymentPoolSundryCostTypeList As List(Of PaymentPoolSundryCostType) = tmpPaymentPoolSundryCostType.ListAsPaymentPoolSundryCostTypesByPaymentPoolId(value, originalDeletedDate)
    For Each child As PaymentPoolSundryCostType In childPaymentPoolSundryCostTypeList
      child.ReActivateRecord(child.Id)
    Next

    Dim tmpPaymentPoolSupplier As New PaymentPoolSupplier(mSysArgs, mDbTransaction)
    Dim childPaymentPoolSupplierList As List(Of PaymentPoolSupplier) = tmpPaymentPoolSupplier.ListAsPaymentPoolSuppliersByPaymentPoolId(value, originalDeletedDate)
    For Each child As PaymentPoolSupplier In childPaymentPoolSupplierList
      child.ReActivateRecord(child.Id)
    Next

    Dim tmpPaymentPoolSupplierCostLine As New PaymentPoolSupplierCostLine(mSysArgs, mDbTransaction)
    Dim childPaymentPoolSupplierCostLineList As List(Of PaymentPoolSupplierCostLine) = tmpPaymentPoolSupplierCostLine.ListAsPaymentPoolSupplierCostLinesByPaymentPoolId(value, originalDeletedDate)
    For Each child As PaymentPoolSupplierCostLine In childPaymentPoolSupplierCostLineList
      child.ReActivateRecord(child.Id)
    Next

    Dim tmpPaymentPoolSupplierPaymentLine As New PaymentPoolSupplierPaymentLine(mSysArgs, mDbTransaction)
    Dim childPaymentPoolSupplierPaymentLineList As List(Of PaymentPoolSupplierPaymentLine) = tmpPaymentPoolSupplierPaymentLine.ListAsPaymentPoolSupplierPaymentLinesByPaymentPoolId(value, originalDeletedDate)
    For Each child As PaymentPoolSupplierPaymentLine In childPaymentPoolSupplierPaymentLineList
      child.ReActivateRecord(child.Id)
    Next

    Dim tmpPaymentPoolToPaymentPoolPivotOption As New PaymentPoolToPaymentPoolPivotOption(mSysArgs, mDbTransaction)
    Dim childPaymentPoolToPaymentPoolPivotOptionList As List(Of PaymentPoolToPaymentPoolPivotOption) = tmpPaymentPoolToPaymentPoolPivotOption.ListAsPaymentPoolToPaymentPoolPivotOptionsByPaymentPoolId(value, originalDeletedDate)
    For Each child As PaymentPoolToPaymentPoolPivotOption In childPaymentPoolToPaymentPoolPivotOptionList
      child.ReActivateRecord(child.Id)
    Next

    Dim tmpPaymentPoolVariety As New PaymentPoolVariety(mSysArgs, mDbTransaction)
    Dim childPaymentPoolVarietyList As List(Of PaymentPoolVariety) = tmpPaymentPoolVariety.ListAsPaymentPoolVarietysByPaymentPoolId(value, originalDeletedDate)
    For Each child As PaymentPoolVariety In childPaymentPoolVarietyList
      child.ReActivateRecord(child.Id)
    Next

  End Sub

#End Region

#Region " ListBy "

  ''' <summary>
  ''' Loads all columns for the rows the filter selects. Each row becomes its own PaymentPool,
  ''' opened from the DataRow and sharing this object's transaction. sqlWhere is passed in empty, so
  ''' the conditions come from the filter through Data.CreateCommand.
  ''' </summary>
  Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of PaymentPool)
    Dim collectionList As List(Of PaymentPool) = New List(Of PaymentPool)
    Dim datTable As DataTable
    Dim obj As PaymentPool
    Dim sql As String =
      "SELECT " _
      & " PaymentPoolId," _
      & " PaymentPoolCode," _
      & " PaymentPoolDescription," _
      & " PaymentRunId," _
      & " PaymentPoolColour," _
      & " PoolByGrowingRegion," _
      & " PoolByVariety," _
      & " PoolByGrade," _
      & " PoolByHandlingUnit," _
      & " PoolByProductSize," _
      & " DeletedDate," _
      & " CreatedDateTime," _
      & " ConcurTimeStamp," _
      & " Processed," _
      & " PaymentLevelId," _
      & " PoolByProductGroup," _
      & " GatherSubmissionByDateRange," _
      & " InvoiceByProduct," _
      & " ShowCostDetailOnInvoice," _
      & " OnlineBankingCodeId" _
      & " FROM [dbo].[PaymentPool]"
    Dim sqlWhere As String = ""
    Using dbCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhere)
      datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
    End Using
    For Each row As DataRow In datTable.Rows
      obj = New PaymentPool(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(row)
      collectionList.Add(obj)
    Next
    Return collectionList
  End Function

  ''' <summary>
  ''' Starts from a new FilterArguments, so the default deleted-date parameter applies.
  ''' </summary>
  Public Function PaymentPools() As IQueryable(Of PaymentPool)
    Return PaymentPools(New FilterArguments)
  End Function
  ''' <summary>
  ''' Returns an IQueryable over an in-memory array, so all rows the filter selects are loaded
  ''' first, and any later LINQ operators run in memory rather than in SQL.
  ''' </summary>
  Private Function PaymentPools(ByVal filterArgs As IFilterArguments) As IQueryable(Of PaymentPool)
    Dim collectionList = New List(Of PaymentPool)
    Dim datTable As DataTable
    Dim obj As PaymentPool
    Dim sql As String =
      "SELECT " _
      & " PaymentPoolId," _
      & " PaymentPoolCode," _
      & " PaymentPoolDescription," _
      & " PaymentRunId," _
      & " PaymentPoolColour," _
      & " PoolByGrowingRegion," _
      & " PoolByVariety," _
      & " PoolByGrade," _
      & " PoolByHandlingUnit," _
      & " PoolByProductSize," _
      & " DeletedDate," _
      & " CreatedDateTime," _
      & " ConcurTimeStamp," _
      & " Processed," _
      & " PaymentLevelId," _
      & " PoolByProductGroup," _
      & " GatherSubmissionByDateRange," _
      & " InvoiceByProduct," _
      & " ShowCostDetailOnInvoice," _
      & " OnlineBankingCodeId" _
      & " FROM [dbo].[PaymentPool]"
    Dim sqlWhere As String = ""
    Using dbCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhere)
      datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
    End Using
    For Each row As DataRow In datTable.Rows
      obj = New PaymentPool(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(row)
      collectionList.Add(obj)
    Next
    Return collectionList.ToArray.AsQueryable
  End Function
  ''' <summary>
  ''' The default list has the id plus the code and description under display aliases, and
  ''' LIST_SQL_ORDER_BY sorts it by description.
  ''' </summary>
  Private Const LIST_SQL As String =
    "SELECT PaymentPoolId, PaymentPoolCode As [Payment Pool Code], PaymentPoolDescription As [Payment Pool Description]" _
    & " FROM [dbo].[PaymentPool]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentPoolDescription"
  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments)
  End Function

  ''' <summary>
  ''' WinForm and Web clients get the table from the provider. Other clients support only an empty
  ''' OptionalStringArgument, and any other value throws NotImplementedException.
  ''' </summary>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    Dim datTable As DataTable
    If (mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinForm) OrElse (mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Web) Then
      datTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
    Else
      Dim sql, sqlOrderBy, sqlGroupBy, sqlWhere As String
      Dim listOption As String = filterArgs.OptionalStringArgument

      Select Case listOption
        Case "" '' default list
          sql = PaymentPool.LIST_SQL
          sqlOrderBy = PaymentPool.LIST_SQL_ORDER_BY
          sqlGroupBy = ""
        Case Else
          Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
      End Select

      ' The WHERE text is built from the filter and passed alongside it to CreateCommand with the
      ' fixed ORDER BY and an empty GROUP BY.
      sqlWhere = Data.CreateWhereFromArrayList(filterArgs)
      Using dbCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhere, sqlOrderBy, sqlGroupBy)
        datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
      End Using
    End If

    Return datTable
  End Function

  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments)
  End Function

  ''' <summary>
  ''' This overload has no client-type branch, so it builds the SQL itself for every client type and
  ''' passes it to the base overload. Any OptionalStringArgument other than an empty one throws.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
    Dim sContainsClause As String = filterArgs.OptionalStringArgument
    Dim sSql, sWhere, sOrderBy, sHaving As String
    Select Case sContainsClause
      Case "" 'default
        sHaving = "" : sOrderBy = ""
        sSql = "SELECT " _
        & " " & PaymentPool.TABLE_NAME & "." & PaymentPool.FieldNames.PaymentPoolId & " As [ID]," _
        & " " & PaymentPool.TABLE_NAME & "." & PaymentPool.FieldNames.PaymentPoolCode & " AS [Code]," _
        & " " & PaymentPool.TABLE_NAME & "." & PaymentPool.FieldNames.PaymentPoolDescription & " AS [Description]" _
        & " FROM " & PaymentPool.TABLE_NAME
        ' The combo rows are sorted by code first, then by description.
        sOrderBy = " ORDER BY " & PaymentPool.TABLE_NAME & "." & PaymentPool.FieldNames.PaymentPoolCode & " ASC" _
        & ", " & PaymentPool.TABLE_NAME & "." & PaymentPool.FieldNames.PaymentPoolDescription & " ASC"
      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select

    sWhere = Data.CreateWhereFromArrayList(filterArgs)

    Return FetchListForComboControl(filterArgs, sSql, sWhere, sOrderBy, sHaving)
  End Function

  ''' <summary>
  ''' Tests uniqueness on the code alone, through the mapped field names. The database check in
  ''' ValidateRecordUsingDatabase pairs the code with PaymentRunId, so the two checks can disagree
  ''' when runs share a code.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    Dim uniqueFieldNames As String() = New String() {"PaymentPoolCode"}
    uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)
    Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
  End Function
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim orderBySql As String = String.Empty
    Return FetchList(filterArgs, orderBySql)
  End Function

  ''' <summary>
  ''' A null filter becomes a new FilterArguments. orderBySql passes through to the base unchanged.
  ''' </summary>
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
    If (filterArgs Is Nothing) Then filterArgs = New PaymentPool.FilterArguments
    With CType(filterArgs, PaymentPool.FilterArguments)
      ' When no Id equality filter is set, its getter gives 0, which equals Nothing for an
      ' Integer. In that case an Id <> -1 condition is added, so a row with id -1 never appears.
      ' An explicit Id("=") of 0 is handled the same way.
      If .Id("=") = Nothing Then .Id("<>") = -1
    End With

    Dim sContainsClause As String = filterArgs.OptionalStringArgument

    Dim sSql, sWhere, sGroupBy As String
    Select Case sContainsClause
      Case "" 'default
        sGroupBy = ""
        ' The INNER JOIN on PaymentRun drops pools whose run row is missing. String.Format puts
        ' the three PaymentPoolAttributeIndex values 0, 1 and 2 into the fnGetPoolAttributeValues
        ' calls.
        sSql = String.Format("SELECT [dbo].[PaymentPool].PaymentPoolId AS [ID]," &
        " [dbo].[PaymentPool].PaymentPoolCode AS [Code]," &
        " [dbo].[PaymentPool].PaymentPoolDescription AS [Description]," &
        " [dbo].[PaymentRun].PaymentRunID," &
        " [dbo].[PaymentRun].PaymentRunNumber AS [Payment Run]," &
        " [dbo].[PaymentPool].PaymentPoolColour AS [Colour]," &
        " dbo.fnGetPoolAttributeValues(PaymentPool.PaymentPoolId, {0}) AS Varieties," &
        " dbo.fnGetPoolAttributeValues(PaymentPool.PaymentPoolId, {1}) AS [Growing Regions]," &
        " dbo.fnGetPoolAttributeValues(PaymentPool.PaymentPoolId, {2}) AS Suppliers," &
        " [dbo].[PaymentPool].PoolByGrowingRegion AS [Pool By Growing Region]," &
        " [dbo].[PaymentPool].PoolByVariety AS [Pool By Variety]," &
        " [dbo].[PaymentPool].PoolByGrade AS [Pool By Grade]," &
        " [dbo].[PaymentPool].PoolByHandlingUnit AS [Pool By Handling Unit]," &
        " [dbo].[PaymentPool].PoolByProductSize AS [Pool By Product Size]," &
        " [dbo].[PaymentPool].DeletedDate AS [Deleted Date]," &
        " [dbo].[PaymentPool].ConcurTimeStamp AS [Concur Time Stamp]" &
        " FROM [dbo].[PaymentPool] " &
        " INNER JOIN dbo.[PaymentRun]" &
        " ON [dbo].[PaymentPool].[PaymentRunId] = dbo.[PaymentRun].[PaymentRunID]",
        CInt(PaymentPoolAttributeIndex.Variety), CInt(PaymentPoolAttributeIndex.GrowingRegion), CInt(PaymentPoolAttributeIndex.Supplier))
      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select

    sWhere = Data.CreateWhereFromArrayList(filterArgs)

    Return Me.FetchList(filterArgs, sSql, sWhere, orderBySql, sGroupBy)
  End Function

  ''' <summary>
  ''' Outside WinForm and Web, no fetch name is supported, and every name throws
  ''' NotImplementedException naming it and this type.
  ''' </summary>
  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.Web
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

      Case Else
        Select Case fetchName
          Case Else
            Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Select
  End Function

  ''' <summary>
  ''' Outside WinForm and Web, no method name is supported. The call sets errmsg and returns False
  ''' instead of throwing, and the DataSet overload below does the same.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.Web
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

      Case Else
        Select Case methodName
          Case Else
            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
            Return False
        End Select
    End Select
  End Function

  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WinForm, ISystemArguments.ClientTypeIndex.Web
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

      Case Else
        Select Case fetchName
          Case Else
            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
            Return False
        End Select
    End Select
  End Function

  ''' <summary>
  ''' Passes Nothing as the filter, whereas PaymentPools() passes a new FilterArguments that carries
  ''' the default deleted-date parameter. How a Nothing filter is treated is up to
  ''' Data.CreateCommand.
  ''' </summary>
  Public Function ListAsPaymentPools() As List(Of PaymentPool)
    Return ListAsPaymentPools(Nothing)
  End Function
  Private Function ListAsPaymentPools(ByVal filterArgs As IFilterArguments) As List(Of PaymentPool)
    Dim collectionList = New List(Of PaymentPool)
    Dim datTable As DataTable
    Dim obj As PaymentPool
    Dim sql As String =
      "SELECT " _
      & " PaymentPoolId," _
      & " PaymentPoolCode," _
      & " PaymentPoolDescription," _
      & " PaymentRunId," _
      & " PaymentPoolColour," _
      & " PoolByGrowingRegion," _
      & " PoolByVariety," _
      & " PoolByGrade," _
      & " PoolByHandlingUnit," _
      & " PoolByProductSize," _
      & " DeletedDate," _
      & " CreatedDateTime," _
      & " ConcurTimeStamp," _
      & " Processed," _
      & " PaymentLevelId," _
      & " PoolByProductGroup," _
      & " GatherSubmissionByDateRange," _
      & " InvoiceByProduct," _
      & " ShowCostDetailOnInvoice," _
      & " OnlineBankingCodeId" _
      & " FROM [dbo].[PaymentPool]"
    Dim sqlWhere As String = ""
    Using dbCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhere)
      datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
    End Using
    For Each row As DataRow In datTable.Rows
      obj = New PaymentPool(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(row)
      collectionList.Add(obj)
    Next
    Return collectionList
  End Function
  ''' <summary>
  ''' The table comes from the base FetchListWithProperties for the requested property names. Each
  ''' row is opened into its own PaymentPool with OpenRecordByDataRow.
  ''' </summary>
  Public Function ListAsPaymentPoolsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of PaymentPool)
    Dim list As New List(Of PaymentPool)
    Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
    Dim obj As PaymentPool
    For Each row As DataRow In datTable.Rows
      obj = New PaymentPool(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(row)
      list.Add(obj)
    Next
    Return list
  End Function

#Region " By Foreign Key Values "

  ''' <summary>
  ''' Each by-key helper sets DeletedDate &gt;= the given date plus the key, then passes the filter
  ''' to one of the four list forms. For example, run 7 with the server date as deletedDate selects
  ''' rows of run 7 whose DeletedDate is on or after that date.
  ''' </summary>
  Public Function PaymentPoolsByPaymentRunId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PaymentPool)
    Dim filterArgs = New PaymentPool.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PaymentRunId("=") = value
    Return PaymentPools(filterArgs)
  End Function

  Public Function ListAsDataTableByPaymentRunId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim filterArgs = New PaymentPool.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PaymentRunId("=") = value
    Return ListAsDataTable(filterArgs)
  End Function

  Public Function ListAsPaymentPoolsByPaymentRunId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PaymentPool)
    Dim filterArgs = New PaymentPool.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PaymentRunId("=") = value
    Return ListAsPaymentPools(filterArgs)
  End Function

  Public Function FetchListForComboControlByPaymentRunId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim filterArgs = New PaymentPool.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PaymentRunId("=") = value
    Return FetchListForComboControl(filterArgs)
  End Function

  ''' <summary>
  ''' The ByDeletedDate helpers filter on the date alone, with no foreign key.
  ''' </summary>
  Public Function PaymentPoolsByDeletedDate(ByVal value As DateTime) As IQueryable(Of PaymentPool)
    Dim filterArgs = New PaymentPool.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return PaymentPools(filterArgs)
  End Function

  Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
    Dim filterArgs = New PaymentPool.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsDataTable(filterArgs)
  End Function

  Public Function ListAsPaymentPoolsByDeletedDate(ByVal value As DateTime) As List(Of PaymentPool)
    Dim filterArgs = New PaymentPool.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsPaymentPools(filterArgs)
  End Function

  Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
    Dim filterArgs = New PaymentPool.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return FetchListForComboControl(filterArgs)
  End Function

  Public Function PaymentPoolsByPaymentLevelId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PaymentPool)
    Dim filterArgs = New PaymentPool.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PaymentLevelId("=") = value
    Return PaymentPools(filterArgs)
  End Function

  Public Function ListAsDataTableByPaymentLevelId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim filterArgs = New PaymentPool.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PaymentLevelId("=") = value
    Return ListAsDataTable(filterArgs)
  End Function

  Public Function ListAsPaymentPoolsByPaymentLevelId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PaymentPool)
    Dim filterArgs = New PaymentPool.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PaymentLevelId("=") = value
    Return ListAsPaymentPools(filterArgs)
  End Function

  Public Function FetchListForComboControlByPaymentLevelId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim filterArgs = New PaymentPool.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PaymentLevelId("=") = value
    Return FetchListForComboControl(filterArgs)
  End Function

  Public Function PaymentPoolsByOnlineBankingCodeId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PaymentPool)
    Dim filterArgs = New PaymentPool.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.OnlineBankingCodeId("=") = value
    Return PaymentPools(filterArgs)
  End Function

  Public Function ListAsDataTableByOnlineBankingCodeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim filterArgs = New PaymentPool.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.OnlineBankingCodeId("=") = value
    Return ListAsDataTable(filterArgs)
  End Function

  Public Function ListAsPaymentPoolsByOnlineBankingCodeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PaymentPool)
    Dim filterArgs = New PaymentPool.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.OnlineBankingCodeId("=") = value
    Return ListAsPaymentPools(filterArgs)
  End Function

  Public Function FetchListForComboControlByOnlineBankingCodeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
    Dim filterArgs = New PaymentPool.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.OnlineBankingCodeId("=") = value
    Return FetchListForComboControl(filterArgs)
  End Function


#Region " Record Count "

  ''' <summary>
  ''' The counts use the same DeletedDate &gt;= pattern and hand the filter to the base RecordCount.
  ''' </summary>
  Public Function RecordCountByPaymentRunId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
    Dim filterArgs = New PaymentPool.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PaymentRunId("=") = value
    Return RecordCount(filterArgs)
  End Function

  Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
    Dim filterArgs = New PaymentPool.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return RecordCount(filterArgs)
  End Function

  Public Function RecordCountByPaymentLevelId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
    Dim filterArgs = New PaymentPool.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PaymentLevelId("=") = value
    Return RecordCount(filterArgs)
  End Function

  Public Function RecordCountByOnlineBankingCodeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
    Dim filterArgs = New PaymentPool.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.OnlineBankingCodeId("=") = value
    Return RecordCount(filterArgs)
  End Function

#End Region

#End Region

#Region " FilterArguments "

  ''' <summary>
  ''' Each property setter records one condition on this table's column, with the index argument as
  ''' its operator; for example, Id("&lt;&gt;") = -1 asks for ids other than -1. Getters read values
  ''' back through GetFilterValue, with 0, False, "" or Nothing as the default.
  ''' </summary>
  Public Class FilterArguments
    Inherits Torvovia.Core.BaseFilterArguments

#Region " ID "

    ''' <summary>
    ''' Write-only: sets the key column condition with a list of ids instead of a single value.
    ''' </summary>
    Public Overloads WriteOnly Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Object)
      Set(value As List(Of Object))
        SetFilter(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.PaymentPoolId, DbType.Int32, value, arithOperator)
      End Set
    End Property

#End Region

#Region " Id "

    Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Set(value As Integer)
        SetFilter(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.PaymentPoolId, DbType.Int32, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Integer)(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.PaymentPoolId, Nothing)
      End Get
    End Property

#End Region

#Region " PaymentPoolCode "

    Public Overloads Property PaymentPoolCode(Optional ByVal arithOperator As String = "=") As String
      Set(value As String)
        ' The code and description filters use AnsiString, while the other columns use Int32,
        ' Boolean, DateTime or Binary to match their storage.
        SetFilter(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.PaymentPoolCode, DbType.AnsiString, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of String)(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.PaymentPoolCode, "")
      End Get
    End Property

#End Region

#Region " PaymentPoolDescription "

    Public Overloads Property PaymentPoolDescription(Optional ByVal arithOperator As String = "=") As String
      Set(value As String)
        ' The description filter uses DISPLAY_FIELDNAME instead of a FieldNames constant, and both
        ' resolve to the same column.
        SetFilter(PaymentPool.TABLE_NAME, PaymentPool.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of String)(PaymentPool.TABLE_NAME, PaymentPool.DISPLAY_FIELDNAME, "")
      End Get
    End Property

#End Region

#Region " PaymentRunId "

    Public Overloads Property PaymentRunId(Optional ByVal arithOperator As String = "=") As Integer
      Set(value As Integer)
        SetFilter(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.PaymentRunId, DbType.Int32, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Integer)(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.PaymentRunId, Nothing)
      End Get
    End Property

#End Region

#Region " PaymentPoolColour "

    Public Overloads Property PaymentPoolColour(Optional ByVal arithOperator As String = "=") As Integer
      Set(value As Integer)
        SetFilter(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.PaymentPoolColour, DbType.Int32, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Integer)(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.PaymentPoolColour, Nothing)
      End Get
    End Property

#End Region

#Region " PoolByGrowingRegion "

    Public Overloads Property PoolByGrowingRegion(Optional ByVal arithOperator As String = "=") As Boolean
      Set(value As Boolean)
        SetFilter(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.PoolByGrowingRegion, DbType.Boolean, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Boolean)(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.PoolByGrowingRegion, Nothing)
      End Get
    End Property

#End Region

#Region " PoolByVariety "

    Public Overloads Property PoolByVariety(Optional ByVal arithOperator As String = "=") As Boolean
      Set(value As Boolean)
        SetFilter(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.PoolByVariety, DbType.Boolean, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Boolean)(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.PoolByVariety, Nothing)
      End Get
    End Property

#End Region

#Region " PoolByGrade "

    Public Overloads Property PoolByGrade(Optional ByVal arithOperator As String = "=") As Boolean
      Set(value As Boolean)
        SetFilter(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.PoolByGrade, DbType.Boolean, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Boolean)(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.PoolByGrade, Nothing)
      End Get
    End Property

#End Region

#Region " PoolByHandlingUnit "

    Public Overloads Property PoolByHandlingUnit(Optional ByVal arithOperator As String = "=") As Boolean
      Set(value As Boolean)
        SetFilter(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.PoolByHandlingUnit, DbType.Boolean, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Boolean)(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.PoolByHandlingUnit, Nothing)
      End Get
    End Property

#End Region

#Region " PoolByProductSize "

    Public Overloads Property PoolByProductSize(Optional ByVal arithOperator As String = "=") As Boolean
      Set(value As Boolean)
        SetFilter(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.PoolByProductSize, DbType.Boolean, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Boolean)(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.PoolByProductSize, Nothing)
      End Get
    End Property

#End Region

#Region " DeletedDate "

    ''' <summary>
    ''' The "&gt;=" form of this property is the one the by-key helpers and the child lists use to
    ''' select rows that are not yet deleted as of a date.
    ''' </summary>
    Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Set(value As Date)
        SetFilter(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Date)(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.DeletedDate, Nothing)
      End Get
    End Property

    ''' <summary>
    ''' Sets a from/to range on DeletedDate through the base SetDateRange, instead of a single
    ''' operator.
    ''' </summary>
    Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.DeletedDate, fromDate, toDate)
    End Sub

#End Region

#Region " CreatedDateTime "

    Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Set(value As Date)
        SetFilter(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Date)(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.CreatedDateTime, Nothing)
      End Get
    End Property

    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.CreatedDateTime, fromDate, toDate)
    End Sub

#End Region

#Region " ConcurTimeStamp "

    ''' <summary>
    ''' The row version is filtered as Binary, which is how IsTimeStampCurrent passes the in-memory
    ''' version for comparison.
    ''' </summary>
    Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Set(value As Byte())
        SetFilter(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Byte())(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.ConcurTimeStamp, Nothing)
      End Get
    End Property

#End Region

#Region " Processed "

    Public Overloads Property Processed(Optional ByVal arithOperator As String = "=") As Boolean
      Set(value As Boolean)
        SetFilter(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.Processed, DbType.Boolean, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Boolean)(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.Processed, Nothing)
      End Get
    End Property

#End Region

#Region " PaymentLevelId "

    Public Overloads Property PaymentLevelId(Optional ByVal arithOperator As String = "=") As Integer
      Set(value As Integer)
        SetFilter(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.PaymentLevelId, DbType.Int32, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Integer)(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.PaymentLevelId, Nothing)
      End Get
    End Property

#End Region

#Region " PoolByProductGroup "

    Public Overloads Property PoolByProductGroup(Optional ByVal arithOperator As String = "=") As Boolean
      Set(value As Boolean)
        SetFilter(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.PoolByProductGroup, DbType.Boolean, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Boolean)(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.PoolByProductGroup, Nothing)
      End Get
    End Property

#End Region

#Region " GatherSubmissionByDateRange "

    Public Overloads Property GatherSubmissionByDateRange(Optional ByVal arithOperator As String = "=") As Boolean
      Set(value As Boolean)
        SetFilter(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.GatherSubmissionByDateRange, DbType.Boolean, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Boolean)(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.GatherSubmissionByDateRange, Nothing)
      End Get
    End Property

#End Region

#Region " InvoiceByProduct "

    Public Overloads Property InvoiceByProduct(Optional ByVal arithOperator As String = "=") As Boolean
      Set(value As Boolean)
        SetFilter(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.InvoiceByProduct, DbType.Boolean, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Boolean)(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.InvoiceByProduct, Nothing)
      End Get
    End Property

#End Region

#Region " ShowCostDetailOnInvoice "

    Public Overloads Property ShowCostDetailOnInvoice(Optional ByVal arithOperator As String = "=") As Boolean
      Set(value As Boolean)
        SetFilter(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.ShowCostDetailOnInvoice, DbType.Boolean, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Boolean)(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.ShowCostDetailOnInvoice, Nothing)
      End Get
    End Property

#End Region

#Region " OnlineBankingCodeId "

    Public Overloads Property OnlineBankingCodeId(Optional ByVal arithOperator As String = "=") As Integer
      Set(value As Integer)
        SetFilter(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.OnlineBankingCodeId, DbType.Int32, value, arithOperator)
      End Set
      Get
        Return GetFilterValue(Of Integer)(PaymentPool.TABLE_NAME, PaymentPool.FieldNames.OnlineBankingCodeId, Nothing)
      End Get
    End Property

#End Region

    ''' <summary>
    ''' Every new filter starts with the base default deleted-date parameter on this table's
    ''' DeletedDate column.
    ''' </summary>
    Public Sub New()
      Me.AddDefaultDeletedDateParameter(PaymentPool.TABLE_NAME, "DeletedDate")
    End Sub
  End Class

#End Region

#Region "Properties and Reports"

  ''' <summary>
  ''' The getter converts the current row into a column/value dictionary.
  ''' </summary>
  Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
    Get
      Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
      ' The setter creates a row with NewData when none exists, then copies the dictionary into
      ' it.
      If mDataRow Is Nothing Then NewData()
      Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
      OldId = ID
      ' Object state is derived from the loaded values: OldId takes the id, the object counts as
      ' new only when the id is 0, and RecordIsDeleted follows DeletedDate. For example, a
      ' dictionary holding PaymentPoolId 15 gives an existing record whose next save updates id
      ' 15.
      mbIsNew = CInt(mDataRow("PaymentPoolId")) = 0
      Me.RecordIsDeleted = Not (Me.DeletedDate = EmptyDateValue)
    End Set
  End Property

#End Region

#End Region

#End Region

#End Region

#Region " Data Table - PaymentPool "

#Region " mDataTableInit  "

  ''' <summary>
  ''' The defaults set here carry meaning. PaymentRunId -1 is the "no run" value seen by PaymentRun
  ''' and ValidateRecord, and PaymentLevelId and OnlineBankingCodeId start at 0, which fails their
  ''' checks. DeletedDate starts at EmptyDateValue, meaning not deleted.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    mDataTable = New DataTable
    With mDataTable
      Dim col As DataColumn
      col = New DataColumn("PaymentPoolId", GetType(Integer))
      col.DefaultValue = 0
      .Columns.Add(col)
      col = New DataColumn("PaymentPoolCode", GetType(String))
      col.DefaultValue = ""
      .Columns.Add(col)
      col = New DataColumn("PaymentPoolDescription", GetType(String))
      col.DefaultValue = ""
      .Columns.Add(col)
      col = New DataColumn("PaymentRunId", GetType(Integer))
      col.DefaultValue = -1
      .Columns.Add(col)
      col = New DataColumn("PaymentPoolColour", GetType(Integer))
      col.DefaultValue = 0
      .Columns.Add(col)
      col = New DataColumn("PoolByGrowingRegion", GetType(Boolean))
      col.DefaultValue = False
      .Columns.Add(col)
      col = New DataColumn("PoolByVariety", GetType(Boolean))
      col.DefaultValue = False
      .Columns.Add(col)
      col = New DataColumn("PoolByGrade", GetType(Boolean))
      col.DefaultValue = False
      .Columns.Add(col)
      col = New DataColumn("PoolByHandlingUnit", GetType(Boolean))
      col.DefaultValue = False
      .Columns.Add(col)
      col = New DataColumn("PoolByProductSize", GetType(Boolean))
      col.DefaultValue = False
      .Columns.Add(col)
      col = New DataColumn("DeletedDate", GetType(DateTime))
      col.DefaultValue = EmptyDateValue
      .Columns.Add(col)
      ' CreatedDateTime has no default, so it stays DBNull until AddNew or a load fills it, and
      ' the CreatedDateTime property returns Nothing until then.
      col = New DataColumn("CreatedDateTime", GetType(DateTime))
      .Columns.Add(col)
      col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
      col.DefaultValue = Nothing
      .Columns.Add(col)
      col = New DataColumn("Processed", GetType(Boolean))
      col.DefaultValue = False
      .Columns.Add(col)
      col = New DataColumn("PaymentLevelId", GetType(Integer))
      col.DefaultValue = 0
      .Columns.Add(col)
      col = New DataColumn("PoolByProductGroup", GetType(Boolean))
      col.DefaultValue = False
      .Columns.Add(col)
      col = New DataColumn("GatherSubmissionByDateRange", GetType(Boolean))
      col.DefaultValue = False
      .Columns.Add(col)
      col = New DataColumn("InvoiceByProduct", GetType(Boolean))
      col.DefaultValue = False
      .Columns.Add(col)
      col = New DataColumn("ShowCostDetailOnInvoice", GetType(Boolean))
      col.DefaultValue = False
      .Columns.Add(col)
      col = New DataColumn("OnlineBankingCodeId", GetType(Integer))
      col.DefaultValue = 0
      .Columns.Add(col)

    End With
  End Sub

#End Region

#Region " ID  "

  ''' <summary>
  ''' A DBNull key reads as 0, the value that marks a record as unsaved elsewhere in this class.
  ''' </summary>
  Public Overrides Property ID() As Object
    Get
      If IsDBNull(mDataRow("PaymentPoolId")) Then
        Return 0
      Else
        Return mDataRow("PaymentPoolId")
      End If
    End Get
    Set(ByVal Value As Object)
      ' Assigning Nothing or DBNull stores DBNull, so ID then reads back as 0.
      If Value Is Nothing OrElse IsDBNull(Value) Then
        mDataRow("PaymentPoolId") = DBNull.Value
      Else
        mDataRow("PaymentPoolId") = Value
      End If
    End Set
  End Property

#End Region
#End Region

#Region "Specific Business Rules"
  ''' <summary>
  ''' Adds the pool cost row for cost type id -2 through AddDefaultCostType, which does nothing when
  ''' that row already exists.
  ''' </summary>
  Public Function AddDispatchCostType() As IMethodResult

    Return Me.AddDefaultCostType(-2)
  End Function

  Public Function AddThroughputCostType() As IMethodResult
    ' Any payment level other than Packrun removes the Throughput cost type rows instead of adding them.
    ' Packrun level adds that cost type.
    If Me.PaymentLevelId <> PaymentLevel.PaymentLevelIndex.Packrun Then
      Return Me.RemoveThroughputCosts()
    Else
      Return Me.AddDefaultCostType(CostType.CostTypeIndex.Throughput)
    End If


  End Function
  ''' <summary>
  ''' Returns Success without any change unless the registry's TransportCostOnReceipt setting is on.
  ''' When it is on, cost type -4 is added the same way as the dispatch cost.
  ''' </summary>
  Public Function AddInwardsFreightCostType() As IMethodResult

    If Not Registry.AppReg(mSysArgs, mDbTransaction).TransportCostOnReceipt Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End If

    Return Me.AddDefaultCostType(-4)
  End Function

  ''' <summary>
  ''' Running it twice adds only one row. If a pool cost for this pool and cost type can be opened,
  ''' the result is Success and nothing is written. Otherwise a new row is created and the result of
  ''' saving it is returned.
  ''' </summary>
  Public Function AddDefaultCostType(ByVal costTypeId As Integer) As IMethodResult
    Dim poolCost As New PaymentPoolCost(mSysArgs, mDbTransaction)
    Dim f As New PaymentPoolCost.FilterArguments
    f.PaymentPoolId("=") = Me.ID
    f.CostTypeId("=") = costTypeId

    ' A second call, such as AddDispatchCostType run twice, ends here without writing.
    If (poolCost.OpenRecordByFilterArguments(f).Result = IMethodResult.MethodResultStatus.Success) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End If

    With poolCost
      .AddNew()
      .PaymentPoolId = f.PaymentPoolId("=")
      .CostTypeId = f.CostTypeId("=")
      ' The ids are copied back from the filter, so the new row has exactly the pool and cost type
      ' that were searched for. Its SortOrder is set to -1.
      .SortOrder = -1
      Return .SaveRecord()
    End With

  End Function
  ''' <summary>
  ''' A public entry point to the private filtered ListAsPaymentPools.
  ''' </summary>
  Public Function ListAsPaymentPoolsByArgs(ByVal filterArgs As IFilterArguments) As List(Of PaymentPool)
    Return Me.ListAsPaymentPools(filterArgs)
  End Function

  Private Function RemoveThroughputCosts() As IMethodResult
    ' Processed pools and pools at Packrun level are left untouched, and the result is Success.
    If Me.PaymentLevelId = PaymentLevel.PaymentLevelIndex.Packrun OrElse Me.Processed Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    Dim supplierCostLine As New PaymentPoolSupplierCostLine(mSysArgs, mDbTransaction)

    Dim paymentPoolSupplierCostLineFilter As New PaymentPoolSupplierCostLine.FilterArguments
    paymentPoolSupplierCostLineFilter.PaymentPoolId("=") = Me.ID
    paymentPoolSupplierCostLineFilter.CostTypeId("=") = CostType.CostTypeIndex.Throughput

    Dim deleteResult As IMethodResult
    ' EnforceDelete together with ignoreWarnings True forces removal of the supplier cost lines
    ' for the Throughput cost type, and events are broadcast. The lines go before the pool cost row. If there
    ' is no pool cost row afterwards, that still counts as success.
    supplierCostLine.EnforceDelete = True
    deleteResult = supplierCostLine.DeleteRecordsByFilterArguments(paymentPoolSupplierCostLineFilter, True, True)
    If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
      ' A failure keeps the callee's result but prefixes its message with the step that failed,
      ' and the pool cost step below does the same.
      deleteResult.ErrorMessage = String.Format("Error deleting throughput Supplier Cost Lines - {0}", deleteResult.ErrorMessage)
      Return deleteResult
    End If

    Dim poolCost As New PaymentPoolCost(mSysArgs, mDbTransaction)
    Dim paymentPoolCostFilter As New PaymentPoolCost.FilterArguments
    paymentPoolCostFilter.PaymentPoolId("=") = Me.ID
    paymentPoolCostFilter.CostTypeId("=") = CostType.CostTypeIndex.Throughput
    If (poolCost.OpenRecordByFilterArguments(paymentPoolCostFilter).Result <> IMethodResult.MethodResultStatus.Success) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End If

    poolCost.EnforceDelete = True
    deleteResult = poolCost.DeleteRecord(poolCost.Id, True, True)
    If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
      deleteResult.ErrorMessage = String.Format("Error deleting throughput payment pool cost - {0}", deleteResult.ErrorMessage)
      Return deleteResult
    End If

    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
  End Function
  ''' <summary>
  ''' Fetch Active Payment Pools for Product Assignment
  ''' </summary>
  Public Function FetchListForProductAssignment() As DataTable

    ' Keeps only pools whose run status is neither Holding nor Closed and whose id is not -1. The
    ' status condition is a list parameter on the PaymentRun table with "<>", on top of the
    ' constructor's default deleted-date parameter. The rows add the run number and status
    ' description through the joins.
    Dim filterArgs As FilterArguments = New FilterArguments
    With filterArgs
      .Id("<>") = -1
      .AddParameter(PaymentRun.TableName, "PaymentRunStatusID", DbType.Int32,
                       (New Integer() {PaymentRunStatus.PaymentRunStatusIndex.Holding, PaymentRunStatus.PaymentRunStatusIndex.Closed}).ToList(),
                       "<>")
    End With

    Dim sSql, sWhere As String
    Dim sOrderBy As String = ""
    sSql = "SELECT PaymentPool.PaymentPoolId, PaymentPool.PaymentPoolCode, PaymentPool.PaymentPoolDescription," _
         & " PaymentRun.PaymentRunNumber, PaymentPool.PaymentPoolColour, PaymentRunStatus.PaymentRunStatusDescription" _
         & " FROM PaymentPool" _
         & " INNER JOIN PaymentRun ON PaymentPool.PaymentRunId = PaymentRun.PaymentRunID" _
         & " INNER JOIN PaymentRunStatus ON PaymentRun.PaymentRunStatusID = PaymentRunStatus.PaymentRunStatusID"
    sWhere = Data.CreateWhereFromArrayList(filterArgs)

    Dim datTable As DataTable
    Using dbcmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhere, sOrderBy, "")
      datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbcmd)
    End Using

    Return datTable
  End Function

  ''' <summary>
  ''' The filter holds this pool's id and, when compareWithRow has a column named sundrycosttypeid
  ''' in any letter case, that column's value as SundryCostTypeId. All other columns are ignored.
  ''' The existence check itself runs through a PackrunOperationalCost instance on this object's
  ''' transaction.
  ''' </summary>
  Public Function CostLinesExist(compareWithRow As DataRow) As Boolean Implements IOperationalCostClass.CostLinesExist
    Dim filterArgs As PaymentPoolSundryCostType.FilterArguments = New PaymentPoolSundryCostType.FilterArguments
    filterArgs.PaymentPoolId("=") = Me.ID
    For Each stuple As Tuple(Of DataColumn, Object) In Util.ZipColumnsAndValues(compareWithRow)
      Select Case stuple.Item1.ColumnName.ToLower
        Case "sundrycosttypeid"
          filterArgs.SundryCostTypeId("=") = CInt(stuple.Item2)
      End Select
    Next

    Dim operationalCost As PackrunOperationalCost = New PackrunOperationalCost(mSysArgs, mDbTransaction)
    Return operationalCost.RecordExists(filterArgs)

  End Function

  Public Sub SetDbTransaction(tran As System.Data.Common.DbTransaction) Implements IOperationalCostClass.SetDbTransaction
    MyBase.SetDbTransaction(tran)
  End Sub

  Public Function FetchCostCalculationData(keyId As List(Of Integer)) As DataTable Implements IOperationalCostClass.FetchCostCalculationData
    Return Nothing
  End Function

#End Region


End Class
