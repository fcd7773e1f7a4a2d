Imports System.ServiceModel
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Torvovia.CoolstoreMap
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Partial Public Class PackJob
    Inherits Torvovia.Core.BaseBusinessClass

#Region "Property Variables"
#End Region

#Region "Property Rad_Fields * Rad_ChildClasses * Rad_ChildCollections * Rad_ParentFields"

    ''' <summary>
    ''' Indicates whether grade is to be shown on packjob
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    <UIHint("CheckBox")>
    <DisplayName("Show Grade")>
    <RadPropertyKey("[dbo].[PackJob]", "ShowGrade")>
    Public Property ShowGrade() As Boolean
        Get
            ' The boolean and numeric getters convert the stored object implicitly. A DBNull in
            ' the column throws InvalidCastException instead of returning False or 0.
            Return mDataRow("ShowGrade")
        End Get

        Set(ByVal Value As Boolean)
            mDataRow("ShowGrade") = Value
        End Set
    End Property

    ''' <summary>
    ''' Show pack type on print screen
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    <UIHint("CheckBox")>
    <DisplayName("Show Pack Type")>
    <RadPropertyKey("[dbo].[PackJob]", "ShowPackType")>
    Public Property ShowPackType() As Boolean
        Get
            Return mDataRow("ShowPackType")
        End Get

        Set(ByVal Value As Boolean)
            mDataRow("ShowPackType") = Value
        End Set
    End Property

    ''' <summary>
    ''' Indicating whether colour is to be shown when pallet is being palletised.
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    <UIHint("CheckBox")>
    <DisplayName("Show Colour")>
    <RadPropertyKey("[dbo].[PackJob]", "ShowColour")>
    Public Property ShowColour() As Boolean
        Get
            Return mDataRow("ShowColour")
        End Get

        Set(ByVal Value As Boolean)
            mDataRow("ShowColour") = Value
        End Set
    End Property


    ''' <summary>
    ''' This indicates that at least one of the packquantities has been coloured.
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    <UIHint("CheckBox")>
    <DisplayName("Early Coloured")>
    <RadPropertyKey("[dbo].[PackJob]", "EarlyColoured")>
    Public Property EarlyColoured() As Boolean
        Get
            Return mDataRow("EarlyColoured")
        End Get

        Set(ByVal Value As Boolean)
            mDataRow("EarlyColoured") = Value
        End Set
    End Property

    ''' <summary>
    ''' Print the weight on the inner count packlabel when pallet is palletised?
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    <UIHint("CheckBox")>
    <DisplayName("Export Show Weight On Count Label")>
    <RadPropertyKey("[dbo].[PackJob]", "ExportShowWeightOnCountLabel")>
    Public Property ExportShowWeightOnCountLabel() As Boolean
        Get
            Return mDataRow("ExportShowWeightOnCountLabel")
        End Get

        Set(ByVal Value As Boolean)
            mDataRow("ExportShowWeightOnCountLabel") = Value
        End Set
    End Property

    ''' <summary>
    ''' Reprint Pack Labels
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    <UIHint("CheckBox")>
    <DisplayName("Reprint")>
    <RadPropertyKey("[dbo].[PackJob]", "Reprint")>
    Public Property Reprint() As Boolean
        Get
            Return mDataRow("Reprint")
        End Get

        Set(ByVal Value As Boolean)
            mDataRow("Reprint") = Value
        End Set
    End Property

    ''' <summary>
    ''' Stock is to be displayed until.
    ''' </summary>
    ''' <value>Date</value>
    ''' <returns>Date</returns>
    ''' <remarks></remarks>
    <DataAnnotations.Required(ErrorMessage:="Display Until Date is required")>
    <DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <DisplayName("Display Until Date")>
    <RadPropertyKey("[dbo].[PackJob]", "DisplayUntilDate")>
    Public Property DisplayUntilDate() As DateTime
        Get
            ' A null column throws on conversion here. The dd/MM/yy display format shows a
            ' two-digit year only.
            Return mDataRow("DisplayUntilDate")
        End Get

        Set(ByVal Value As DateTime)
            mDataRow("DisplayUntilDate") = Value
        End Set
    End Property


    ''' <summary>
    ''' Id of grader used to grade the pallets on this packjob
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    <UIHint("DDLGraders")>
    <DataAnnotations.Required(ErrorMessage:="Grader is required")>
    <DisplayName("Grader")>
    <RadPropertyKey("[dbo].[PackJob]", "GraderId")>
    <RadListFilter(True, 0)>
    Public Property GraderId() As Integer
        Get
            Return mDataRow("GraderId")
        End Get

        Set(ByVal Value As Integer)
            mDataRow("GraderId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Populated with [GraderId].[PackJob] Id field
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Grader class</returns>
    ''' <remarks>This is not available in the dbo class. It is added to the pool partial class as an enhancement to the dbo class.</remarks>
    Public ReadOnly Property Grader As Grader
        Get
            ' The related record is cached and reloaded only when the cached ID no longer matches
            ' GraderId. After changing GraderId, the next read of this property does a fresh
            ' database open and can throw ApplicationException if that fails.
            If _grader Is Nothing Then
                _grader = New Grader(mSysArgs, mDbTransaction)
                _grader.AddNew()
            End If

            With _grader
                ' The cached object is compared by ID, not by reference. This is why Clone and
                ' direct writes to GraderId need no explicit cache reset.
                If CInt(.ID) <> GraderId Then
                    ' Only -1 counts as "no related record" and gives a blank instance. Any other
                    ' value, including 0, goes to OpenRecord, which rejects 0. So a foreign key of
                    ' 0 makes this getter throw instead of returning an empty Grader.
                    If GraderId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult
                        methodResult = .OpenRecord(GraderId)
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _grader = Nothing
                            ' The With block still holds the original object, so .ClassNameAsWords
                            ' still works after the field is cleared. Clearing the field first
                            ' means the next read builds a fresh instance instead of reusing one
                            ' left half-open by the failed OpenRecord.
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _grader

        End Get
    End Property


    ''' <summary>
    ''' The date on which a packjob is harvested
    ''' </summary>
    ''' <value>Date</value>
    ''' <returns>Date</returns>
    ''' <remarks></remarks>
    <DataAnnotations.Required(ErrorMessage:="Harvest Date is required")>
    <DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <DisplayName("Harvest Date")>
    <RadPropertyKey("[dbo].[PackJob]", "HarvestDate")>
    Public Property HarvestDate() As DateTime
        Get
            ' This works the same way as DisplayUntilDate. A null column throws on conversion, and
            ' the year is shown with two digits.
            Return mDataRow("HarvestDate")
        End Get

        Set(ByVal Value As DateTime)
            mDataRow("HarvestDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' Torvovia ICA Number
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    <DataAnnotations.StringLength(50)>
    <DisplayName("ICANumber")>
    <RadPropertyKey("[dbo].[PackJob]", "ICANumber")>
    Public Property IcaNumber() As String
        Get
            ' The column name comes from DISPLAY_FIELDNAME, so this property and the constant must
            ' stay in step.
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get

        Set(ByVal Value As String)
            ' The value is trimmed before it is stored, so leading and trailing spaces never reach
            ' the row. The 50 length limit applies to the trimmed text.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property


    ''' <summary>
    ''' This is used to indicate whether the palletisation is to be internal or at a customer based outbound load.
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    <UIHint("DDLPalletiseModes")>
    <DataAnnotations.Required(ErrorMessage:="Palletise Mode is required")>
    <DisplayName("Palletise Mode")>
    <RadPropertyKey("[dbo].[PackJob]", "PalletiseModeId")>
    <RadListFilter(True, 0)>
    Public Property PalletiseModeId() As Integer
        Get
            Return mDataRow("PalletiseModeId")
        End Get

        Set(ByVal Value As Integer)
            mDataRow("PalletiseModeId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Populated with [PalletiseModeId].[PackJob] Id field
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>PalletiseMode class</returns>
    ''' <remarks>This is not available in the dbo class. It is added to the pool partial class as an enhancement to the dbo class.</remarks>
    Public ReadOnly Property PalletiseMode As PalletiseMode
        Get
            ' This follows the same lazy-load rule as Grader. It is reloaded whenever
            ' PalletiseModeId differs from the cached ID, a blank record is used for -1, and the
            ' cache is cleared before the exception on a failed open.
            If _palletiseMode Is Nothing Then
                _palletiseMode = New PalletiseMode(mSysArgs, mDbTransaction)
                _palletiseMode.AddNew()
            End If

            With _palletiseMode
                If CInt(.ID) <> PalletiseModeId Then
                    If PalletiseModeId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult
                        methodResult = .OpenRecord(PalletiseModeId)
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _palletiseMode = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _palletiseMode

        End Get
    End Property

    ''' <summary>
    ''' Id of the pallet on this packjob
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    <UIHint("DDLPallets")>
    <DataAnnotations.Required(ErrorMessage:="Pallet is required")>
    <DisplayName("Pallet")>
    <RadPropertyKey("[dbo].[PackJob]", "PalletId")>
    <RadListFilter(True, 0)>
    Public Property PalletId() As Integer
        Get
            Return mDataRow("PalletId")
        End Get

        Set(ByVal Value As Integer)
            mDataRow("PalletId") = Value
        End Set
    End Property


    ''' <summary>
    ''' Populated with [PalletId].[PackJob] Id field
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Pallet class</returns>
    ''' <remarks>This is not available in the dbo class. It is added to the pool partial class as an enhancement to the dbo class.</remarks>
    Public ReadOnly Property Pallet As Pallet
        Get
            ' This follows the same lazy-load rule as Grader. It uses its own field, separate from
            ' _palletisationPallet, so PalletId and PalletisationPalletId can point at different
            ' pallets without evicting each other.
            If _pallet Is Nothing Then
                _pallet = New Pallet(mSysArgs, mDbTransaction)
                _pallet.AddNew()
            End If

            With _pallet
                If CInt(.ID) <> PalletId Then
                    If PalletId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult
                        methodResult = .OpenRecord(PalletId)
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _pallet = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _pallet

        End Get
    End Property


    ''' <summary>
    ''' Indicates the pallet type used to output stock on this pallet.  (BIN, IFCO, Cardboard Box, etc)
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    <UIHint("DDLPalletTypes")>
    <DataAnnotations.Required(ErrorMessage:="Pallet Type is required")>
    <DisplayName("Pallet Type")>
    <RadPropertyKey("[dbo].[PackJob]", "PalletTypeId")>
    <RadListFilter(True, 0)>
    Public Property PalletTypeId() As Integer
        Get
            Return mDataRow("PalletTypeId")
        End Get

        Set(ByVal Value As Integer)
            mDataRow("PalletTypeId") = Value
        End Set
    End Property


    ''' <summary>
    ''' Populated with [PalletTypeId].[PackJob] Id field
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>PalletType class</returns>
    ''' <remarks>This is not available in the dbo class. It is added to the pool partial class as an enhancement to the dbo class.</remarks>
    Public ReadOnly Property PalletType As PalletType
        Get
            ' This follows the same lazy-load rule as Grader, keyed on PalletTypeId.
            If _palletType Is Nothing Then
                _palletType = New PalletType(mSysArgs, mDbTransaction)
                _palletType.AddNew()
            End If

            With _palletType
                If CInt(.ID) <> PalletTypeId Then
                    If PalletTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult
                        methodResult = .OpenRecord(PalletTypeId)
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _palletType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _palletType

        End Get
    End Property


    ''' <summary>
    ''' Required pallets for a packjob
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    <DataAnnotations.Required(ErrorMessage:="Required Pallets is required")>
    <DisplayName("Required Pallets")>
    <RadPropertyKey("[dbo].[PackJob]", "RequiredPallets")>
    Public Property RequiredPallets() As Integer
        Get
            Return mDataRow("RequiredPallets")
        End Get

        Set(ByVal Value As Integer)
            mDataRow("RequiredPallets") = Value
        End Set
    End Property


    ''' <summary>
    ''' For pools where continuous packing mode is indicated, pallet cards and labels will be suppressed and output generated.
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    <UIHint("CheckBox")>
    <DisplayName("Continuous Packing")>
    <RadPropertyKey("[dbo].[PackJob]", "ContinuousPacking")>
    Public Property ContinuousPacking() As Boolean
        Get
            Return mDataRow("ContinuousPacking")
        End Get

        Set(ByVal Value As Boolean)
            mDataRow("ContinuousPacking") = Value
        End Set
    End Property

    ''' <summary>
    ''' Id of the customer group for this packjob
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    <UIHint("DDLCustomerGroups")>
    <DataAnnotations.Required(ErrorMessage:="Customer Group is required")>
    <DisplayName("Customer Group")>
    <RadPropertyKey("[dbo].[PackJob]", "CustomerGroupId")>
    <RadListFilter(True, 0)>
    Public Property CustomerGroupId() As Integer
        Get
            Return mDataRow("CustomerGroupId")
        End Get

        Set(ByVal Value As Integer)
            mDataRow("CustomerGroupId") = Value
        End Set
    End Property


    ''' <summary>
    ''' Populated with [CustomerGroupId].[PackJob] Id field
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>CustomerGroup class</returns>
    ''' <remarks>This is not available in the dbo class. It is added to the pool partial class as an enhancement to the dbo class.</remarks>
    Public ReadOnly Property CustomerGroup As CustomerGroup
        Get
            ' This follows the same lazy-load rule as Grader, keyed on CustomerGroupId.
            If _customerGroup Is Nothing Then
                _customerGroup = New CustomerGroup(mSysArgs, mDbTransaction)
                _customerGroup.AddNew()
            End If

            With _customerGroup
                If CInt(.ID) <> CustomerGroupId Then
                    If CustomerGroupId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult
                        methodResult = .OpenRecord(CustomerGroupId)
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _customerGroup = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customerGroup

        End Get
    End Property


    ''' <summary>
    ''' Indicates whether the packjob is paused
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    <UIHint("CheckBox")>
    <DisplayName("Paused")>
    <RadPropertyKey("[dbo].[PackJob]", "Paused")>
    Public Property Paused() As Boolean
        Get
            Return mDataRow("Paused")
        End Get

        Set(ByVal Value As Boolean)
            mDataRow("Paused") = Value
        End Set
    End Property

    ''' <summary>
    ''' Required to distinguish between packjobs which are running in parallel
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    <DataAnnotations.Required(ErrorMessage:="Packjob Colour is required")>
    <DisplayName("Packjob Colour")>
    <RadPropertyKey("[dbo].[PackJob]", "PackjobColour")>
    Public Property PackjobColour() As Integer
        Get
            ' This is set to -1 by AddNew. The colour tells apart jobs that run in parallel, so a
            ' real value has to be set before two jobs run together.
            Return mDataRow("PackjobColour")
        End Get

        Set(ByVal Value As Integer)
            mDataRow("PackjobColour") = Value
        End Set
    End Property

    ''' <summary>
    ''' The number of pack quantities on a pallet. Used to generate the necessary proposed pallets to populate a pack job.
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    <DataAnnotations.Required(ErrorMessage:="Units Per Pallet is required")>
    <DisplayName("Units Per Pallet")>
    <RadPropertyKey("[dbo].[PackJob]", "UnitsPerPallet")>
    Public Property UnitsPerPallet() As Integer
        Get
            ' This is the number of pack quantities per pallet, used to generate the proposed
            ' pallets. For example, 40 units per pallet and 6 RequiredPallets gives 240 units
            ' across the proposed pallets.
            Return mDataRow("UnitsPerPallet")
        End Get

        Set(ByVal Value As Integer)
            mDataRow("UnitsPerPallet") = Value
        End Set
    End Property

    ''' <summary>
    ''' Id of the pallet indicator for this packjob
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    <UIHint("DDLPalletIndicators")>
    <DataAnnotations.Required(ErrorMessage:="Pallet Indicator is required")>
    <DisplayName("Pallet Indicator")>
    <RadPropertyKey("[dbo].[PackJob]", "PalletIndicatorId")>
    <RadListFilter(True, 0)>
    Public Property PalletIndicatorId() As Integer
        Get
            Return mDataRow("PalletIndicatorId")
        End Get

        Set(ByVal Value As Integer)
            mDataRow("PalletIndicatorId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Populated with [PalletIndicatorId].[PackJob] Id field
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>PalletIndicator class</returns>
    ''' <remarks>This is not available in the dbo class. It is added to the pool partial class as an enhancement to the dbo class.</remarks>
    Public ReadOnly Property PalletIndicator As PalletIndicator
        Get
            ' This follows the same lazy-load rule as Grader, keyed on PalletIndicatorId.
            If _palletIndicator Is Nothing Then
                _palletIndicator = New PalletIndicator(mSysArgs, mDbTransaction)
                _palletIndicator.AddNew()
            End If

            With _palletIndicator
                If CInt(.ID) <> PalletIndicatorId Then
                    If PalletIndicatorId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult
                        methodResult = .OpenRecord(PalletIndicatorId)
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _palletIndicator = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _palletIndicator

        End Get
    End Property


    ''' <summary>
    ''' Indicates whether pallet cards are passed targe via the output pipe.
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    <UIHint("CheckBox")>
    <DisplayName("Print Pallet Cards")>
    <RadPropertyKey("[dbo].[PackJob]", "PrintPalletCards")>
    Public Property PrintPalletCards() As Boolean
        Get
            Return mDataRow("PrintPalletCards")
        End Get

        Set(ByVal Value As Boolean)
            mDataRow("PrintPalletCards") = Value
        End Set
    End Property

    ''' <summary>
    ''' Indicates whether pallet labels (full weight labels) are passed target via the output pipe.
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    <UIHint("CheckBox")>
    <DisplayName("Print Pack Labels")>
    <RadPropertyKey("[dbo].[PackJob]", "PrintPackLabels")>
    Public Property PrintPackLabels() As Boolean
        Get
            Return mDataRow("PrintPackLabels")
        End Get

        Set(ByVal Value As Boolean)
            mDataRow("PrintPackLabels") = Value
        End Set
    End Property

    ''' <summary>
    ''' Id of the pallet card format for this packjob
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    <UIHint("DDLPalletCardFormats")>
    <DataAnnotations.Required(ErrorMessage:="Pallet Card Format is required")>
    <DisplayName("Pallet Card Format")>
    <RadPropertyKey("[dbo].[PackJob]", "PalletCardFormatId")>
    <RadListFilter(True, 0)>
    Public Property PalletCardFormatId() As Integer
        Get
            Return mDataRow("PalletCardFormatId")
        End Get

        Set(ByVal Value As Integer)
            mDataRow("PalletCardFormatId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Populated with [PalletCardFormatId].[PackJob] Id field
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>PalletCardFormat class</returns>
    ''' <remarks>This is not available in the dbo class. It is added to the pool partial class as an enhancement to the dbo class.</remarks>
    Public ReadOnly Property PalletCardFormat As PalletCardFormat
        Get
            ' This follows the same lazy-load rule as Grader, keyed on PalletCardFormatId.
            If _palletCardFormat Is Nothing Then
                _palletCardFormat = New PalletCardFormat(mSysArgs, mDbTransaction)
                _palletCardFormat.AddNew()
            End If

            With _palletCardFormat
                If CInt(.ID) <> PalletCardFormatId Then
                    If PalletCardFormatId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult
                        methodResult = .OpenRecord(PalletCardFormatId)
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _palletCardFormat = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _palletCardFormat

        End Get
    End Property

    ''' <summary>
    ''' Id of the market for this packjob
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    <UIHint("DDLMarkets")>
    <DataAnnotations.Required(ErrorMessage:="Market is required")>
    <DisplayName("Market")>
    <RadPropertyKey("[dbo].[PackJob]", "MarketId")>
    <RadListFilter(True, 0)>
    Public Property MarketId() As Integer
        Get
            Return mDataRow("MarketId")
        End Get

        Set(ByVal Value As Integer)
            mDataRow("MarketId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Populated with [MarketId].[PackJob] Id field
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Market class</returns>
    ''' <remarks>This is not available in the dbo class. It is added to the pool partial class as an enhancement to the dbo class.</remarks>
    Public ReadOnly Property Market As Market
        Get
            ' This follows the same lazy-load rule as Grader, keyed on MarketId.
            If _market Is Nothing Then
                _market = New Market(mSysArgs, mDbTransaction)
                _market.AddNew()
            End If

            With _market
                If CInt(.ID) <> MarketId Then
                    If MarketId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult
                        methodResult = .OpenRecord(MarketId)
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _market = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _market

        End Get
    End Property


    ''' <summary>
    ''' Print inner pack labels
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    <UIHint("CheckBox")>
    <DisplayName("Print Inner Labels")>
    <RadPropertyKey("[dbo].[PackJob]", "PrintInnerLabels")>
    Public Property PrintInnerLabels() As Boolean
        Get
            Return mDataRow("PrintInnerLabels")
        End Get

        Set(ByVal Value As Boolean)
            mDataRow("PrintInnerLabels") = Value
        End Set
    End Property

    ''' <summary>
    ''' The number of inner labels to be printed if the facility to do so is indicated.
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    <DisplayName("Inner Label Quantity")>
    <RadPropertyKey("[dbo].[PackJob]", "InnerLabelQuantity")>
    Public Property InnerLabelQuantity() As Integer
        Get
            ' This count matters only when PrintInnerLabels is set. AddNew does not initialise it.
            Return mDataRow("InnerLabelQuantity")
        End Get

        Set(ByVal Value As Integer)
            mDataRow("InnerLabelQuantity") = Value
        End Set
    End Property


    ''' <summary>
    ''' Populated with [SecondaryLabelTypeId].[PackJob] Id field
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>LabelType class</returns>
    ''' <remarks>This is not available in the dbo class. It is added to the pool partial class as an enhancement to the dbo class.</remarks>
    Public ReadOnly Property SecondaryLabelType As LabelType
        Get
            ' This follows the same lazy-load rule as Grader, keyed on SecondaryLabelTypeId.
            ' AddNew here does not set SecondaryLabelTypeId, so for a new job it holds whatever
            ' CreateDataRow gave the column.
            If _secondaryLabelType Is Nothing Then
                _secondaryLabelType = New LabelType(mSysArgs, mDbTransaction)
                _secondaryLabelType.AddNew()
            End If

            With _secondaryLabelType
                If CInt(.ID) <> SecondaryLabelTypeId Then
                    If SecondaryLabelTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult
                        methodResult = .OpenRecord(SecondaryLabelTypeId)
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _secondaryLabelType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _secondaryLabelType

        End Get
    End Property

    ''' <summary>
    ''' This is used to identify which type inner labels are to be applied to so that the inner quantity can be pulled from the customer packformat.
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    <UIHint("DDLLabelTypes")>
    <DataAnnotations.Required(ErrorMessage:="Secondary Label Type is required")>
    <DisplayName("Secondary Label Type")>
    <RadPropertyKey("[dbo].[PackJob]", "SecondaryLabelTypeId")>
    <RadListFilter(True, 0)>
    Public Property SecondaryLabelTypeId() As Integer
        Get
            Return mDataRow("SecondaryLabelTypeId")
        End Get

        Set(ByVal Value As Integer)
            mDataRow("SecondaryLabelTypeId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Id of the pallet used for palletisation on this packjob
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    <UIHint("DDLPallets")>
    <DataAnnotations.Required(ErrorMessage:="Palletisation Pallet is required")>
    <DisplayName("Palletisation Pallet")>
    <RadPropertyKey("[dbo].[PackJob]", "PalletisationPalletId")>
    Public Property PalletisationPalletId() As Integer
        Get
            Return mDataRow("PalletisationPalletId")
        End Get

        Set(ByVal Value As Integer)
            mDataRow("PalletisationPalletId") = Value
        End Set
    End Property


    ''' <summary>
    ''' Populated with [PalletisationPalletId].[PackJob] Id field
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Pallet class</returns>
    ''' <remarks>This is not available in the dbo class. It is added to the pool partial class as an enhancement to the dbo class.</remarks>
    Public ReadOnly Property PalletisationPallet As Pallet
        Get
            ' This has a cache separate from the Pallet property even though both hold a Pallet.
            ' Sharing one field would make the two properties reload each other on every read when
            ' the ids differ.
            If _palletisationPallet Is Nothing Then
                _palletisationPallet = New Pallet(mSysArgs, mDbTransaction)
                _palletisationPallet.AddNew()
            End If

            With _palletisationPallet
                If CInt(.ID) <> PalletisationPalletId Then
                    If PalletisationPalletId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult
                        methodResult = .OpenRecord(PalletisationPalletId)
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _palletisationPallet = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _palletisationPallet

        End Get
    End Property


    ''' <summary>
    ''' whether proposed inventory items have been generated and/or sensed for the pool which drives the pack job.
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    <UIHint("CheckBox")>
    <DisplayName("Proposed Inventory Generated")>
    <RadPropertyKey("[dbo].[PackJob]", "ProposedInventoryGenerated")>
    Public Property ProposedInventoryGenerated() As Boolean
        Get
            Return mDataRow("ProposedInventoryGenerated")
        End Get

        Set(ByVal Value As Boolean)
            mDataRow("ProposedInventoryGenerated") = Value
        End Set
    End Property


    ''' <summary>
    ''' The distance per bin
    ''' </summary>
    ''' <value>Decimal</value>
    ''' <returns>Decimal</returns>
    ''' <remarks></remarks>
    <DataAnnotations.StringLength(12)>
    <DisplayName("Distance Per Bin")>
    <RadPropertyKey("[dbo].[PackJob]", "DistancePerBin")>
    Public Property DistancePerBin() As Decimal
        Get
            Return mDataRow("DistancePerBin")
        End Get

        Set(ByVal Value As Decimal)
            mDataRow("DistancePerBin") = Value
        End Set
    End Property


    ''' <summary>
    ''' The pallet weight for calculating the expected Weight for FG# pallets for this pool record.
    ''' </summary>
    ''' <value>Decimal</value>
    ''' <returns>Decimal</returns>
    ''' <remarks></remarks>
    <DataAnnotations.StringLength(12)>
    <DisplayName("Weight")>
    <RadPropertyKey("[dbo].[PackJob]", "Weight")>
    Public Property Weight() As Decimal
        Get
            Return mDataRow("Weight")
        End Get

        Set(ByVal Value As Decimal)
            mDataRow("Weight") = Value
        End Set
    End Property


    ''' <summary>
    ''' pack quantity should be prompted for when a pallet is assigned to this packjob.
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    <UIHint("CheckBox")>
    <DisplayName("Prompt For Pack Quantity")>
    <RadPropertyKey("[dbo].[PackJob]", "PromptForPackQuantity")>
    Public Property PromptForPackQuantity() As Boolean
        Get
            Return mDataRow("PromptForPackQuantity")
        End Get

        Set(ByVal Value As Boolean)
            mDataRow("PromptForPackQuantity") = Value
        End Set
    End Property


    ''' <summary>
    ''' Pallet type should be prompted for when a pallet is assigned to this packjob.
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    <UIHint("CheckBox")>
    <DisplayName("Prompt For Pallet Type")>
    <RadPropertyKey("[dbo].[PackJob]", "PromptForPalletType")>
    Public Property PromptForPalletType() As Boolean
        Get
            Return mDataRow("PromptForPalletType")
        End Get

        Set(ByVal Value As Boolean)
            mDataRow("PromptForPalletType") = Value
        End Set
    End Property

#End Region

#Region "Property ChildCollections"

    ''' <summary>
    ''' Get List(Of Pack)
    ''' </summary>
    ''' <value>Collection of Pack elements</value>
    ''' <returns>List(Of Pack)</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Packs As List(Of Pack)
        Get
            Dim o As New Pack(mSysArgs, mDbTransaction)
            ' A new Pack is built and the database is queried on every read, so the list is never
            ' cached. Read it once into a local when it is used in a loop. CreatedDateTime is
            ' passed along with the id to bound the lookup.
            Return o.ListAsPacksByPackJobId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Get List(Of PackJobPalletIndicator)
    ''' </summary>
    ''' <value>Collection of PackJobPalletIndicator elements</value>
    ''' <returns>List(Of PackJobPalletIndicator)</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PackJobPalletIndicators As List(Of PackJobPalletIndicator)
        Get
            Dim o As New PackJobPalletIndicator(mSysArgs, mDbTransaction)
            ' This is queried fresh on every read, like Packs, using both the id and
            ' CreatedDateTime.
            Return o.ListAsPackJobPalletIndicatorsByPackJobId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Get List(Of TransPack)
    ''' </summary>
    ''' <value>Collection of TransPack elements</value>
    ''' <returns>List(Of TransPack)</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property TransPacks As List(Of TransPack)
        Get
            Dim o As New TransPack(mSysArgs, mDbTransaction)
            ' This is queried fresh on every read, like Packs, but only the job id is passed and
            ' no date is used.
            Return o.ListAsTransPacksByPackJobId(CInt(ID))
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Initialises the dataRow of the class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        ' The row must exist before any of the property setters below run, because each setter
        ' writes straight into mDataRow. Moving a default above this line would write into the
        ' previous record's row.
        mDataRow = CreateDataRow()

        ' Set All Default fields and Foreign Keys to be null (-1)
        mDataRow("CreatedDateTime") = DateTime.Now
        ' This gives DeletedDate a non-null value on a new row. The record then starts out not
        ' deleted, which agrees with RecordIsDeleted = False above.
        mDataRow("DeletedDate") = Constants.EmptyDateValue
        OrderLineId = -1
        ' The -1 defaults are the "none" value that the lazy related-record properties turn into a
        ' blank instance. Using 0 here would make those properties try to open id 0 and throw.
        PalletiseModeId = -1
        PalletId = -1
        PalletTypeId = -1
        ' New jobs default to continuous packing, so pallet cards and labels are off by default.
        ' PrintPalletCards and PrintPackLabels below are set to False to match.
        ContinuousPacking = True
        CustomerGroupId = -1
        Paused = False
        PackjobColour = -1
        PalletIndicatorId = -1
        PrintPalletCards = False
        PrintPackLabels = False
        PalletCardFormatId = -1
        MarketId = -1
    End Sub

    ''' <summary>
    ''' Every field value of the current row is kept. Only the new-record flags and the key are
    ''' reset, so the next save inserts a copy under a new identity.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0

        ' Need to set Id to zero to ensure identity key is not specified and the table value created upon INSERT
        mDataRow("PackJobID") = 0
    End Sub

    ''' <summary>
    ''' Overload for a more expressive method for BaseBusinessLogic
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        ' This only passes through to the base class. It exists so the Object overload below can
        ' call a filter-based check by name.
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull value returns False without a database query. Any other value goes through
        ' CInt, so a value that cannot convert to an integer throws instead of returning False.
        If IsDBNull(value) Then
            Return False
        End If

        Dim filterarg As New FilterArguments
        With filterarg
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With

        ' This calls the filter overload above, which hands off to the base check. The lookup is
        ' by id only.
        Return RecordExists(filterarg)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway PackJob is constructed only to get a blank row with this table's schema, so
        ' every call allocates a full business object.
        Dim newDataRow = New PackJob(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, newDataRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        ' The base lookup is told the key type is Integer. The job's code is the ICANumber display
        ' field.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        ' This returns a new array each call, so callers can change it without affecting
        ' FieldNames.
        Return FieldNames.ToArray
    End Function


    ''' <summary>
    ''' Overload for a more expressive method for BaseBusinessLogic
    ''' Pass in an Id value and open the selected record
    ''' </summary>
    ''' <remarks></remarks>
    Public Overloads Overrides Function OpenRecord(value As Object) As IMethodResult
        ' An id of 0 is refused before any query is made. Because CInt(Nothing) is 0, Nothing is
        ' refused the same way. A value of -1 is not caught here and is passed on as a filter.
        If CInt(value) = 0 Then
            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        ' The record is loaded by an id filter through the override below, which passes straight
        ' to the base class.
        Return OpenRecordByFilterArguments(filterArgs)
    End Function


    ''' <summary>
    ''' Opens a record based on filter arguments.  Checks if the record already exists and returns an error if not.
    ''' Calls Refresh and DeserialiseSubClasses.
    ''' Override this function where necessary.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks>At this layer, this function does not check the security flag. Override this function to apply the security flag.</remarks>
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        ' As the remarks say, no security flag is applied at this level. Any access restriction
        ' has to be added in an override.
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#End Region

End Class
