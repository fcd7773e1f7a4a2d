' Maps one row of a reporting view onto vw_PalletReportServerMode through LINQ to SQL Column
' attributes. The row covers packrun, facility, pack type, picker, growing method, quality, pick
' rate, variety, harvest, marketer, season and despatch values. Each attribute names a Storage
' field, so when LINQ to SQL materializes a row it writes that field directly, and these setters
' run only when application code assigns a property. Each getter returns its field unchanged. Each
' setter writes only when the incoming value differs, using String.Equals for text, the <>
' operator for Integer, Decimal and Boolean, and DateTime.Compare for dates. The properties share
' no state and need no particular order of calls.
Imports System.Data.Linq.Mapping

Partial Public Class vw_PalletReportServerMode

#Region "Properties"

    ''' <summary>
    ''' No Name is given in the attribute, so LINQ to SQL maps this property to a view column of the
    ''' same name, PackrunCode. Renaming the property therefore changes the column queried. The
    ''' Storage string is resolved by reflection at run time, so a renamed backing field is not
    ''' caught by the compiler.
    ''' </summary>
    <Column(Storage:="_PackrunCode", DbType:="varchar(50) NOT NULL", CanBeNull:=False)> _
   Public Property PackrunCode() As String
        Get
            Return Me._PackrunCode
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals compares ordinally and case-sensitively, and it accepts
            ' Nothing on either side. Nothing against Nothing counts as equal and nothing is
            ' written, while "PR1" against "pr1" differs and the new value is stored.
            If (String.Equals(Me._PackrunCode, value) = False) Then
                Me._PackrunCode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Integer cannot hold Nothing, so a NULL coming back in this int column makes LINQ to SQL
    ''' throw during materialization rather than yield 0. CanBeNull:=False records that the view is
    ''' expected never to return one.
    ''' </summary>
    <Column(Storage:="_PackedAtFacilityId", DbType:="int NOT NULL", CanBeNull:=False)> _
   Public Property PackedAtFacilityId() As Integer
        Get
            Return Me._PackedAtFacilityId
        End Get
        Set(ByVal value As Integer)
            ' For value types the guard has nothing to normalise: assigning 5 over a stored 5
            ' skips the write, and 5 over a stored 7 stores 5. Any change notification added to
            ' this class belongs inside this If, so that it fires only on a real change.
            If (Me._PackedAtFacilityId <> value) Then

                Me._PackedAtFacilityId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The DbType length is metadata for LINQ to SQL only. The setter does not check it, so an
    ''' 11-character code assigned in code is kept in the field as given.
    ''' </summary>
    <Column(Storage:="_PackedAtFacilityCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)> _
   Public Property PackedAtFacilityCode() As String
        Get
            Return Me._PackedAtFacilityCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PackedAtFacilityCode, value) = False) Then
                Me._PackedAtFacilityCode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Setting PackedAtFacilityId does not touch PackedAtFacilityCode or this description, because
    ''' each has its own field. Code that switches the facility on a loaded row has to assign all
    ''' three.
    ''' </summary>
    <Column(Storage:="_PackedAtFacilityDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)> _
   Public Property PackedAtFacilityDescription() As String
        Get
            Return Me._PackedAtFacilityDescription
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PackedAtFacilityDescription, value) = False) Then
                Me._PackedAtFacilityDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Decimal &lt;&gt; compares numeric value regardless of scale. Assigning 12.50 when 12.5 is
    ''' stored counts as equal, so the field keeps its original scale of one digit, which shows only
    ''' if the value is later formatted as text.
    ''' </summary>
    <Column(Storage:="_TCEs", DbType:="decimal NOT NULL", CanBeNull:=False)> _
   Public Property TCEs() As Decimal
        Get
            Return Me._TCEs
        End Get
        Set(ByVal value As Decimal)
            If (Me._TCEs <> value) Then
                Me._TCEs = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The day count arrives already computed by the view, and nothing here recalculates it. A row
    ''' loaded yesterday still reports yesterday's number until it is queried again.
    ''' </summary>
    <Column(Storage:="_DaysSincePacked", DbType:="int NOT NULL", CanBeNull:=False)> _
   Public Property DaysSincePacked() As Integer
        Get
            Return Me._DaysSincePacked
        End Get
        Set(ByVal value As Integer)
            If (Me._DaysSincePacked <> value) Then

                Me._DaysSincePacked = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' ActualWeight and SpecWeight are separate stored values, and no difference between them is
    ''' derived here. Comparing them, for example 20.4 against 20.0 for a 0.4 excess, is left to
    ''' calling code.
    ''' </summary>
    <Column(Storage:="_ActualWeight", DbType:="decimal NOT NULL", CanBeNull:=False)> _
   Public Property ActualWeight() As Decimal
        Get
            Return Me._ActualWeight
        End Get
        Set(ByVal value As Decimal)
            If (Me._ActualWeight <> value) Then
                Me._ActualWeight = value
            End If
        End Set
    End Property

    <Column(Storage:="_SpecWeight", DbType:="decimal NOT NULL", CanBeNull:=False)> _
   Public Property SpecWeight() As Decimal
        Get
            Return Me._SpecWeight
        End Get
        Set(ByVal value As Decimal)
            If (Me._SpecWeight <> value) Then
                Me._SpecWeight = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' A SQL bit of 1 materializes as True and 0 as False. With CanBeNull:=False, a NULL bit raises
    ''' an error at load instead of reading as False.
    ''' </summary>
    <Column(Storage:="_PartPallet", DbType:="bit NOT NULL", CanBeNull:=False)> _
   Public Property PartPallet() As Boolean
        Get
            Return Me._PartPallet
        End Get
        Set(ByVal value As Boolean)
            If (Me._PartPallet <> value) Then

                Me._PartPallet = value
            End If
        End Set
    End Property
    <Column(Storage:="_CountUnitsAtPalletLevel", DbType:="bit NOT NULL", CanBeNull:=False)> _
   Public Property CountUnitsAtPalletLevel() As Boolean
        Get
            Return Me._CountUnitsAtPalletLevel
        End Get
        Set(ByVal value As Boolean)
            If (Me._CountUnitsAtPalletLevel <> value) Then

                Me._CountUnitsAtPalletLevel = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' At varchar(100) this is the widest text column in the mapping. The comparison stays exact,
    ''' so a trailing space added to otherwise identical text counts as a change and is stored.
    ''' </summary>
    <Column(Storage:="_LabelProductText", DbType:="varchar(100) NOT NULL", CanBeNull:=False)> _
   Public Property LabelProductText() As String
        Get
            Return Me._LabelProductText
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._LabelProductText, value) = False) Then
                Me._LabelProductText = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' TippedPackrunId, AllocatedPackrunId, PackrunCode and TippedPackrunCode are four independent
    ''' columns. No code here derives one from another, so changing the Id leaves the codes as
    ''' loaded.
    ''' </summary>
    <Column(Storage:="_TippedPackrunId", DbType:="int NOT NULL", CanBeNull:=False)> _
   Public Property TippedPackrunId() As Integer
        Get
            Return Me._TippedPackrunId
        End Get
        Set(ByVal value As Integer)
            If (Me._TippedPackrunId <> value) Then

                Me._TippedPackrunId = value
            End If
        End Set
    End Property

    <Column(Storage:="_InwardsReceiptId", DbType:="int NOT NULL", CanBeNull:=False)> _
   Public Property InwardsReceiptId() As Integer
        Get
            Return Me._InwardsReceiptId
        End Get
        Set(ByVal value As Integer)
            If (Me._InwardsReceiptId <> value) Then

                Me._InwardsReceiptId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Although named a number, this value is text. "0042" and "42" are different values, and
    ''' sorting rows by this property orders them as text, placing "100" before "42".
    ''' </summary>
    <Column(Storage:="_InwardsReceiptNumber", DbType:="varchar(15) NOT NULL", CanBeNull:=False)> _
   Public Property InwardsReceiptNumber() As String
        Get
            Return Me._InwardsReceiptNumber
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._InwardsReceiptNumber, value) = False) Then
                Me._InwardsReceiptNumber = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' From here the attributes end without a line-continuation underscore. Visual Basic still
    ''' applies each attribute to the property on the next line through implicit line continuation,
    ''' so both styles map the same way.
    ''' </summary>
    <Column(Storage:="_IntendedRunTypeCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)>
    Public Property IntendedRunTypeCode() As String
        Get
            Return Me._IntendedRunTypeCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._IntendedRunTypeCode, value) = False) Then
                Me._IntendedRunTypeCode = value
            End If
        End Set
    End Property

    <Column(Storage:="_IntendedRunTypeDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property IntendedRunTypeDescription() As String
        Get
            Return Me._IntendedRunTypeDescription
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._IntendedRunTypeDescription, value) = False) Then
                Me._IntendedRunTypeDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' DateTime.Compare looks only at ticks and ignores Kind. A Utc value with the same ticks as a
    ''' stored Local value counts as unchanged, and the field keeps its Local Kind.
    ''' </summary>
    <Column(Storage:="_TipDate", DbType:="datetime NOT NULL", CanBeNull:=False)>
    Public Property TipDate() As Date
        Get
            Return Me._TipDate
        End Get
        Set(ByVal value As Date)
            If (DateTime.Compare(Me._TipDate, value) <> 0) Then
                Me._TipDate = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' TippedPackrunCode shares the varchar(50) width of PackrunCode, but the two are separate
    ''' fields. Equal text in both is not required or checked by anything here.
    ''' </summary>
    <Column(Storage:="_TippedPackrunCode", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property TippedPackrunCode() As String
        Get
            Return Me._TippedPackrunCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._TippedPackrunCode, value) = False) Then
                Me._TippedPackrunCode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' PackTypeId and PackPackTypeId map to different columns and are not tied together here, so a
    ''' single row can carry different values in each.
    ''' </summary>
    <Column(Storage:="_PackTypeId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property PackTypeId() As Integer
        Get
            Return Me._PackTypeId
        End Get
        Set(ByVal value As Integer)
            If (Me._PackTypeId <> value) Then

                Me._PackTypeId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' PackTypeCode is limited to varchar(10), while its description allows 50. The two limits are
    ''' independent metadata and are not enforced by the setters.
    ''' </summary>
    <Column(Storage:="_PackTypeCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)>
    Public Property PackTypeCode() As String
        Get
            Return Me._PackTypeCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PackTypeCode, value) = False) Then
                Me._PackTypeCode = value
            End If
        End Set
    End Property

    <Column(Storage:="_PackTypeDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackTypeDescription() As String
        Get
            Return Me._PackTypeDescription
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PackTypeDescription, value) = False) Then
                Me._PackTypeDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The PackPackType trio of Id, code and description mirrors the PackType trio above with its
    ''' own three fields. Updating one trio leaves the other trio as loaded.
    ''' </summary>
    <Column(Storage:="_PackPackTypeId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property PackPackTypeId() As Integer
        Get
            Return Me._PackPackTypeId
        End Get
        Set(ByVal value As Integer)
            If (Me._PackPackTypeId <> value) Then

                Me._PackPackTypeId = value
            End If
        End Set
    End Property

    <Column(Storage:="_PackPackTypeCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)>
    Public Property PackPackTypeCode() As String
        Get
            Return Me._PackPackTypeCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PackPackTypeCode, value) = False) Then
                Me._PackPackTypeCode = value
            End If
        End Set
    End Property

    <Column(Storage:="_PackPackTypeDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackPackTypeDescription() As String
        Get
            Return Me._PackPackTypeDescription
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PackPackTypeDescription, value) = False) Then
                Me._PackPackTypeDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The PackPicker columns (code, names, payroll and machinery codes, contractor flag) are
    ''' independent text and bit values. Correcting a picker's name in code does not alter the code
    ''' or payroll values held in the same row.
    ''' </summary>
    <Column(Storage:="_PackPickerCode", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackPickerCode() As String
        Get
            Return Me._PackPickerCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PackPickerCode, value) = False) Then
                Me._PackPickerCode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' First and last names are stored separately and never combined here. A display name such as
    ''' "Ann Lee" must be built by the caller, and either part may legitimately hold an empty
    ''' string.
    ''' </summary>
    <Column(Storage:="_PackPickerFirstName", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackPickerFirstName() As String
        Get
            Return Me._PackPickerFirstName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PackPickerFirstName, value) = False) Then
                Me._PackPickerFirstName = value
            End If
        End Set
    End Property

    <Column(Storage:="_PackPickerLastName", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackPickerLastName() As String
        Get
            Return Me._PackPickerLastName
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PackPickerLastName, value) = False) Then
                Me._PackPickerLastName = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Payroll codes are compared exactly like every other string here. "P01" and "P01 " (with a
    ''' trailing space) are treated as different values.
    ''' </summary>
    <Column(Storage:="_PackPickerPayrollCode", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackPickerPayrollCode() As String
        Get
            Return Me._PackPickerPayrollCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PackPickerPayrollCode, value) = False) Then
                Me._PackPickerPayrollCode = value
            End If
        End Set
    End Property

    <Column(Storage:="_PackPickerMachineryCode", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackPickerMachineryCode() As String
        Get
            Return Me._PackPickerMachineryCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PackPickerMachineryCode, value) = False) Then
                Me._PackPickerMachineryCode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The contractor flag is a plain Boolean, so there is no third state for unknown. A NULL in
    ''' the view fails the load rather than mapping to False.
    ''' </summary>
    <Column(Storage:="_PackPickerContractor", DbType:="bit NOT NULL", CanBeNull:=False)>
    Public Property PackPickerContractor() As Boolean
        Get
            Return Me._PackPickerContractor
        End Get
        Set(ByVal value As Boolean)
            If (Me._PackPickerContractor <> value) Then

                Me._PackPickerContractor = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' PickerId sits beside the PackPicker columns without any link in this class. Changing
    ''' PickerId does not refresh the picker code or names, which change only when assigned or when
    ''' the row is reloaded.
    ''' </summary>
    <Column(Storage:="_PickerId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property PickerId() As Integer
        Get
            Return Me._PickerId
        End Get
        Set(ByVal value As Integer)
            If (Me._PickerId <> value) Then

                Me._PickerId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Three growing-method pairs exist: GrowingMethod, PackGrowingMethod and, further down,
    ''' PlantingGrowingMethod. Each maps to its own columns, and no precedence between them is
    ''' applied here.
    ''' </summary>
    <Column(Storage:="_GrowingMethodCode", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property GrowingMethodCode() As String
        Get
            Return Me._GrowingMethodCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._GrowingMethodCode, value) = False) Then
                Me._GrowingMethodCode = value
            End If
        End Set
    End Property

    <Column(Storage:="_GrowingMethodDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property GrowingMethodDescription() As String
        Get
            Return Me._GrowingMethodDescription
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._GrowingMethodDescription, value) = False) Then
                Me._GrowingMethodDescription = value
            End If
        End Set
    End Property

    <Column(Storage:="_PackGrowingMethodCode", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackGrowingMethodCode() As String
        Get
            Return Me._PackGrowingMethodCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PackGrowingMethodCode, value) = False) Then
                Me._PackGrowingMethodCode = value
            End If
        End Set
    End Property

    <Column(Storage:="_PackGrowingMethodDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackGrowingMethodDescription() As String
        Get
            Return Me._PackGrowingMethodDescription
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PackGrowingMethodDescription, value) = False) Then
                Me._PackGrowingMethodDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' FieldPackQualityId comes with three text columns: code, description and export code. All
    ''' four are set independently, so consistency between them rests on the view's data.
    ''' </summary>
    <Column(Storage:="_FieldPackQualityId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property FieldPackQualityId() As Integer
        Get
            Return Me._FieldPackQualityId
        End Get
        Set(ByVal value As Integer)
            If (Me._FieldPackQualityId <> value) Then

                Me._FieldPackQualityId = value
            End If
        End Set
    End Property

    <Column(Storage:="_FieldPackQualityCode", DbType:="varchar(20) NOT NULL", CanBeNull:=False)>
    Public Property FieldPackQualityCode() As String
        Get
            Return Me._FieldPackQualityCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._FieldPackQualityCode, value) = False) Then
                Me._FieldPackQualityCode = value
            End If
        End Set
    End Property

    <Column(Storage:="_FieldPackQualityDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property FieldPackQualityDescription() As String
        Get
            Return Me._FieldPackQualityDescription
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._FieldPackQualityDescription, value) = False) Then
                Me._FieldPackQualityDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The export code has the same varchar(20) width as FieldPackQualityCode. Still, the two are
    ''' separate fields and are not compared with each other anywhere here.
    ''' </summary>
    <Column(Storage:="_FieldPackQualityExportCode", DbType:="varchar(20) NOT NULL", CanBeNull:=False)>
    Public Property FieldPackQualityExportCode() As String
        Get
            Return Me._FieldPackQualityExportCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._FieldPackQualityExportCode, value) = False) Then
                Me._FieldPackQualityExportCode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The pick-rate Id, code, description and payroll code form another independent group.
    ''' Reassigning PickRateId does not look up or replace the text columns.
    ''' </summary>
    <Column(Storage:="_PickRateId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property PickRateId() As Integer
        Get
            Return Me._PickRateId
        End Get
        Set(ByVal value As Integer)
            If (Me._PickRateId <> value) Then

                Me._PickRateId = value
            End If
        End Set
    End Property

    <Column(Storage:="_PickRateCode", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PickRateCode() As String
        Get
            Return Me._PickRateCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PickRateCode, value) = False) Then
                Me._PickRateCode = value
            End If
        End Set
    End Property

    <Column(Storage:="_PickRateDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PickRateDescription() As String
        Get
            Return Me._PickRateDescription
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PickRateDescription, value) = False) Then
                Me._PickRateDescription = value
            End If
        End Set
    End Property

    <Column(Storage:="_PickRatePayrollCode", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PickRatePayrollCode() As String
        Get
            Return Me._PickRatePayrollCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PickRatePayrollCode, value) = False) Then
                Me._PickRatePayrollCode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Decimal holds a weight such as 1250.75 exactly, unlike Double, so totals built from this
    ''' property in calling code avoid binary rounding. The guard treats 1250.750 and 1250.75 as the
    ''' same value.
    ''' </summary>
    <Column(Storage:="_PackrunManualKGs", DbType:="decimal NOT NULL", CanBeNull:=False)>
    Public Property PackrunManualKGs() As Decimal
        Get
            Return Me._PackrunManualKGs
        End Get
        Set(ByVal value As Decimal)
            If (Me._PackrunManualKGs <> value) Then

                Me._PackrunManualKGs = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The quantity is an Integer, so arithmetic mixing it with PackrunManualKGs in Visual Basic
    ''' widens to Decimal. For example, 1250.75 / 50 yields 25.015 rather than an integer result.
    ''' </summary>
    <Column(Storage:="_PackrunManualTippedQty", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property PackrunManualTippedQty() As Integer
        Get
            Return Me._PackrunManualTippedQty
        End Get
        Set(ByVal value As Integer)
            If (Me._PackrunManualTippedQty <> value) Then

                Me._PackrunManualTippedQty = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' PackrunStartDate and PackrunEndDate are independent. The setters do not check that the end
    ''' falls on or after the start, so an end of 08:00 with a start of 09:00 is stored as given.
    ''' </summary>
    <Column(Storage:="_PackrunStartDate", DbType:="datetime NOT NULL", CanBeNull:=False)>
    Public Property PackrunStartDate() As Date
        Get
            Return Me._PackrunStartDate
        End Get
        Set(ByVal value As Date)
            ' Compare returns 0 only for identical ticks. Two values one millisecond apart, such
            ' as 09:00:00.000 and 09:00:00.001, differ, and the new one is written.
            If (DateTime.Compare(Me._PackrunStartDate, value) <> 0) Then

                Me._PackrunStartDate = value
            End If
        End Set
    End Property

    <Column(Storage:="_PackrunEndDate", DbType:="datetime NOT NULL", CanBeNull:=False)>
    Public Property PackrunEndDate() As Date
        Get
            Return Me._PackrunEndDate
        End Get
        Set(ByVal value As Date)
            If (DateTime.Compare(Me._PackrunEndDate, value) <> 0) Then

                Me._PackrunEndDate = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' QCLot is a varchar(10) text value compared ordinally. Lot "a7" and lot "A7" are treated as
    ''' distinct.
    ''' </summary>
    <Column(Storage:="_QCLot", DbType:="varchar(10) NOT NULL", CanBeNull:=False)>
    Public Property QCLot() As String
        Get
            Return Me._QCLot
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._QCLot, value) = False) Then
                Me._QCLot = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' MarketerId is an int, while SupplierMarketerCode and SupplierMarketerDescription are text
    ''' columns mapped separately. No lookup connects them inside this class.
    ''' </summary>
    <Column(Storage:="_MarketerId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property MarketerId() As Integer
        Get
            Return Me._MarketerId
        End Get
        Set(ByVal value As Integer)
            If (Me._MarketerId <> value) Then

                Me._MarketerId = value
            End If
        End Set
    End Property

    <Column(Storage:="_SupplierMarketerCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)>
    Public Property SupplierMarketerCode() As String
        Get
            Return Me._SupplierMarketerCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._SupplierMarketerCode, value) = False) Then
                Me._SupplierMarketerCode = value
            End If
        End Set
    End Property

    <Column(Storage:="_SupplierMarketerDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property SupplierMarketerDescription() As String
        Get
            Return Me._SupplierMarketerDescription
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._SupplierMarketerDescription, value) = False) Then
                Me._SupplierMarketerDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' SubVarietyId and SubVarietyGroupId are both plain ints with no relationship enforced here.
    ''' Moving a row to another group means assigning SubVarietyGroupId and the group code and
    ''' description yourself.
    ''' </summary>
    <Column(Storage:="_SubVarietyId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property SubVarietyId() As Integer
        Get
            Return Me._SubVarietyId
        End Get
        Set(ByVal value As Integer)
            If (Me._SubVarietyId <> value) Then

                Me._SubVarietyId = value
            End If
        End Set
    End Property

    <Column(Storage:="_SubVarietyGroupId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property SubVarietyGroupId() As Integer
        Get
            Return Me._SubVarietyGroupId
        End Get
        Set(ByVal value As Integer)
            If (Me._SubVarietyGroupId <> value) Then

                Me._SubVarietyGroupId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The sub-variety code allows 20 characters, while the group code below allows 50. These
    ''' widths are metadata only, and the setters accept any length.
    ''' </summary>
    <Column(Storage:="_SubVarietyCode", DbType:="varchar(20) NOT NULL", CanBeNull:=False)>
    Public Property SubVarietyCode() As String
        Get
            Return Me._SubVarietyCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._SubVarietyCode, value) = False) Then
                Me._SubVarietyCode = value
            End If
        End Set
    End Property

    <Column(Storage:="_SubVarietyDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property SubVarietyDescription() As String
        Get
            Return Me._SubVarietyDescription
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._SubVarietyDescription, value) = False) Then
                Me._SubVarietyDescription = value
            End If
        End Set
    End Property


    <Column(Storage:="_SubVarietyGroupCode", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property SubVarietyGroupCode() As String
        Get
            Return Me._SubVarietyGroupCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._SubVarietyGroupCode, value) = False) Then
                Me._SubVarietyGroupCode = value
            End If
        End Set
    End Property

    <Column(Storage:="_SubVarietyGroupDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property SubVarietyGroupDescription() As String
        Get
            Return Me._SubVarietyGroupDescription
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._SubVarietyGroupDescription, value) = False) Then
                Me._SubVarietyGroupDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' HarvestEventDate, PickDateStart and PickDateEnd are three independent datetime columns.
    ''' Nothing here checks that the harvest date falls between the pick start and end.
    ''' </summary>
    <Column(Storage:="_HarvestEventDate", DbType:="datetime NOT NULL", CanBeNull:=False)>
    Public Property HarvestEventDate() As Date
        Get
            Return Me._HarvestEventDate
        End Get
        Set(ByVal value As Date)
            If (DateTime.Compare(Me._HarvestEventDate, value) <> 0) Then
                Me._HarvestEventDate = value
            End If
        End Set
    End Property

    <Column(Storage:="_PickDateStart", DbType:="datetime NOT NULL", CanBeNull:=False)>
    Public Property PickDateStart() As Date
        Get
            Return Me._PickDateStart
        End Get
        Set(ByVal value As Date)
            If (DateTime.Compare(Me._PickDateStart, value) <> 0) Then
                Me._PickDateStart = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Assigning a date with no time part, such as midnight, over a stored value at 00:00:00.003
    ''' counts as a change. The comparison is tick-exact, not day-based.
    ''' </summary>
    <Column(Storage:="_PickDateEnd", DbType:="datetime NOT NULL", CanBeNull:=False)>
    Public Property PickDateEnd() As Date
        Get
            Return Me._PickDateEnd
        End Get
        Set(ByVal value As Date)
            If (DateTime.Compare(Me._PickDateEnd, value) <> 0) Then
                Me._PickDateEnd = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the text code columns, HarvestEventCode is an int, so it compares numerically and
    ''' cannot carry leading zeros. A code written as 007 elsewhere arrives here as 7.
    ''' </summary>
    <Column(Storage:="_HarvestEventCode", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property HarvestEventCode() As Integer
        Get
            Return Me._HarvestEventCode
        End Get
        Set(ByVal value As Integer)
            If (Me._HarvestEventCode <> value) Then

                Me._HarvestEventCode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' SQL Server datetime carries no time-zone information, so the Date read here has Kind
    ''' Unspecified. Comparing it with DateTime.Now or DateTime.UtcNow treats both as the same
    ''' clock.
    ''' </summary>
    <Column(Storage:="_ReceiptedDate", DbType:="datetime NOT NULL", CanBeNull:=False)>
    Public Property ReceiptedDate() As Date
        Get
            Return Me._ReceiptedDate
        End Get
        Set(ByVal value As Date)
            If (DateTime.Compare(Me._ReceiptedDate, value) <> 0) Then
                Me._ReceiptedDate = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' ExternalLoadNumber and ExternalLoadRef are both varchar(50) text. Like InwardsReceiptNumber,
    ''' they compare and sort as characters rather than numbers.
    ''' </summary>
    <Column(Storage:="_ExternalLoadNumber", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property ExternalLoadNumber() As String
        Get
            Return Me._ExternalLoadNumber
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ExternalLoadNumber, value) = False) Then
                Me._ExternalLoadNumber = value
            End If
        End Set
    End Property
    <Column(Storage:="_ExternalLoadRef", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property ExternalLoadRef() As String
        Get
            Return Me._ExternalLoadRef
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._ExternalLoadRef, value) = False) Then
                Me._ExternalLoadRef = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The market code is capped at varchar(10) and its description at 50. Each is compared
    ''' case-sensitively, so "NZ" and "nz" are stored as different codes.
    ''' </summary>
    <Column(Storage:="_PackjobMarketCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)>
    Public Property PackjobMarketCode() As String
        Get
            Return Me._PackjobMarketCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PackjobMarketCode, value) = False) Then
                Me._PackjobMarketCode = value
            End If
        End Set
    End Property

    <Column(Storage:="_PackjobMarketDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackjobMarketDescription() As String
        Get
            Return Me._PackjobMarketDescription
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PackjobMarketDescription, value) = False) Then
                Me._PackjobMarketDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' PayrollSeasonId and PayrollSeasonCode are separate from SeasonId and SeasonCode further
    ''' down. Both season groups are loaded and set independently.
    ''' </summary>
    <Column(Storage:="_PayrollSeasonId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property PayrollSeasonId() As Integer
        Get
            Return Me._PayrollSeasonId
        End Get
        Set(ByVal value As Integer)
            If (Me._PayrollSeasonId <> value) Then

                Me._PayrollSeasonId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' varchar(2) is the narrowest column in the mapping. Two-character codes still compare
    ''' exactly, so "A1" and "a1" are distinct values.
    ''' </summary>
    <Column(Storage:="_PayrollSeasonCode", DbType:="varchar(2) NOT NULL", CanBeNull:=False)>
    Public Property PayrollSeasonCode() As String
        Get
            Return Me._PayrollSeasonCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PayrollSeasonCode, value) = False) Then
                Me._PayrollSeasonCode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The picker group's Id, code and description follow the same pattern as the other lookups.
    ''' Each is a separate field, and setting one leaves the others as loaded.
    ''' </summary>
    <Column(Storage:="_PickerGroupId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property PickerGroupId() As Integer
        Get
            Return Me._PickerGroupId
        End Get
        Set(ByVal value As Integer)
            If (Me._PickerGroupId <> value) Then

                Me._PickerGroupId = value
            End If
        End Set
    End Property

    <Column(Storage:="_PickerGroupCode", DbType:="varchar(20) NOT NULL", CanBeNull:=False)>
    Public Property PickerGroupCode() As String
        Get
            Return Me._PickerGroupCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PickerGroupCode, value) = False) Then
                Me._PickerGroupCode = value
            End If
        End Set
    End Property

    <Column(Storage:="_PickerGroupDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PickerGroupDescription() As String
        Get
            Return Me._PickerGroupDescription
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PickerGroupDescription, value) = False) Then
                Me._PickerGroupDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' GraderCode uses a varchar(15) width, unlike most codes at 10, 20 or 50. The setter applies
    ''' no length rule of its own.
    ''' </summary>
    <Column(Storage:="_GraderCode", DbType:="varchar(15) NOT NULL", CanBeNull:=False)>
    Public Property GraderCode() As String
        Get
            Return Me._GraderCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._GraderCode, value) = False) Then
                Me._GraderCode = value
            End If
        End Set
    End Property

    <Column(Storage:="_GraderDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property GraderDescription() As String
        Get
            Return Me._GraderDescription
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._GraderDescription, value) = False) Then
                Me._GraderDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' AreaPlanted is a Decimal compared by value. Setting 3.0 over a stored 3 counts as no change,
    ''' and the field keeps the scale it was loaded with.
    ''' </summary>
    <Column(Storage:="_AreaPlanted", DbType:="decimal NOT NULL", CanBeNull:=False)>
    Public Property AreaPlanted() As Decimal
        Get
            Return Me._AreaPlanted
        End Get
        Set(ByVal value As Decimal)
            If (Me._AreaPlanted <> value) Then
                Me._AreaPlanted = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Though named a count, PackMMCount is varchar text. "9" sorts after "10", and numeric use
    ''' needs an explicit parse, which fails on any non-numeric text the view returns.
    ''' </summary>
    <Column(Storage:="_PackMMCount", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackMMCount() As String
        Get
            Return Me._PackMMCount
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PackMMCount, value) = False) Then
                Me._PackMMCount = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' MMCount is a separate text column from PackMMCount. The two are never compared or reconciled
    ''' here.
    ''' </summary>
    <Column(Storage:="_MMCount", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property MMCount() As String
        Get
            Return Me._MMCount
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._MMCount, value) = False) Then
                Me._MMCount = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' PlantingGrowingMethodId is the only growing-method Id mapped. The plain and Pack
    ''' growing-method pairs above carry just code and description.
    ''' </summary>
    <Column(Storage:="_PlantingGrowingMethodId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property PlantingGrowingMethodId() As Integer
        Get
            Return Me._PlantingGrowingMethodId
        End Get
        Set(ByVal value As Integer)
            If (Me._PlantingGrowingMethodId <> value) Then

                Me._PlantingGrowingMethodId = value
            End If
        End Set
    End Property

    <Column(Storage:="_PlantingGrowingMethodCode", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PlantingGrowingMethodCode() As String
        Get
            Return Me._PlantingGrowingMethodCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PlantingGrowingMethodCode, value) = False) Then
                Me._PlantingGrowingMethodCode = value
            End If
        End Set
    End Property

    <Column(Storage:="_PlantingGrowingMethodDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PlantingGrowingMethodDescription() As String
        Get
            Return Me._PlantingGrowingMethodDescription
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PlantingGrowingMethodDescription, value) = False) Then
                Me._PlantingGrowingMethodDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' SeasonId is an int, while SeasonCode and AlratraSeason are both varchar(20) text columns
    ''' loaded side by side. Changing the Id does not refresh either text value.
    ''' </summary>
    <Column(Storage:="_SeasonId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property SeasonId() As Integer
        Get
            Return Me._SeasonId
        End Get
        Set(ByVal value As Integer)
            If (Me._SeasonId <> value) Then

                Me._SeasonId = value
            End If
        End Set
    End Property

    <Column(Storage:="_SeasonCode", DbType:="varchar(20) NOT NULL", CanBeNull:=False)>
    Public Property SeasonCode() As String
        Get
            Return Me._SeasonCode
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._SeasonCode, value) = False) Then
                Me._SeasonCode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' AlratraSeason is compared ordinally like every other string here. Two season values
    ''' differing only in letter case are stored as different.
    ''' </summary>
    <Column(Storage:="_AlratraSeason", DbType:="varchar(20) NOT NULL", CanBeNull:=False)>
    Public Property AlratraSeason() As String
        Get
            Return Me._AlratraSeason
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._AlratraSeason, value) = False) Then
                Me._AlratraSeason = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only an Id and a description are mapped for the charge type, with no code column. Code that
    ''' needs a short key for it has only the int to work with.
    ''' </summary>
    <Column(Storage:="_PackrunChargeTypeId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property PackrunChargeTypeId() As Integer
        Get
            Return Me._PackrunChargeTypeId
        End Get
        Set(ByVal value As Integer)
            If (Me._PackrunChargeTypeId <> value) Then

                Me._PackrunChargeTypeId = value
            End If
        End Set
    End Property

    <Column(Storage:="_PackrunChargeTypeDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackrunChargeTypeDescription() As String
        Get
            Return Me._PackrunChargeTypeDescription
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PackrunChargeTypeDescription, value) = False) Then
                Me._PackrunChargeTypeDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Both the property and its Storage string spell the suffix as ID in capitals, unlike the
    ''' other Id members. Keep the Storage string spelled exactly as the backing field is declared,
    ''' because the lookup is by member name at run time.
    ''' </summary>
    <Column(Storage:="_PackrunTypeID", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property PackrunTypeID() As Integer
        Get
            Return Me._PackrunTypeID
        End Get
        Set(ByVal value As Integer)
            If (Me._PackrunTypeID <> value) Then

                Me._PackrunTypeID = value
            End If
        End Set
    End Property


    <Column(Storage:="_PackrunTypeDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackrunTypeDescription() As String
        Get
            Return Me._PackrunTypeDescription
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._PackrunTypeDescription, value) = False) Then
                Me._PackrunTypeDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' AllocatedPackrunId is an int NOT NULL. A row must therefore carry some integer here even
    ''' when no allocation exists, otherwise materialization fails.
    ''' </summary>
    <Column(Storage:="_AllocatedPackrunId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property AllocatedPackrunId() As Integer
        Get
            Return Me._AllocatedPackrunId
        End Get
        Set(ByVal value As Integer)
            If (Me._AllocatedPackrunId <> value) Then

                Me._AllocatedPackrunId = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' DespatchId is the last mapped column and follows the same non-nullable int rule. A NULL from
    ''' the view for an undespatched pallet would stop the whole row from loading.
    ''' </summary>
    <Column(Storage:="_DespatchId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property DespatchId() As Integer
        Get
            Return Me._DespatchId
        End Get
        Set(ByVal value As Integer)
            If (Me._DespatchId <> value) Then

                Me._DespatchId = value
            End If
        End Set
    End Property

#End Region


End Class
