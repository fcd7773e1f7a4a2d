' Maps one row of the PalletType table onto a DataRow-backed business object, and provides
' filtering, listing, saving, validation, deletion and reactivation for it. Property getters and
' setters read and write mDataRow directly. That row's columns and defaults are laid down in
' mDataTableInit, and AddNew, OpenRecord and RecordData fill it. SaveRecord turns the row into an
' INSERT or UPDATE command with optimistic concurrency on ConcurTimeStamp. The nested
' FilterArguments class turns typed properties into filter parameters, which the list, count, open
' and delete methods pass to the base class's query builders. For FatDataService and
' ThinDataService clients, several saves, deletes and fetches are handed to
' mSysArgs.DalvaVanProvider instead of the local SQL path. OldId keeps the key the record was
' loaded with, so updates and time-stamp checks target the stored row.
Option Explicit On


Imports System.Text

Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Linq
Imports System.Runtime.Serialization
Imports DorleZa.Interfaces

''' <summary> Business object for accessing the [PalletType] database table</summary>
<DataContract()> Public Class PalletType
    Inherits Torvovia.Core.BaseBusinessClass
    Implements IFileImportObjectValidator

#Region " Class Constants "

    Public Const DISPLAY_FIELDNAME As String = "PalletTypeDescription"
    Public Const ClassNameToText As String = "Pallet Type"
    Public Const TABLE_NAME As String = "[dbo].[PalletType]"

    ''' <summary>
    ''' Text attached to the time-stamp field when IsTimeStampCurrent reports that the stored row no
    ''' longer carries the stamp this object was loaded with.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Field key under which ValidateRecordUsingDatabase files the concurrency error, so the error
    ''' is tied to the time-stamp column.
    ''' </summary>
    Private Const ConcurTimeStampFieldName As String = FieldNames.ConcurTimeStamp
    ''' <summary>
    ''' Default select for ListAsDataTable. The aliases with spaces become the column captions of
    ''' the returned DataTable, while PalletTypeID is left unaliased, matching ValueMember.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PalletTypeID, PalletTypeCode As [Pallet Type Code], PalletTypeDescription As [Pallet Type Description] FROM [dbo].[PalletType]"
    ''' <summary>
    ''' The leading space lets it follow a select or WHERE string directly.
    ''' ListAsDataTableBinFilling, ListAsDatatableByProductToPalletType and
    ''' ListPalletTypesAsDatatableByProduct also pass it as their order-by, so all of them sort by
    ''' description.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PalletTypeDescription"
#End Region

    Public SkipDbUniquesness As Boolean

#Region " Class Filter Arguments "

    ''' <summary>Filter Arguments object for the PalletType class.</summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Write-only list filter on PalletTypeID; the two trailing strings are handed to SetFilter
        ''' unchanged. Because the property is indexed by the operator, a caller either names one,
        ''' as in args.Ids("=") = list, or relies on the default equals.
        ''' </summary>
        Public WriteOnly Property Ids(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
            End Set
        End Property

	''' <summary>
	''' Each filter property below follows one pattern. The setter records a filter on one column of
	''' TABLE_NAME with the given operator, and the getter returns the value already set, or the
	''' listed default when none has been set. For example, args.Id("&gt;") = -1 asks for every
	''' PalletTypeID above -1, and reading args.Id on fresh arguments yields 0. The getter never
	''' uses the operator argument.
	''' </summary>
	Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PalletTypeID", 0)
		End Get
		Set(ByVal value As Integer)
			SetFilter(TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator)
		End Set
	End Property

	Public Property PalletTypeCode(Optional ByVal arithOperator As String = "=") As String
		Get
			Return Me.GetFilterValue(Of String)(TABLE_NAME, "PalletTypeCode", "")
		End Get
		Set(ByVal value As String)
			SetFilter(TABLE_NAME, "PalletTypeCode", DbType.AnsiString, value, arithOperator)
		End Set
	End Property

	''' <summary>
	''' Uses DISPLAY_FIELDNAME as the column, so this filter targets the same column that the
	''' PalletTypeDescription property reads and writes.
	''' </summary>
	Public Property PalletTypeDescription(Optional ByVal arithOperator As String = "=") As String
		Get
			Return Me.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
		End Get
		Set(ByVal value As String)
			SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
		End Set
	End Property

	''' <summary>
	''' The getter's default of Nothing becomes Date.MinValue for a Date, so an unset filter reads
	''' back as Date.MinValue rather than as Constants.EmptyDateValue.
	''' </summary>
	Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
		Get
			Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
		End Get
		Set(ByVal value As Date)
			SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
		End Set
	End Property

    ''' <summary>
    ''' Hands both ends to SetDateRange for the DeletedDate column in one call; how each bound is
    ''' compared is decided by SetDateRange.
    ''' </summary>
    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
        SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub

	Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
		Get
			Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Nothing)
		End Get
		Set(ByVal value As DateTime)
			SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
		End Set
	End Property

    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
        SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub

	''' <summary>
	''' Binary filter used by IsTimeStampCurrent to match a row by its exact time-stamp bytes; it
	''' reads back as Nothing when no stamp has been set.
	''' </summary>
	Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
		Get
			Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
		End Get
		Set(ByVal value As Byte())
			SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
		End Set
	End Property

	Public Property ChargeRate(Optional ByVal arithOperator As String = "=") As Decimal
		Get
			Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "ChargeRate", 0)
		End Get
		Set(ByVal value As Decimal)
			SetFilter(TABLE_NAME, "ChargeRate", DbType.Decimal, value, arithOperator)
		End Set
	End Property

	Public Property IsBinPalletType(Optional ByVal arithOperator As String = "=") As Boolean
		Get
			Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "IsBinPalletType", False)
		End Get
		Set(ByVal value As Boolean)
			SetFilter(TABLE_NAME, "IsBinPalletType", DbType.Boolean, value, arithOperator)
		End Set
	End Property

	Public Property TareWeight(Optional ByVal arithOperator As String = "=") As Decimal
		Get
			Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "TareWeight", 0)
		End Get
		Set(ByVal value As Decimal)
			SetFilter(TABLE_NAME, "TareWeight", DbType.Decimal, value, arithOperator)
		End Set
	End Property

	Public Property PalletsPerLocationColumn(Optional ByVal arithOperator As String = "=") As Decimal
		Get
			Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "PalletsPerLocationColumn", 0)
		End Get
		Set(ByVal value As Decimal)
			SetFilter(TABLE_NAME, "PalletsPerLocationColumn", DbType.Decimal, value, arithOperator)
		End Set
	End Property

	''' <summary>
	''' The foreign-key filters are what the By...Id helpers further down set. The list and count
	''' helpers always pair them with an explicit DeletedDate("&gt;=") condition; the delete helpers
	''' do not.
	''' </summary>
	Public Property EmptyContainerTypeId(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "EmptyContainerTypeId", 0)
		End Get
		Set(ByVal value As Integer)
			SetFilter(TABLE_NAME, "EmptyContainerTypeId", DbType.Int32, value, arithOperator)
		End Set
	End Property

	Public Property PackagingMaterialId(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PackagingMaterialId", 0)
		End Get
		Set(ByVal value As Integer)
			SetFilter(TABLE_NAME, "PackagingMaterialId", DbType.Int32, value, arithOperator)
		End Set
	End Property

	Public Property HireEquipmentCode(Optional ByVal arithOperator As String = "=") As String
		Get
			Return Me.GetFilterValue(Of String)(TABLE_NAME, "HireEquipmentCode", "")
		End Get
		Set(ByVal value As String)
			SetFilter(TABLE_NAME, "HireEquipmentCode", DbType.AnsiString, value, arithOperator)
		End Set
	End Property

	Public Property FreightEquipmentCode(Optional ByVal arithOperator As String = "=") As String
		Get
			Return Me.GetFilterValue(Of String)(TABLE_NAME, "FreightEquipmentCode", "")
		End Get
		Set(ByVal value As String)
			SetFilter(TABLE_NAME, "FreightEquipmentCode", DbType.AnsiString, value, arithOperator)
		End Set
	End Property

	Public Property TemperatureSetId(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "TemperatureSetId", 0)
		End Get
		Set(ByVal value As Integer)
			SetFilter(TABLE_NAME, "TemperatureSetId", DbType.Int32, value, arithOperator)
		End Set
	End Property

	Public Property SkipRollup(Optional ByVal arithOperator As String = "=") As Boolean
		Get
			Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "SkipRollup", False)
		End Get
		Set(ByVal value As Boolean)
			SetFilter(TABLE_NAME, "SkipRollup", DbType.Boolean, value, arithOperator)
		End Set
	End Property

	Public Property GlCode(Optional ByVal arithOperator As String = "=") As String
		Get
			Return Me.GetFilterValue(Of String)(TABLE_NAME, "GlCode", "")
		End Get
		Set(ByVal value As String)
			SetFilter(TABLE_NAME, "GlCode", DbType.AnsiString, value, arithOperator)
		End Set
	End Property

	Public Property HireEquipmentRef(Optional ByVal arithOperator As String = "=") As String
		Get
			Return Me.GetFilterValue(Of String)(TABLE_NAME, "HireEquipmentRef", "")
		End Get
		Set(ByVal value As String)
			SetFilter(TABLE_NAME, "HireEquipmentRef", DbType.AnsiString, value, arithOperator)
		End Set
	End Property

        ''' <summary>
        ''' Every new FilterArguments starts with a default DeletedDate parameter, so queries built
        ''' from fresh arguments carry that condition. OpenRecord, RecordExists and the validation
        ''' checks in this class call ClearFilterParameters before setting their own filters.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class

    ''' <summary>Creates a new instance of the filter arguments for this class.</summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' Lets base-class code obtain arguments of this class's own FilterArguments type,
        ' including the default DeletedDate parameter added in its constructor.
        Return New PalletType.FilterArguments()
    End Function

#End Region

#Region " Class Field Names "

    ''' <summary> Convenience class for referencing field names for the related database table.</summary>
	Public Class FieldNames
		''' <summary>
		''' Id and PalletTypeId hold the same column name. ToArray and the SQL builders use Id,
		''' while DeleteRecord's error message uses PalletTypeId.
		''' </summary>
		Public Const Id As String = "PalletTypeID"

        Public Const PalletTypeId As String = "PalletTypeID"
        Public Const PalletTypeCode As String = "PalletTypeCode"
        Public Const PalletTypeDescription As String = "PalletTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const ChargeRate As String = "ChargeRate"
        Public Const IsBinPalletType As String = "IsBinPalletType"
        Public Const TareWeight As String = "TareWeight"
        Public Const PalletsPerLocationColumn As String = "PalletsPerLocationColumn"
        Public Const EmptyContainerTypeId As String = "EmptyContainerTypeId"
        Public Const PackagingMaterialId As String = "PackagingMaterialId"
        Public Const HireEquipmentCode As String = "HireEquipmentCode"
        Public Const FreightEquipmentCode As String = "FreightEquipmentCode"
        Public Const TemperatureSetId As String = "TemperatureSetId"
        Public Const SkipRollup As String = "SkipRollup"
        Public Const GlCode As String = "GlCode"
        Public Const HireEquipmentRef As String = "HireEquipmentRef"

	''' <summary>
	''' Column list returned by GetOpenRecordSelect. Its 18 columns appear in the same order as in
	''' ToArray and in mDataTableInit, and the inline selects in PalletTypes and ListAsPalletTypes
	''' repeat the same text, so a new column has to be added in every one of these places.
	''' </summary>
	Public Const OpenRecordSelect As String = "SELECT  PalletTypeID, PalletTypeCode, PalletTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, ChargeRate, IsBinPalletType, TareWeight, PalletsPerLocationColumn, EmptyContainerTypeId, PackagingMaterialId, HireEquipmentCode, FreightEquipmentCode, TemperatureSetId, SkipRollup, GlCode, HireEquipmentRef FROM [dbo].[PalletType]"


        ''' <summary>
        ''' Returns the 18 field names, starting with the key. GetFieldNames and InitDataRow both
        ''' use this array, so a column missing here is also missing from those callers.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {Id _
            , PalletTypeCode _
            , PalletTypeDescription _
            , DeletedDate _
            , CreatedDateTime _
            , ConcurTimeStamp _
            , ChargeRate _
            , IsBinPalletType _
            , TareWeight _
            , PalletsPerLocationColumn _
            , EmptyContainerTypeId _
            , PackagingMaterialId _
            , HireEquipmentCode _
            , FreightEquipmentCode _
            , TemperatureSetId _
            , SkipRollup _
            , GlCode _
            , HireEquipmentRef _
}
        End Function

    End Class

#End Region

#Region " Class Methods "

#Region " GetPropertysFieldName "

    ''' <summary>Function to return the related database field name for the given property.</summary>
    ''' <param name="m">The class property reference.</param>
    ''' <returns>System.String</returns>
    Public Shared Shadows Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Translates a property used in a filter expression into its column; for example, a member
        ' named TareWeight yields "TareWeight". The key is matched only under the name "ID", the
        ' name of the ID property.
        Select Case m.Name
            Case "ID"
                Return FieldNames.Id
            Case "PalletTypeCode"
                Return FieldNames.PalletTypeCode
            Case "PalletTypeDescription"
                Return FieldNames.PalletTypeDescription
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case "ChargeRate"
                Return FieldNames.ChargeRate
            Case "IsBinPalletType"
                Return FieldNames.IsBinPalletType
            Case "TareWeight"
                Return FieldNames.TareWeight
            Case "PalletsPerLocationColumn"
                Return FieldNames.PalletsPerLocationColumn
            Case "EmptyContainerTypeId"
                Return FieldNames.EmptyContainerTypeId
            Case "PackagingMaterialId"
                Return FieldNames.PackagingMaterialId
            Case "HireEquipmentCode"
                Return FieldNames.HireEquipmentCode
            Case "FreightEquipmentCode"
                Return FieldNames.FreightEquipmentCode
            Case "TemperatureSetId"
                Return FieldNames.TemperatureSetId
            Case "SkipRollup"
                Return FieldNames.SkipRollup
            Case "GlCode"
                Return FieldNames.GlCode
            Case "HireEquipmentRef"
                Return FieldNames.HireEquipmentRef
            ' A member without a column of its own, such as EmptyContainerType, HarvestEvents or
            ' Pallets, ends here and raises NotSupportedException naming that member.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

#End Region

#End Region

#Region " Constructors "

    ''' <summary>
    ''' The four constructors differ only in which of the system arguments and the transaction they
    ''' pass to the base class; setup specific to this class is in NewCommon.
    ''' </summary>
    Public Sub New()
		MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.new(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

#End Region

#Region " NewCommon "

    ''' <summary>Performs initialization common to all new object creation.</summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
	  ' The base initialisation runs first, and this class then sets its caption and its
	  ' logical-deletion flag on top of it.
	  MyBase.NewCommon(sysArgs, transaction)

	  ' ClassNameAsWords is the object name used in the messages built by DeleteRecordOK and
	  ' DeleteRecord.
	  Me.ClassNameAsWords = ClassNameToText
	  ' Marks this class as tracking deletion through the DeletedDate column rather than by row
	  ' removal alone.
	  Me.UsesDeletedDate = True
    End Sub

#End Region

#Region " GetOpenRecordSelect "

    ''' <summary>Overrides <see cref="Torvovia.Core.BaseBusinessClass.GetOpenRecordSelect">BaseBusinessClass.GetOpenRecordSelect</see>.</summary>
    Public Overrides Function GetOpenRecordSelect() As String
        ' Supplies the base class with FieldNames.OpenRecordSelect as the select used when opening
        ' a record.
        Return FieldNames.OpenRecordSelect
    End Function

#End Region

#Region " Properties "

    ''' <summary>
    ''' Cached related object for the EmptyContainerType property. It is created on first access and
    ''' reopened only when EmptyContainerTypeId no longer matches its ID. The next two fields do the
    ''' same for PackagingMaterial and TemperatureSet.
    ''' </summary>
    Private _emptyContainerType As EmptyContainerType

    Private _packagingMaterial As PackagingMaterial

    Private _temperatureSet As TemperatureSet

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' Returns UniqueDescription, so anything that calls ToString shows the pallet type code.
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' Built from PalletTypeCode alone; a code of "PAL1" gives "PAL1". Other fields would
            ' have to be appended here to widen the description.
            Dim description As New StringBuilder()

            description.Append(PalletTypeCode)

            Return description.ToString()
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "FreightEquipmentCode"
        End Get
    End Property

    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both give PalletTypeID, the column whose DBNull value
    ''' the ID getter turns into 0.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PalletTypeID"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PalletTypeID"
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Exposes the key as Object, both as the base-class override and as
    ''' IFileImportObjectValidator.ID. A DBNull key reads back as 0, and writing Nothing or DBNull
    ''' stores DBNull. Callers such as ValidateRecordUsingDatabase and HarvestEvents convert the key
    ''' with CInt.
    ''' </summary>
    Public Overrides Property ID() As Object Implements IFileImportObjectValidator.ID
        Get
            If IsDBNull(mDataRow("PalletTypeID")) Then
                Return 0
            Else
                Return mDataRow("PalletTypeID")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PalletTypeID") = DBNull.Value
            Else
                mDataRow("PalletTypeID") = value
            End If
        End Set
    End Property

    <System.ComponentModel.DisplayName("Code")>
    <RadPropertyKey("[dbo].[PalletType]", "PalletTypeCode")>
    <System.ComponentModel.DataAnnotations.StringLength(10)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Code is required")>
    Public Property PalletTypeCode() As String
        Get
            ' CStr is applied to the raw column value. A row built from mDataTable carries the ""
            ' default, but CStr of a DBNull value raises InvalidCastException, so these string
            ' getters assume the column is filled.
            Return CStr(mDataRow("PalletTypeCode"))
        End Get
        Set(ByVal value As String)
            ' Trim strips leading and trailing spaces, so "  PAL1 " is stored as "PAL1", and
            ' Nothing is stored as an empty string. The same holds for every trimmed string setter
            ' below.
            mDataRow("PalletTypeCode") = Trim(value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Description")>
    <RadPropertyKey("[dbo].[PalletType]", "PalletTypeDescription")>
    <System.ComponentModel.DataAnnotations.StringLength(50)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")>
    Public Property PalletTypeDescription() As String
        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[PalletType]", "DeletedDate")>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' CDate assumes a value is present. The column default and AddNew both store
            ' Constants.EmptyDateValue here, the value this class treats as not deleted.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As Date)
            ' Date.MinValue, the value of an unset Date, is normalised to Constants.EmptyDateValue
            ' before storing, so both forms mean not deleted.
            If value = Date.MinValue Then
                value = Constants.EmptyDateValue
            End If
            ' Keeps RecordIsDeleted in step with the date: any value other than
            ' Constants.EmptyDateValue, whether past or future, marks the object deleted.
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[PalletType]", "CreatedDateTime")>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default in mDataTableInit and the insert SQL does not write it, so
            ' DBNull is mapped to Date.MinValue instead of failing in CDate.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Date.MinValue
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    <System.ComponentModel.DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[PalletType]", "ConcurTimeStamp")>
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A new record has no stamp yet, so DBNull becomes Nothing; SaveRecord fills the stamp
            ' from the output parameter after a successful write.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return DirectCast(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Charge Rate")>
    <RadPropertyKey("[dbo].[PalletType]", "ChargeRate")>
    <System.ComponentModel.DataAnnotations.StringLength(12)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Charge Rate is required")>
    Public Property ChargeRate() As Decimal
        Get
            ' The DataAnnotations on the decimal properties feed validation and UI code elsewhere.
            ' Of these decimals, ValidateRecord here checks only PalletsPerLocationColumn, and
            ' only for a value of exactly 0.
            Return CDec(mDataRow("ChargeRate"))
        End Get
        Set(ByVal value As Decimal)
            mDataRow("ChargeRate") = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Is Bin")>
    <RadPropertyKey("[dbo].[PalletType]", "IsBinPalletType")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property IsBinPalletType() As Boolean
        Get
            Return CBool(mDataRow("IsBinPalletType"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("IsBinPalletType") = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Tare Weight")>
    <RadPropertyKey("[dbo].[PalletType]", "TareWeight")>
    <System.ComponentModel.DataAnnotations.StringLength(12)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Tare Weight is required")>
    Public Property TareWeight() As Decimal
        Get
            Return CDec(mDataRow("TareWeight"))
        End Get
        Set(ByVal value As Decimal)
            mDataRow("TareWeight") = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Pallets Per Location Column")>
    <RadPropertyKey("[dbo].[PalletType]", "PalletsPerLocationColumn")>
    <System.ComponentModel.DataAnnotations.StringLength(12)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Pallets Per Location Column is required")>
    Public Property PalletsPerLocationColumn() As Decimal
        Get
            Return CDec(mDataRow("PalletsPerLocationColumn"))
        End Get
        Set(ByVal value As Decimal)
            mDataRow("PalletsPerLocationColumn") = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Empty Container Type")>
    <RadPropertyKey("[dbo].[PalletType]", "EmptyContainerTypeId")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Empty Container Type is required")>
    <System.ComponentModel.DataAnnotations.UIHint("DDLEmptyContainerTypes")>
    <RadListFilter(True, 0)>
    Public Property EmptyContainerTypeId() As Integer
        Get
            ' Foreign key to EmptyContainerType. Its column default is -1, which the
            ' EmptyContainerType property treats as a request for a blank new object.
            Return CInt(mDataRow("EmptyContainerTypeId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("EmptyContainerTypeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Resolves the related record through the cached field. On first access a blank object is made
    ''' with AddNew; after that, the cache is reused while its ID equals EmptyContainerTypeId.
    ''' Example: with the cache holding record 3 and EmptyContainerTypeId changed to 5, the next
    ''' read opens record 5 in its place.
    ''' </summary>
    Public ReadOnly Property EmptyContainerType() As EmptyContainerType
        Get
            If _emptyContainerType Is Nothing Then
                _emptyContainerType = New EmptyContainerType(mSysArgs, mDbTransaction)
                _emptyContainerType.AddNew()
            End If

            With _emptyContainerType
                If CInt(.ID) <> EmptyContainerTypeId Then
                    ' -1 means no selection, so the cache is reset to a blank record instead of
                    ' opening a record for key -1.
                    If EmptyContainerTypeId = -1 Then
                        .AddNew()
                    Else
                        ' Opens with the system arguments and transaction this object held when
                        ' the cache was created.
                        Dim openResult As IMethodResult = .OpenRecord(EmptyContainerTypeId)
                        If openResult.Result <> MethodResultStatus.Successful Then
                            ' The cache is cleared before throwing, so the next access starts
                            ' afresh. The With block keeps its own reference, so .ClassNameAsWords
                            ' in the message still reads from the object that failed to open.
                            _emptyContainerType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _emptyContainerType
        End Get
    End Property

    <System.ComponentModel.DisplayName("Packaging Material")>
    <RadPropertyKey("[dbo].[PalletType]", "PackagingMaterialId")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Packaging Material is required")>
    <System.ComponentModel.DataAnnotations.UIHint("DDLPackagingMaterials")>
    <RadListFilter(True, 0)>
    Public Property PackagingMaterialId() As Integer
        Get
            Return CInt(mDataRow("PackagingMaterialId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("PackagingMaterialId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same caching and reopening rules as EmptyContainerType, keyed on PackagingMaterialId: -1
    ''' gives a blank object, and a failed open clears the cache and throws ApplicationException.
    ''' </summary>
    Public ReadOnly Property PackagingMaterial() As PackagingMaterial
        Get
            If _packagingMaterial Is Nothing Then
                _packagingMaterial = New PackagingMaterial(mSysArgs, mDbTransaction)
                _packagingMaterial.AddNew()
            End If

            With _packagingMaterial
                If CInt(.ID) <> PackagingMaterialId Then
                    If PackagingMaterialId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(PackagingMaterialId)
                        If openResult.Result <> MethodResultStatus.Successful Then
                            _packagingMaterial = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _packagingMaterial
        End Get
    End Property

    <System.ComponentModel.DisplayName("Hire Equipment Code")>
    <RadPropertyKey("[dbo].[PalletType]", "HireEquipmentCode")>
    <System.ComponentModel.DataAnnotations.StringLength(40)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Hire Equipment Code is required")>
    Public Property HireEquipmentCode() As String
        Get
            Return CStr(mDataRow("HireEquipmentCode"))
        End Get
        Set(ByVal value As String)
            mDataRow("HireEquipmentCode") = Trim(value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Freight Equipment Code")>
    <RadPropertyKey("[dbo].[PalletType]", "FreightEquipmentCode")>
    <System.ComponentModel.DataAnnotations.StringLength(50)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Freight Equipment Code is required")>
    Public Property FreightEquipmentCode() As String
        Get
            Return CStr(mDataRow("FreightEquipmentCode"))
        End Get
        Set(ByVal value As String)
            mDataRow("FreightEquipmentCode") = Trim(value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Temperature Set")>
    <RadPropertyKey("[dbo].[PalletType]", "TemperatureSetId")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Temperature Set is required")>
    <System.ComponentModel.DataAnnotations.UIHint("DDLTemperatureSets")>
    <RadListFilter(True, 0)>
    Public Property TemperatureSetId() As Integer
        Get
            Return CInt(mDataRow("TemperatureSetId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("TemperatureSetId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same caching pattern again for TemperatureSet, keyed on TemperatureSetId.
    ''' </summary>
    Public ReadOnly Property TemperatureSet() As TemperatureSet
        Get
            If _temperatureSet Is Nothing Then
                _temperatureSet = New TemperatureSet(mSysArgs, mDbTransaction)
                _temperatureSet.AddNew()
            End If

            With _temperatureSet
                If CInt(.ID) <> TemperatureSetId Then
                    If TemperatureSetId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(TemperatureSetId)
                        If openResult.Result <> MethodResultStatus.Successful Then
                            _temperatureSet = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _temperatureSet
        End Get
    End Property

    <System.ComponentModel.DisplayName("Skip Rollup")>
    <RadPropertyKey("[dbo].[PalletType]", "SkipRollup")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property SkipRollup() As Boolean
        Get
            Return CBool(mDataRow("SkipRollup"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("SkipRollup") = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Gl Code")>
    <RadPropertyKey("[dbo].[PalletType]", "GlCode")>
    <System.ComponentModel.DataAnnotations.StringLength(100)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Gl Code is required")>
    Public Property GlCode() As String
        Get
            Return CStr(mDataRow("GlCode"))
        End Get
        Set(ByVal value As String)
            mDataRow("GlCode") = Trim(value)
        End Set
    End Property

    Public ReadOnly Property HarvestEvents() As System.Collections.Generic.List(Of HarvestEvent)
        Get
            Dim objHarvestEvent As New HarvestEvent(mSysArgs, mDbTransaction)
            ' Runs a fresh query on every read, with no caching. The key is converted with CInt,
            ' so an unsaved object asks for pallet type 0, and CreatedDateTime is passed as the
            ' date argument of the lookup.
            Return objHarvestEvent.ListAsHarvestEventsByPalletTypeId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property Pallets() As System.Collections.Generic.List(Of Pallet)
        Get
            Dim objPallet As New Pallet(mSysArgs, mDbTransaction)
            ' Same as HarvestEvents but for Pallet records: a new query on each read, keyed on
            ' this ID and dated with CreatedDateTime.
            Return objPallet.ListAsPalletsByPalletTypeId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    <System.ComponentModel.DisplayName("Hire Equipment Ref")>
    <RadPropertyKey("[dbo].[PalletType]", "HireEquipmentRef")>
    <System.ComponentModel.DataAnnotations.StringLength(40)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Hire Equipment Ref is required")>
    Public Property HireEquipmentRef() As String
        Get
            Return CStr(mDataRow("HireEquipmentRef"))
        End Get
        Set(ByVal value As String)
            mDataRow("HireEquipmentRef") = Trim(value)
        End Set
    End Property

#End Region

#Region " Protected Overrides Properties "

    ''' <summary>Overrides <see cref="Torvovia.Core.BaseBusinessClass.RecordData">BaseBusinessClass.RecordData</see>.</summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            ' Flattens mDataRow into a dictionary; the setter below rebuilds the row from such a
            ' dictionary.
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal values As System.Collections.Generic.Dictionary(Of Object, Object))
            ' An object that has never had a row gets one first, so the incoming values have a row
            ' to land in.
            If mDataRow Is Nothing Then NewData()

            ' Set values into DataRow object
            Data.RecordDataToDataRow(values, mDataRow)

            ' The key just received becomes OldId, which CreateUpdateDbCommand and
            ' IsTimeStampCurrent use to find the stored row.
            Me.OldId = Me.ID
            ' A key of 0 means the values describe a record that has not been inserted, so the
            ' next SaveRecord inserts it; any other key leads to an update.
            Me.mbIsNew = (CType(mDataRow("PalletTypeID"), Integer) = 0)
            ' The deletion state comes from the loaded DeletedDate: any value other than
            ' Constants.EmptyDateValue sets RecordIsDeleted.
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region " mDataTableInit "

    ''' <summary>Create the data table and define the related data column objects.</summary>
    Protected Overrides Sub mDataTableInit()
        ' Defines the in-memory shape of one record: 18 columns whose names match FieldNames, and
        ' whose defaults give a new record its starting values.
        mDataTable = New System.Data.DataTable

        With mDataTable
            Dim aColumn As System.Data.DataColumn
            aColumn = New System.Data.DataColumn("PalletTypeID", Type.GetType("System.Int32"))
            ' A key of 0 is the marker that RecordData and OpenRecord treat as no saved record.
            aColumn.DefaultValue = 0
            .Columns.Add(aColumn)
            aColumn = New System.Data.DataColumn("PalletTypeCode", Type.GetType("System.String"))
            aColumn.DefaultValue = ""
            .Columns.Add(aColumn)
            aColumn = New System.Data.DataColumn(DISPLAY_FIELDNAME, Type.GetType("System.String"))
            aColumn.DefaultValue = ""
            .Columns.Add(aColumn)
            aColumn = New System.Data.DataColumn("DeletedDate", Type.GetType("System.DateTime"))
            ' New rows start as not deleted, using the same value that the DeletedDate setter and
            ' RecordData compare against.
            aColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(aColumn)
            aColumn = New System.Data.DataColumn("CreatedDateTime", Type.GetType("System.DateTime"))
            ' CreatedDateTime has no default; AddNew fills it with the current time, and the
            ' CreatedDateTime property maps DBNull to Date.MinValue.
            .Columns.Add(aColumn)
            aColumn = New System.Data.DataColumn("ConcurTimeStamp", Type.GetType("System.Byte[]"))
            aColumn.DefaultValue = Nothing
            .Columns.Add(aColumn)
            aColumn = New System.Data.DataColumn("ChargeRate", Type.GetType("System.Decimal"))
            aColumn.DefaultValue = 0
            .Columns.Add(aColumn)
            aColumn = New System.Data.DataColumn("IsBinPalletType", Type.GetType("System.Boolean"))
            aColumn.DefaultValue = False
            .Columns.Add(aColumn)
            aColumn = New System.Data.DataColumn("TareWeight", Type.GetType("System.Decimal"))
            aColumn.DefaultValue = 0
            .Columns.Add(aColumn)
            aColumn = New System.Data.DataColumn("PalletsPerLocationColumn", Type.GetType("System.Decimal"))
            ' PalletsPerLocationColumn starts at 1, so a new record passes the non-zero check in
            ' ValidateRecord even if the value is never set.
            aColumn.DefaultValue = 1
            .Columns.Add(aColumn)
            aColumn = New System.Data.DataColumn("EmptyContainerTypeId", Type.GetType("System.Int32"))
            ' The three foreign keys start at -1, the value the related-object properties treat as
            ' no selection.
            aColumn.DefaultValue = -1
            .Columns.Add(aColumn)
            aColumn = New System.Data.DataColumn("PackagingMaterialId", Type.GetType("System.Int32"))
            aColumn.DefaultValue = -1
            .Columns.Add(aColumn)
            aColumn = New System.Data.DataColumn("HireEquipmentCode", Type.GetType("System.String"))
            aColumn.DefaultValue = ""
            .Columns.Add(aColumn)
            aColumn = New System.Data.DataColumn("FreightEquipmentCode", Type.GetType("System.String"))
            aColumn.DefaultValue = ""
            .Columns.Add(aColumn)
            aColumn = New System.Data.DataColumn("TemperatureSetId", Type.GetType("System.Int32"))
            aColumn.DefaultValue = -1
            .Columns.Add(aColumn)
            aColumn = New System.Data.DataColumn("SkipRollup", Type.GetType("System.Boolean"))
            aColumn.DefaultValue = False
            .Columns.Add(aColumn)
            aColumn = New System.Data.DataColumn("GlCode", Type.GetType("System.String"))
            aColumn.DefaultValue = ""
            .Columns.Add(aColumn)
            aColumn = New System.Data.DataColumn("HireEquipmentRef", Type.GetType("System.String"))
            aColumn.DefaultValue = ""
            .Columns.Add(aColumn)
        End With
    End Sub

#End Region

#Region " ListAsDataTable "

    ''' <summary>Overrides <see cref="Torvovia.Core.BaseBusinessClass.ListAsDataTable">BaseBusinessClass.ListAsDataTable</see>.</summary>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        ' Uses fresh FilterArguments, so the list carries the default DeletedDate parameter set in
        ' the FilterArguments constructor.
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        ' Passes LIST_SQL and its order with no extra WHERE text; ListAsDataTableFetch decides
        ' between the data-service call and the local query.
        Return ListAsDataTableFetch(filterArgs, LIST_SQL, LIST_SQL_ORDER_BY, "")
    End Function

#End Region

#Region " FetchListForComboControl "

    ''' <summary>Overrides <see cref="Torvovia.Core.BaseBusinessClass.FetchListForComboControl">BaseBusinessClass.FetchListForComboControl</see>.</summary>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim selectStatement As String, orderBy As String, groupBy As String
        Dim whereString As String

        ' A missing filter is replaced by fresh arguments, which bring in the default DeletedDate
        ' parameter.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments()
        End If

        ' Only the empty OptionalStringArgument is handled; any other value raises
        ' NotImplementedException before a query is built.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBy = ""
                orderBy = " ORDER BY " & TABLE_NAME & ".PalletTypeCode ASC"

                ' Adds PalletTypeID > -1 to the caller's own arguments object, so the condition
                ' stays on that object after the call returns. The cast fails for arguments that
                ' are not this class's FilterArguments.
                CType(filterArgs, FilterArguments).Id(">") = -1

                ' The combo columns are ID, Code and Description, sorted by code through the ORDER
                ' BY set above.
                selectStatement = "SELECT  [dbo].[PalletType].PalletTypeID As [ID], [dbo].[PalletType].PalletTypeCode AS [Code], [dbo].[PalletType].PalletTypeDescription AS [Description] FROM [dbo].[PalletType]"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE clause is generated after the Id filter was added, so it includes that
        ' condition.
        whereString = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, selectStatement, whereString, orderBy, groupBy)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Return FetchList(filterArgs, String.Empty)
    End Function

    ''' <summary>
    ''' Joins PalletType to EmptyContainerType, PackagingMaterial and PackagingMaterialType with
    ''' inner joins, so a pallet type whose foreign keys have no matching rows there is left out.
    ''' The row order comes only from orderBySql, and the one-argument overload passes an empty
    ''' string for it.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        Dim selectStatement As String, groupBy As String
        Dim whereString As String

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments()
        End If

        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectStatement = "SELECT dbo.PalletType.PalletTypeID AS ID, dbo.PalletType.PalletTypeCode AS Code, dbo.PalletType.PalletTypeDescription AS Description, dbo.PalletType.DeletedDate AS [Deleted Date], dbo.PalletType.ConcurTimeStamp AS [Concur Time Stamp], dbo.PalletType.IsBinPalletType AS [Is Bin], dbo.PalletType.TareWeight AS [Tare Weight], dbo.PalletType.PalletsPerLocationColumn AS [Pallets Per Location Column], dbo.EmptyContainerType.EmptyContainerTypeId, dbo.EmptyContainerType.EmptyContainerDescription AS [Empty Container Type], dbo.PackagingMaterial.PackagingMaterialId, dbo.PackagingMaterial.PackagingMaterialDescription AS [Packaging Material], dbo.PalletType.HireEquipmentCode AS [Hire Equipment Code], dbo.PackagingMaterial.ThresholdQty, dbo.PackagingMaterial.InvoiceChargeRate, dbo.PackagingMaterial.CostPerItem, dbo.PackagingMaterial.TrackInventory, dbo.PackagingMaterial.ReusableInventory, dbo.PackagingMaterial.HireageItem, dbo.PackagingMaterial.GSTApplicable, dbo.PackagingMaterial.DeductDecimalQty, dbo.PackagingMaterial.PalletMaterial, dbo.PackagingMaterialType.PackagingMaterialTypeDescription AS [Packaging Material Type], dbo.PalletType.FreightEquipmentCode AS [Freight Equipment Code], [dbo].[PalletType].SkipRollup AS [Skip Rollup] FROM dbo.PalletType INNER JOIN dbo.EmptyContainerType ON dbo.PalletType.EmptyContainerTypeId = dbo.EmptyContainerType.EmptyContainerTypeId INNER JOIN dbo.PackagingMaterial ON dbo.PalletType.PackagingMaterialId = dbo.PackagingMaterial.PackagingMaterialId INNER JOIN dbo.PackagingMaterialType ON dbo.PackagingMaterial.PackagingMaterialTypeId = dbo.PackagingMaterialType.PackagingMaterialTypeId"
                groupBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereString = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, selectStatement, whereString, orderBySql, groupBy)
    End Function

#End Region

#Region " FetchListTestUnique "

    ''' <summary>Tests whether the given row is unique within the data table.</summary>
	Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
		Dim FieldNamesTable() As String

		' Uniqueness within a data table is judged on PalletTypeCode alone, after the name is
		' mapped through GetMappedFieldNames.
		FieldNamesTable = New String() {"PalletTypeCode"}
		FieldNamesTable = Me.GetMappedFieldNames(FieldNamesTable)

		Return Data.IsRecordUniqueInDataTable(datTable, row, FieldNamesTable)
	End Function

#End Region

#Region " GetFieldNames "

    ''' <summary>Overrides <see cref="Torvovia.Core.BaseBusinessClass.GetFieldnames">BaseBusinessClass.GetFieldnames</see>.</summary>
    Public Overrides Function GetFieldNames() As String()
        ' Gives base-class code the column list from FieldNames.ToArray.
        Return FieldNames.ToArray()
    End Function

#End Region

#Region " OpenRecord - DO NOT OVERRIDE "

    ''' <summary>Opens a record for the given value supplied on the primary key field.</summary>
    ''' <param name="value">The value of the primary key to be located.</param>
    ''' <returns>True if the record could be opened.</returns>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        Dim filterArg As FilterArguments

        ' A key of 0 is rejected with InvalidArguments before any query runs. A value that cannot
        ' convert to Integer throws from CType instead.
        If CType(value, Integer) = 0 Then
            Return New Torvovia.Core.MethodResult(MethodResultStatus.InvalidArguments, "Unable to open record where Id has not been specified.")
        End If

        filterArg = New FilterArguments
        With filterArg
            ' Clearing the parameters removes the default DeletedDate condition, so the key is the
            ' only filter; ReActivateRecord relies on this to open a record that is already
            ' deleted.
            .ClearFilterParameters()

            .Id = CType(value, Integer)
        End With

        Return OpenRecordByFilterArguments(filterArg)
    End Function

#End Region

#Region " OpenRecord "

Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
End Function
    ''' <summary>
    ''' Opens by code with the default filters cleared, so the match is on PalletTypeCode only.
    ''' ValidateRecordForImport calls this and treats any result other than Successful as an error.
    ''' </summary>
    Public Function OpenRecordByPalletTypeCode(ByVal palletTypeCode As String) As IMethodResult
        Dim filterArg As FilterArguments

        filterArg = New FilterArguments
        With filterArg
            .ClearFilterParameters()

            .PalletTypeCode = palletTypeCode
        End With

        Return OpenRecordByFilterArguments(filterArg)
    End Function

#End Region

    ''' <summary>
    ''' Uses the same code-only filter as OpenRecordByPalletTypeCode, but only asks whether a match
    ''' exists, without loading it.
    ''' </summary>
    Public Function RecordExistsForPalletTypeCode(ByVal palletTypeCode As String) As Boolean
        Dim arguments = New FilterArguments()

        With arguments
            .ClearFilterParameters()

            .PalletTypeCode = palletTypeCode
        End With

        Return RecordExists(arguments)
    End Function
#Region " Save Methods "

    ''' <summary>Performs validations of data stored in the business object.</summary>
    Public Overrides Function SaveRecord() As IMethodResult
        ' The parameterless overload always broadcasts record events.
        Return SaveRecord(True)
    End Function

    ''' <summary>Performs validations of data stored in the business object.</summary>
	''' <remarks>When the value of the broadCastEvents parameter is true, and an insert or update was successfully performed events will be broadcast to the record events system.</remarks>
	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
		Dim saveResult As IMethodResult
		Dim bIsInsert As Boolean
		Dim event_type As IObjectEvents.zalbeRexAction
		Dim objMethodResult As IMethodResult
		Dim errors As System.Collections.Generic.List(Of IValidateRecordResult)

		objMethodResult = New Torvovia.Core.MethodResult


		' bIsInsert and the event type are fixed from mbIsNew before anything is written.
		' bIsInsert later decides how the time-stamp parameter is set up and whether the returned
		' key is copied back.
		If mbIsNew Then
			bIsInsert = True
			event_type = IObjectEvents.zalbeRexAction.INSERT
		Else
			event_type = IObjectEvents.zalbeRexAction.UPDATE
		End If

		'Handle saving differently for WCF DataServices
		Select Case Me.mSysArgs.ClientType
			' Data-service clients skip local validation and SQL and let mSysArgs.DalvaVanProvider
			' save the object, with the result's ErrorMessage passed to it. A False return becomes
			' DatabaseError.
			Case ISystemArguments.ClientTypeIndex.FatDataService, ISystemArguments.ClientTypeIndex.ThinDataService
                'Call to the data service to save data to the database
                Dim objDataServiceMethodResult As New Torvovia.Core.MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, objDataServiceMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(event_type, Me.ID)
                    End If

                    objDataServiceMethodResult.Result = MethodResultStatus.Successful
                Else
                    objDataServiceMethodResult.Result = MethodResultStatus.DatabaseError
                End If

                saveResult = objDataServiceMethodResult

            Case Else
                ' ReOpenRequired is reset at the start, so a flag from an earlier failed save does
                ' not carry over; it is set again only when the write affects no rows.
                Me.ReOpenRequired = False
                'Validate the record prior to saving
                errors = Me.ValidateRecord()
				' The database checks add to the same list, so duplicate code, packaging material,
				' empty container and time-stamp problems are reported together with the field
				' checks.
				Me.ValidateRecordUsingDatabase(errors)
                ' Any error stops the save before a command is built. An object with no changes
                ' returns Successful without touching the database.
                If errors.Count > 0 Then
                    Return New Torvovia.Core.MethodResult(errors)
                ElseIf Not Me.HasChanges Then
                    Return New Torvovia.Core.MethodResult(MethodResultStatus.Successful)
                Else
                    Try
                        Dim myDbCommand As DbCommand

                        ' Create insert or update command
                        myDbCommand = Me.SaveRecordDbCommandCreate(Me.mDb, bIsInsert)

                        ' Execute the SQL command and if successful then carry on.
                        If (Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, myDbCommand) = 0) Then
                            ' Zero rows affected means the UPDATE's WHERE on key and
                            ' ConcurTimeStamp matched nothing, for instance because the stored
                            ' stamp changed after this object was loaded. The caller gets
                            ' NoChanges, and ReOpenRequired tells it to reload.
                            Me.ReOpenRequired = True
                            Return New Torvovia.Core.MethodResult(MethodResultStatus.NoChanges)
                        Else
							' If insert then save new id back into the data row
							If bIsInsert Then
								' After an insert, the new identity comes back through the
								' ReturnId output parameter and replaces the 0 key in the row.
								mDataRow("PalletTypeID") = CInt(Me.mDb.GetParameterValue(myDbCommand, "ReturnId"))
							End If

							' If concurrency checks are enabled then save new time stamp back into the data row
							If Me.ConcurTimeStampFieldName.Length > 0 Then
								' Stores the stamp the database now holds, so the next update's
								' WHERE clause and IsTimeStampCurrent compare against the current
								' value.
								mDataRow("ConcurTimeStamp") = Me.mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
							End If

							' Auditing runs before AcceptChanges, which turns the row's current
							' values into its original values.
							Me.SaveRecordAudit(event_type)
							mDataRow.AcceptChanges()

							If broadCastEvents Then
								Me.Broadcast(event_type, ID)
							End If

							' OldId now equals the saved key and mbIsNew is cleared, so a second
							' SaveRecord on the same object issues an UPDATE against this row.
							Me.OldId = Me.ID
							Me.mbIsNew = False

                            objMethodResult.Result = MethodResultStatus.Successful
                        End If
                    Catch ex As Exception
                        ' Exceptions from building or running the command become a failed result
                        ' with the message "Error Saving Pallet Type". Exceptions raised during
                        ' validation happen before this Try and are not caught here.
                        objMethodResult = New Torvovia.Core.MethodResult("Error Saving Pallet Type", ex)
                    End Try

                    saveResult = objMethodResult
                End If
        End Select

        ' Every path that reaches this line has set saveResult, either in the data-service branch
        ' or in the local write.
        Return saveResult
    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            ' Data-service clients hand the whole checked and unchecked update to
            ' mSysArgs.DalvaVanProvider and map its Boolean result to Successful or DatabaseError.
            Case ISystemArguments.ClientTypeIndex.ThinDataService, ISystemArguments.ClientTypeIndex.FatDataService
                Dim objDataServiceMethodResult As New Torvovia.Core.MethodResult

                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, objDataServiceMethodResult.ErrorMessage) Then
                    objDataServiceMethodResult.Result = MethodResultStatus.Successful
                Else
                    objDataServiceMethodResult.Result = MethodResultStatus.DatabaseError
                End If

                Return objDataServiceMethodResult

            Case Else
                Dim filterArg As FilterArguments
                Dim i As Integer
                Dim idval As Integer


                idval = CType(parentId, Integer)
                filterArg = New FilterArguments
                With filterArg
                    For i = 0 To checkedValues.Length - 1
                        idval = CType(checkedValues(i), Integer)

                        .ClearFilterParameters()

                        ' Add a record and save it.
                        If Not RecordExists(filterArg) Then
                            Me.AddNew()
                            Dim result = SaveRecord(False)
                            If result.Result <> MethodResultStatus.Successful Then Return result
                        End If
                    Next

                    ' Each unchecked id is deleted with EnforceDelete set, but only if a record
                    ' with that key exists. The first failure is returned at once, and deletes
                    ' already done in this loop are not undone here.
                    For i = 0 To unCheckedValues.Length - 1
                        idval = CType(unCheckedValues(i), Integer)

                        .ClearFilterParameters()
                        .Id = idval

                        ' Delete the record if it exists
                        If RecordExists(filterArg) Then
                            EnforceDelete = True
                            Dim result = DeleteRecordsByFilterArguments(filterArg, False, True)
                            If result.Result <> MethodResultStatus.Successful Then Return result
                        End If
                    Next
                End With
        End Select

        Return New Torvovia.Core.MethodResult(MethodResultStatus.Successful)
    End Function

#End Region

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Starts a blank record: a new row from CreateDataRow, OldId 0 and not deleted, so the next
    ''' SaveRecord inserts it.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' CreatedDateTime is taken from the client clock when the object is created; the insert
        ' SQL does not send it.
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' If cloning a record then override to reset related properties.
    ''' </summary>
    Public Overrides Sub Clone()
        ' Turns the loaded record into an unsaved copy. The key and OldId go to 0 and mbIsNew is
        ' set, while all other columns, including ConcurTimeStamp, keep their values; the next
        ' SaveRecord inserts a new row.
        mbIsNew = True
        OldId = 0
        mDataRow("PalletTypeID") = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull key is treated as no record without querying. Other values are converted with
        ' CType and looked up with the default filters cleared.
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs = New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id = CType(value, Integer)
            End With

            Return RecordExists(filterArgs)
        End If
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim datRow As DataRow
        ' A throwaway PalletType supplies a row carrying this class's column defaults, which the
        ' base InitDataRow overload uses together with the field list.
        Dim obj As PalletType = New PalletType(mSysArgs, mDbTransaction)

        datRow = obj.mDataTable.NewRow()

        InitDataRow(dataRow, datRow, FieldNames.ToArray())
    End Sub

    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        ' Looks up the key for a code through the base class, typed as Integer.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#Region "SQLCommandCreate"

	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
		Dim myDbCommand As DbCommand

		' Insert or update is chosen from mbIsNew here, while the caller's bIsInsert only governs
		' the parameters; SaveRecord derives both from mbIsNew, so they agree.
		If mbIsNew Then
			myDbCommand = CreateInsertDbCommand(myDb)
		Else
			myDbCommand = CreateUpdateDbCommand(myDb)
		End If

		' Parameters are added after the SQL text is fixed, and their names must match the @
		' placeholders in the insert or update statement.
		SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

		Return myDbCommand
	End Function

	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
		Dim strSQL As StringBuilder
		Dim myDbCommand As DbCommand

		' Build insert statement
		strSQL = New StringBuilder("INSERT INTO " & TABLE_NAME & "(")
		' The key, CreatedDateTime and ConcurTimeStamp are left out of the column list; the key
		' and the stamp are read back afterwards.
		strSQL.Append(FieldNames.PalletTypeCode)
		strSQL.Append(", " & FieldNames.PalletTypeDescription)
		strSQL.Append(", " & FieldNames.DeletedDate)
		strSQL.Append(", " & FieldNames.ChargeRate)
		strSQL.Append(", " & FieldNames.IsBinPalletType)
		strSQL.Append(", " & FieldNames.TareWeight)
		strSQL.Append(", " & FieldNames.PalletsPerLocationColumn)
		strSQL.Append(", " & FieldNames.EmptyContainerTypeId)
		strSQL.Append(", " & FieldNames.PackagingMaterialId)
		strSQL.Append(", " & FieldNames.HireEquipmentCode)
		strSQL.Append(", " & FieldNames.FreightEquipmentCode)
		strSQL.Append(", " & FieldNames.TemperatureSetId)
		strSQL.Append(", " & FieldNames.SkipRollup)
		strSQL.Append(", " & FieldNames.GlCode)
		strSQL.Append(", " & FieldNames.HireEquipmentRef)

		strSQL.Append(") VALUES(")
		strSQL.Append(" @" & "PalletTypeCode")
		strSQL.Append(", @" & "PalletTypeDescription")
		strSQL.Append(", @" & "DeletedDate")
		strSQL.Append(", @" & "ChargeRate")
		strSQL.Append(", @" & "IsBinPalletType")
		strSQL.Append(", @" & "TareWeight")
		strSQL.Append(", @" & "PalletsPerLocationColumn")
		strSQL.Append(", @" & "EmptyContainerTypeId")
		strSQL.Append(", @" & "PackagingMaterialId")
		strSQL.Append(", @" & "HireEquipmentCode")
		strSQL.Append(", @" & "FreightEquipmentCode")
		strSQL.Append(", @" & "TemperatureSetId")
		strSQL.Append(", @" & "SkipRollup")
		strSQL.Append(", @" & "GlCode")
		strSQL.Append(", @" & "HireEquipmentRef")

		' The second statement fills the ReturnId and ConcurTimeStamp output parameters with the
		' new identity and the stamp of the row just inserted. SCOPE_IDENTITY limits the identity
		' to the one produced in this statement's scope.
		strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp " &
					  "FROM " & TABLE_NAME & " WHERE " & FieldNames.Id & "= SCOPE_IDENTITY()")

		' Create database command
		myDbCommand = myDb.GetSqlStringCommand(strSQL.ToString)

		Return myDbCommand
	End Function

	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
		Dim strSQL As StringBuilder
		Dim myDbCommand As DbCommand

		' Build update statement
		strSQL = New StringBuilder("UPDATE " & TABLE_NAME & " SET ")
		' The SET list comes from SaveRecordUpdateSQLGet in the base class, not from a column list
		' kept in this file.
		strSQL.Append(SaveRecordUpdateSQLGet())
		' Matching on both OldId and the time stamp lets the update succeed only if the row is
		' unchanged since this object loaded it; otherwise no row is updated and SaveRecord
		' reports NoChanges.
		strSQL.Append(" WHERE " & FieldNames.Id & " = @WhereId" &
					  " AND ConcurTimeStamp = @ConcurTimeStamp")

		' After the update the same output parameters as for the insert are filled: ReturnId with
		' the key, and ConcurTimeStamp with the row's stamp after the update.
		strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp" &
					  " FROM " & TABLE_NAME & " WHERE " & FieldNames.Id & "=@WhereId")

		' Create database command
		myDbCommand = myDb.GetSqlStringCommand(strSQL.ToString)

		' WhereId is OldId, not ID, so a key changed in memory still updates the row this object
		' was loaded from.
		myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)
		Return myDbCommand
	End Function

	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
		Dim sqlParameter As SqlClient.SqlParameter

		' Every field value is sent as a named parameter, and each name must match the placeholder
		' written in CreateInsertDbCommand or produced by SaveRecordUpdateSQLGet.
		myDb.AddInParameter(myDbCommand, "PalletTypeCode", DbType.String, Me.PalletTypeCode)
		myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.PalletTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "ChargeRate", DbType.Decimal, Me.ChargeRate)
        myDb.AddInParameter(myDbCommand, "IsBinPalletType", DbType.Boolean, Me.IsBinPalletType)
        myDb.AddInParameter(myDbCommand, "TareWeight", DbType.Decimal, Me.TareWeight)
        myDb.AddInParameter(myDbCommand, "PalletsPerLocationColumn", DbType.Decimal, Me.PalletsPerLocationColumn)
        myDb.AddInParameter(myDbCommand, "EmptyContainerTypeId", DbType.Int32, Me.EmptyContainerTypeId)
        myDb.AddInParameter(myDbCommand, "PackagingMaterialId", DbType.Int32, Me.PackagingMaterialId)
        myDb.AddInParameter(myDbCommand, "HireEquipmentCode", DbType.String, Me.HireEquipmentCode)
        myDb.AddInParameter(myDbCommand, "FreightEquipmentCode", DbType.String, Me.FreightEquipmentCode)
        myDb.AddInParameter(myDbCommand, "TemperatureSetId", DbType.Int32, Me.TemperatureSetId)
        myDb.AddInParameter(myDbCommand, "SkipRollup", DbType.Boolean, Me.SkipRollup)
        myDb.AddInParameter(myDbCommand, "GlCode", DbType.String, Me.GlCode)
        myDb.AddInParameter(myDbCommand, "HireEquipmentRef", DbType.String, Me.HireEquipmentRef)

        ' The time-stamp parameter is added through SqlClient directly so that its direction and
        ' size can be set. The command must therefore be a SqlCommand; with any other command type
        ' this CType throws InvalidCastException.
        sqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' Specifies that the value of the parameter is populated after the query has been executed.
            sqlParameter.Direction = System.Data.ParameterDirection.Output
        Else
            ' For an update the parameter carries the stamp loaded with the record into the WHERE
            ' clause, and returns the new stamp afterwards.
            sqlParameter.Direction = System.Data.ParameterDirection.InputOutput
            sqlParameter.Value = ConcurTimeStamp
        End If
        ' ReturnId is always added as an output parameter, but SaveRecord reads it back only after
        ' an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

		End Sub

#End Region

#Region "ValidateRecord"

	''' <summary>
	''' Field checks that need no database: code and description must be non-empty, and
	''' PalletsPerLocationColumn and the three foreign keys must not be exactly 0. All failures are
	''' collected into one list rather than stopping at the first.
	''' </summary>
	Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
		Dim errors As New System.Collections.Generic.List(Of IValidateRecordResult)

		If String.IsNullOrEmpty(PalletTypeCode) Then _
			errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.PalletTypeCode, _
					   "Code must be specified."))
		If String.IsNullOrEmpty(PalletTypeDescription) Then _
			errors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, _
					   "Description must be specified."))
		If PalletsPerLocationColumn = 0 Then _
			errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.PalletsPerLocationColumn, _
					   "Pallets Per Location Column must be specified."))
		If EmptyContainerTypeId = 0 Then _
			errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.EmptyContainerTypeId, _
					   "Empty Container Type must be specified."))
		If PackagingMaterialId = 0 Then _
			errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.PackagingMaterialId, _
					   "Packaging Material must be specified."))
		If TemperatureSetId = 0 Then _
			errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.TemperatureSetId, _
					   "Temperature Set must be specified."))

		Return errors

	End Function

#End Region

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of IValidateRecordResult))
        Dim filterArgs As FilterArguments

        filterArgs = New FilterArguments()
        With filterArgs
            ' Clearing first removes the default DeletedDate condition, so deleted records count
            ' as duplicates too, which is why the message asks the user to check deleted records.
            .ClearFilterParameters()
            .PalletTypeCode = Me.PalletTypeCode
            ' Excluding this object's own key stops a saved record from matching itself. An
            ' unsaved record has key 0, so every other row is checked.
            .Id("<>") = CInt(Me.ID)

            If Me.RecordCount(filterArgs) > 0 Then
                errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.PalletTypeCode, _
                           "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With

        ' The time-stamp check runs against the database on every local save, and adds
        ' ConcurrencyErrorMessage under the time-stamp field when it fails.
        If Not Me.IsTimeStampCurrent() Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(ConcurTimeStampFieldName, ConcurrencyErrorMessage))
        End If

        ' Each packaging material may be used by only one pallet type: another record with the
        ' same PackagingMaterialId, deleted or not, produces an error. A value of 0 or -1 skips
        ' the check.
        If PackagingMaterialId > 0 Then
            Dim packagingMaterialArguments As PalletType.FilterArguments = New PalletType.FilterArguments()

            With packagingMaterialArguments
                .ClearFilterParameters()
                .PackagingMaterialId = Me.PackagingMaterialId
                .Id("<>") = CInt(Me.ID)

                If Me.RecordCount(packagingMaterialArguments) > 0 Then
                    errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.PalletTypeCode, _
                               "A record with this Packaging Material already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
                End If
            End With
        End If

        ' The same one-to-one rule for EmptyContainerTypeId applies only when the registry setting
        ' EnableDetailedTracking is on and a positive container type id is set.
        If Registry.AppReg(mSysArgs).EnableDetailedTracking AndAlso EmptyContainerTypeId > 0 Then
            Dim emptyContainerArguments As PalletType.FilterArguments = New PalletType.FilterArguments()

            With emptyContainerArguments
                .ClearFilterParameters()
                .EmptyContainerTypeId = EmptyContainerTypeId
                .Id("<>") = CInt(ID)

                If RecordCount(emptyContainerArguments) > 0 Then
                    errors.Add(New ValidateRecordResult(FieldNames.EmptyContainerTypeId, "A record with this Empty Container already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
                End If
            End With
        End If
    End Sub


#Region " IsTimeStampCurrent "

    Public Overrides Function IsTimeStampCurrent() As Boolean
        Dim filterArgs As FilterArguments

        ' Without a time-stamp field name there is nothing to compare, so the record counts as
        ' current.
        If Me.ConcurTimeStampFieldName.Length = 0 Then
            Return True
        End If

        filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Matches the stored row by OldId and by the stamp held in memory, and passes that
            ' filter to the base overload.
            .Id = CInt(Me.OldId)
            .ConcurTimeStamp = Me.ConcurTimeStamp

            Return Me.IsTimeStampCurrent(filterArgs)
        End With
    End Function

#End Region

#Region " Delete Methods "

	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim objMethodResult As IMethodResult

		'Don't allow a delete if no id has been requested.
		If value.Equals(0) Then
			' value.Equals(0) is True only for an Integer zero, so the check stops deletes
			' requested without a key and names the key field in the message.
			Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.InvalidArguments, _
												  "Unable to delete " & Me.ClassNameAsWords & " & record where " & _
												  FieldNames.PalletTypeId & " has not been specified.")
		End If

        'Handle saving differently for WCF DataServices
        Select Case mSysArgs.ClientType
            ' Data-service clients delegate the whole delete, including EnforceDelete and
            ' ignoreWarnings, to mSysArgs.DalvaVanProvider, and on success broadcast DELETE
            ' themselves when asked.
            Case ISystemArguments.ClientTypeIndex.FatDataService, ISystemArguments.ClientTypeIndex.ThinDataService
                objMethodResult = New Torvovia.Core.MethodResult

                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, objMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.DELETE, value)
                    End If

                    objMethodResult.Result = MethodResultStatus.Successful
                Else
                    objMethodResult.Result = MethodResultStatus.DatabaseError
                End If

                Return objMethodResult

            Case Else

                Try
                    ' Opening the record loads it into this object, so DeletedDate below refers to
                    ' the record being deleted, and this object's state changes as a side effect.
                    objMethodResult = Me.OpenRecord(value)

                    'Logically delete records prior to the current date.
                    If objMethodResult.Result = MethodResultStatus.Successful AndAlso Me.DeletedDate < Me.mSysArgs.GetServerDate(Me.mDbTransaction) And Not Me.EnforceDelete Then
                        ' A record whose DeletedDate is already earlier than the server date
                        ' counts as deleted, so the call reports success without doing anything,
                        ' unless EnforceDelete asks for the delete to go ahead.
                        Return New Torvovia.Core.MethodResult(MethodResultStatus.Successful)
                    End If

                    If objMethodResult.Result <> MethodResultStatus.Successful Then
                        Return objMethodResult
                    End If

                    ' Make sure no other records are dependant on this record before deleteing.
                    objMethodResult = DeleteRecordOK(value, True)
                    ' DeleteRecordOK is called with ignoreWarnings True, so only blocking errors,
                    ' such as dependent harvest events or pallets, stop the delete here.
                    If objMethodResult.Result <> MethodResultStatus.Successful Then
                        Return objMethodResult
                    End If

                    'Perform deletes of child records prior to deleting the parent.
                    objMethodResult = Me.DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    If objMethodResult.Result <> MethodResultStatus.Successful Then
                        Return objMethodResult
                    End If

                    ' Delete the record from the database by attaching a delete command
                    ' to the parent database transaction (Me.mDbTransaction).
                    Dim filterArg = New FilterArguments
                    With filterArg
                        .ClearFilterParameters()
                        .Id = CType(value, Integer)

                        ' The delete command is built by the base class from the key-only filter
                        ' and run in this object's transaction; whether it removes the row or
                        ' marks it is decided by CreateDeleteDbCommand.
                        Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArg)


                            Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, myDbCommand)
                        End Using
                    End With


                    ' After the command runs, the object is flagged deleted, the delete is audited
                    ' and, if asked, a DELETE event carrying the key is broadcast.
                    Me.RecordIsDeleted = True
                    Me.DeleteRecordAudit()
                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)


                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
                Catch ex As Exception
                    'Give the user a meaningful error message based on the exception message or inner exception message.
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso _
                       DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        'Create a friendlier message for the user when the delete fails due to a foreign key violation.
                        Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New Torvovia.Core.MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
    End Function

	''' <summary>
	''' Test to see if it's OK to delete the record.
	''' </summary>
	''' <param name="value">The value specified for the parameter identifying which object is to be deleted.</param>
	''' <param name="ignoreWarnings">When true checks for warnings are ignored in the judgement of whether the delete record operation is OK.</param>
	''' <returns>When successful (=true) ErrorMessage is blank, otherwise (=false) ErrorMessage contains 
	''' a reason why it was not OK to delete the record.</returns>
	''' <remarks>"WarningMessage" is set if it is considered that the user should be informed of a particular situation.</remarks>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
		Dim methodResult As Torvovia.Core.MethodResult
		Dim objectName As String
		Dim recordCount As Integer
		Dim objHarvestEvent As HarvestEvent
		Dim objPallet As Pallet

		'Start off with Warning Message!
        methodResult = New Torvovia.Core.MethodResult(MethodResultStatus.MissingFields)
        ' Because the result was created as MissingFields, it becomes Successful only on the clear
        ' paths, and an early return with an error message already carries a failing status.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ThinDataService, ISystemArguments.ClientTypeIndex.FatDataService
                ' Data-service clients get the verdict, the error text and the warning text from
                ' mSysArgs.DalvaVanProvider.
                If Not mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
                    methodResult.Result = MethodResultStatus.MissingFields
                Else
                    methodResult.Result = MethodResultStatus.Successful
                End If

                Return methodResult
            Case Else
                ' In the local check, each kind of dependent record is counted and, when present,
                ' adds one line to ErrorMessage, so both kinds of dependency can be reported in
                ' one message.
                objectName = Me.ClassNameAsWords

                ' Get count of dependant records and build complete error message.
                objHarvestEvent = New HarvestEvent(mSysArgs, mDbTransaction)
                ' Counts harvest events for this pallet type, passing the current local time as
                ' the date argument. With 3 such events the message gains "Pallet Type is
                ' currently assigned to 3 ", then the HarvestEvent object's ClassNameAsWords, then
                ' " record(s), cannot delete".
                recordCount = objHarvestEvent.RecordCountByPalletTypeId(CInt(value), Now)
                If recordCount > 0 Then methodResult.ErrorMessage &= _
                objectName & " is currently assigned to " & CStr(recordCount) & " " & _
                        objHarvestEvent.ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine

                objPallet = New Pallet(mSysArgs, mDbTransaction)
                ' The same count and message line for Pallet records.
                recordCount = objPallet.RecordCountByPalletTypeId(CInt(value), Now)
                If recordCount > 0 Then methodResult.ErrorMessage &= _
                objectName & " is currently assigned to " & CStr(recordCount) & " " & _
                        objPallet.ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine

                ' Any dependency text returns the MissingFields result. With none, ignoreWarnings
                ' returns Successful at once; otherwise a non-empty WarningMessage also leads to
                ' the failing result.
                If Len(methodResult.ErrorMessage) > 0 Then
                    'Return User Error Message!
                    Return methodResult
                ElseIf ignoreWarnings Then
                    Return New Torvovia.Core.MethodResult(MethodResultStatus.Successful)
                ElseIf Len(methodResult.WarningMessage) > 0 Then
                    'Return System Error Message!
                    Return methodResult
                Else
                    'Return Successful
                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                    Return methodResult
                End If
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Deletes a list of ids through the base overload, handing it a new PalletType built from
        ' the system arguments only, without this object's transaction.
        Return DeleteRecordsByIds(New PalletType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArguments As New FilterArguments
        ' The new arguments keep the default DeletedDate parameter, so the delete covers the
        ' records that condition selects, without broadcasting events or ignoring warnings.
        Return DeleteRecordsByFilterArguments(filterArguments, False, False)
    End Function

	''' <summary>Perform any actions necessary to delete child records within the classes children.</summary>
	''' <param name="value">ID of parent record.</param>
	''' <remarks>This method is called within the scope of a caller supplied database transaction.</remarks>
	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try
			' Nothing is deleted here, and the method always reports success; the Try only wraps
			' creating the result.
			Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
		Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Pallet Type", ex)
		End Try

    End Function

#Region "DeleteRecordsByParentId"

	''' <summary> Convenience method to get delete filter arguments </summary>
	Private Function GetDeleteFilterArguments() As FilterArguments
		Dim filterArgs As FilterArguments

		filterArgs = New FilterArguments()
		' Without EnforceDelete the default DeletedDate parameter from the constructor stays in
		' place. With it, the parameters are cleared, so the caller's foreign-key filter becomes
		' the only condition.
		If EnforceDelete Then
			filterArgs.ClearFilterParameters()
		End If

		Return filterArgs
	End Function

	Public Function DeleteRecordsByEmptyContainerTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
		Dim filterArgs As FilterArguments

		filterArgs = GetDeleteFilterArguments()
		' Deletes every pallet type with the given empty container type through the base filter
		' delete; GetDeleteFilterArguments makes EnforceDelete decide whether the default
		' deleted-date condition is kept. The next two methods do the same for packaging material
		' and temperature set.
		filterArgs.EmptyContainerTypeId = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByPackagingMaterialId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
		Dim filterArgs As FilterArguments

		filterArgs = GetDeleteFilterArguments()
		filterArgs.PackagingMaterialId = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByTemperatureSetId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
		Dim filterArgs As FilterArguments

		filterArgs = GetDeleteFilterArguments()
		filterArgs.TemperatureSetId = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function


#End Region

#End Region

#Region " Re-Activate Methods "

	Public Overrides Sub ReActivateRecord(ByVal value As Object)
		' Make sure record usese logical deletion.
		If Me.DeletedDateFieldName.Length = 0 Then Exit Sub
		Dim objMethodResult As Torvovia.Interfaces.IMethodResult
		Dim myPalletType As PalletType
        Dim myOriginalDeletedDate As Date

		' The record is reopened in a separate PalletType on the same transaction, so this
		' object's own row is left as it is. A failed open throws InvalidOperationException
		' carrying the open's error message.
		myPalletType = New PalletType(Me.mSysArgs, Me.mDbTransaction)
		objMethodResult = myPalletType.OpenRecord(value)
		If objMethodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
            Throw New InvalidOperationException(objMethodResult.ErrorMessage)
		End If

		' The cut-off for children is one minute before the parent's deletion time, so children
		' deleted slightly earlier in the same operation are still restored. For a parent deleted
		' at 10:30, children are listed from 10:29.
		myOriginalDeletedDate = myPalletType.DeletedDate.AddMinutes(-1)

		myPalletType.DeletedDate = Constants.EmptyDateValue
        ' Saving runs full validation, so reactivation throws InvalidOperationException if, for
        ' example, another record now uses the same code or packaging material.
        objMethodResult = myPalletType.SaveRecord()
        If objMethodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
            Throw New InvalidOperationException(objMethodResult.ErrorMessage)
        End If
        ' Children are restored only after the parent save succeeded, using the parent key and the
        ' cut-off computed above.
        Me.ReActivateChildRecords(value, myOriginalDeletedDate)

	End Sub

	''' <summary>
	''' Re-Activates child records that were deleted at the same time or after the record was deleted.
	''' </summary>
	''' <param name="value">ID identifying the record to be re-activated.</param>
	Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
		Dim listAsHarvestEvents As System.Collections.Generic.List(Of HarvestEvent)
		Dim myHarvestEvent As HarvestEvent
        Dim listAsPallets As System.Collections.Generic.List(Of Pallet)
        Dim myPallet As Pallet

		myHarvestEvent = New HarvestEvent(Me.mSysArgs, Me.mDbTransaction)
		' Each harvest event listed for this pallet type from the cut-off on is reactivated
		' through its own ReActivateRecord.
		listAsHarvestEvents = myHarvestEvent.ListAsHarvestEventsByPalletTypeId(CInt(value), originalDeletedDate)
        For Each myHarvestEvent In listAsHarvestEvents
            myHarvestEvent.ReActivateRecord(myHarvestEvent.ID)
        Next

        myPallet = New Pallet(Me.mSysArgs, Me.mDbTransaction)
        ' The same is done for pallets linked to this pallet type.
        listAsPallets = myPallet.ListAsPalletsByPalletTypeId(CInt(value), originalDeletedDate)
        For Each myPallet In listAsPallets
            myPallet.ReActivateRecord(myPallet.ID)
        Next

	End Sub

#End Region

#Region " Strongly Typed Methods "

#Region " DO NOT REGENERATE THESE METHODS "


    ''' <summary>
    ''' Returns an IQueryable of all items.
    ''' </summary>
    ''' <remarks>This method is the only LINQ aware database access method. 
    ''' 
    ''' The returned IQueryable is typically set up to filter items between start and end
    ''' dates held as DeletedDate filter parameters. If deleted dates are to be filtered they
    ''' must be set up manually or via a helper method.
    ''' 
    ''' The returned IQueryable holds references among others to a DataTable. To clear references 
    ''' the data table must be disposed.
    ''' </remarks>
    Public Function PalletTypes() As System.Linq.IQueryable(Of PalletType)
        ' Uses fresh arguments, so the default DeletedDate parameter applies.
        Return PalletTypes(New FilterArguments())
    End Function

    ''' <summary>
    ''' Returns an IQueryable of items based on the filter parameters set in filterArgs.
    ''' </summary>
    ''' <remarks>This method is the only LINQ aware database access method. 
    ''' To gain the benefit of accessing the database via LINQ this method supports all filter
    ''' parameters.
    ''' 
    ''' The returned IQueryable holds references among others to a DataTable. To clear 
    ''' references the data table must be disposed.</remarks>
	Private Function PalletTypes(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of PalletType)
        Dim myPalletTypes As New System.Collections.Generic.List(Of PalletType)
		Dim myDataTable As System.Data.DataTable
		Dim myPalletType As PalletType
		Dim tableFields As String = "SELECT  PalletTypeID, PalletTypeCode, PalletTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, ChargeRate, IsBinPalletType, TareWeight, PalletsPerLocationColumn, EmptyContainerTypeId, PackagingMaterialId, HireEquipmentCode, FreightEquipmentCode, TemperatureSetId, SkipRollup, GlCode, HireEquipmentRef FROM [dbo].[PalletType]"
        Dim tableName As String = String.Empty

        ' Builds the command from the filter arguments and the fixed column list, runs it in this
        ' object's transaction, and disposes the command once the table is filled.
        Using aDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, tableFields, tableName)
            myDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, aDbCommand)
        End Using

        ' Each row becomes its own PalletType, sharing this object's system arguments and
        ' transaction, and is loaded with OpenRecordByDataRow.
        For Each dRow As DataRow In myDataTable.Rows
			myPalletType = New PalletType(mSysArgs, mDbTransaction)
			myPalletType.OpenRecordByDataRow(dRow)
            myPalletTypes.Add(myPalletType)
        Next

        ' AsQueryable over an in-memory array means every row has already been loaded, and any
        ' LINQ filter the caller applies runs in memory, not in SQL.
        Return myPalletTypes.ToArray().AsQueryable()

    End Function


#End Region

    ''' <summary>Fetches all items as a list of objects.</summary>
    Public Function ListAsPalletTypes() As System.Collections.Generic.List(Of PalletType)
        ' Passes Nothing as the filter, so CreateCommand receives no arguments; unlike
        ' PalletTypes(), no default DeletedDate parameter is supplied from here.
        Return ListAsPalletTypes(Nothing)
    End Function

    Private Function ListAsPalletTypes(ByVal filterArgs As IFilterArguments) As System.Collections.Generic.List(Of PalletType)
        Dim myPalletTypes As New System.Collections.Generic.List(Of PalletType)
        Dim myDataTable As System.Data.DataTable
        Dim myPalletType As PalletType
        Dim tableFields As String = "SELECT  PalletTypeID, PalletTypeCode, PalletTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, ChargeRate, IsBinPalletType, TareWeight, PalletsPerLocationColumn, EmptyContainerTypeId, PackagingMaterialId, HireEquipmentCode, FreightEquipmentCode, TemperatureSetId, SkipRollup, GlCode, HireEquipmentRef FROM [dbo].[PalletType]"
        Dim tableName As String = String.Empty

        Using aDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, tableFields, tableName)
            myDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, aDbCommand)
        End Using

        For Each dRow As DataRow In myDataTable.Rows
            myPalletType = New PalletType(mSysArgs, mDbTransaction)
            myPalletType.OpenRecordByDataRow(dRow)
            myPalletTypes.Add(myPalletType)
        Next

        Return myPalletTypes
    End Function

    Public Function ListAsPalletTypesWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As System.Collections.Generic.IEnumerable(Of String)) As System.Collections.Generic.List(Of PalletType)
        Dim myPalletTypes As New System.Collections.Generic.List(Of PalletType)
        ' The base FetchListWithProperties builds the table for the named properties; each row is
        ' then loaded into a PalletType, as in ListAsPalletTypes.
        Dim myDataTable As System.Data.DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), System.Data.DataTable)
        Dim myPalletType As PalletType

        For Each dRow As DataRow In myDataTable.Rows
            myPalletType = New PalletType(mSysArgs, mDbTransaction)
            myPalletType.OpenRecordByDataRow(dRow)
            myPalletTypes.Add(myPalletType)
        Next

        Return myPalletTypes
    End Function

    Public Function PalletTypesByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of PalletType)
        Dim filterArgs As New FilterArguments()
        ' Each By... helper below sets DeletedDate(">=") to the given date, adds at most one
        ' foreign-key filter, and passes the arguments to the matching PalletTypes,
        ' ListAsDataTable, ListAsPalletTypes, FetchListForComboControl or RecordCount method.
        ' Passing a date D returns records whose DeletedDate is on or after D.
        filterArgs.DeletedDate(">=") = value
        Return PalletTypes(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPalletTypesByDeletedDate(ByVal value As Date) As System.Collections.Generic.List(Of PalletType)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsPalletTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function PalletTypesByEmptyContainerTypeId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of PalletType)
        Dim filterArgs As New FilterArguments()
        ' Both filters go into one arguments object: DeletedDate on or after deletedDate, and
        ' EmptyContainerTypeId equal to value.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EmptyContainerTypeId = value
        Return PalletTypes(filterArgs)
    End Function

    Public Function ListAsDataTableByEmptyContainerTypeId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EmptyContainerTypeId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPalletTypesByEmptyContainerTypeId(ByVal value As Integer, ByVal deletedDate As Date) As System.Collections.Generic.List(Of PalletType)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EmptyContainerTypeId = value
        Return ListAsPalletTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByEmptyContainerTypeId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EmptyContainerTypeId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function PalletTypesByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of PalletType)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialId = value
        Return PalletTypes(filterArgs)
    End Function

    Public Function ListAsDataTableByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPalletTypesByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As System.Collections.Generic.List(Of PalletType)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialId = value
        Return ListAsPalletTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function PalletTypesByTemperatureSetId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of PalletType)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TemperatureSetId = value
        Return PalletTypes(filterArgs)
    End Function

    Public Function ListAsDataTableByTemperatureSetId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TemperatureSetId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPalletTypesByTemperatureSetId(ByVal value As Integer, ByVal deletedDate As Date) As System.Collections.Generic.List(Of PalletType)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TemperatureSetId = value
        Return ListAsPalletTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByTemperatureSetId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TemperatureSetId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts records with DeletedDate on or after the given date; the By...Id variants below add
    ''' an equality filter on one foreign key.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByEmptyContainerTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EmptyContainerTypeId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByTemperatureSetId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TemperatureSetId = value
        Return RecordCount(filterArgs)
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FatDataService, ISystemArguments.ClientTypeIndex.ThinDataService
                ' Named data sets exist only through the data service; a local client gets
                ' NotImplementedException naming the fetch and the runtime type.
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FatDataService, ISystemArguments.ClientTypeIndex.ThinDataService
                ' Generic operations are also data-service only, but a local client gets False,
                ' with errmsg naming the method and the runtime type, rather than an exception.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                Return False
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FatDataService, ISystemArguments.ClientTypeIndex.ThinDataService
                ' The DataSet overload follows the same rule as the string overload above.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                Return False
        End Select
    End Function


#Region "ListAsDataTableBinFilling"
	Public Function ListAsDataTableBinFilling(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
		Dim multiPartSelectStatement As String, multiPartOrderBy As String

		' Same columns as LIST_SQL plus the IsBinPalletType flag as [Is Bin], run through
		' ListAsDataTableFetch with no extra WHERE text.
		multiPartSelectStatement = "SELECT PalletTypeID, PalletTypeCode As [Pallet Type Code], PalletTypeDescription As [Pallet Type Description], IsBinPalletType as [Is Bin] FROM [dbo].[PalletType]"
		multiPartOrderBy = LIST_SQL_ORDER_BY

        Return ListAsDataTableFetch(filterArgs, multiPartSelectStatement, multiPartOrderBy, "")
    End Function

    Public Function ListAsDataTableFetch(ByVal filterArgs As IFilterArguments, ByVal selectStatement As String, ByVal orderBy As String, ByVal where As String) As System.Data.DataTable
        Dim datTable As System.Data.DataTable
        Dim multiPartSelectStatement As String, multiPartOrderBy As String
        Dim tables As String
        Dim filterString As String

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ThinDataService, ISystemArguments.ClientTypeIndex.FatDataService
                ' Data-service clients pass only the filter arguments to the provider;
                ' selectStatement, orderBy and where are not sent to it.
                Return Me.mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        ' Handle this "MultiPart" select differently than expression.
        Select Case filterArgs.OptionalStringArgument
            ' Only the empty OptionalStringArgument is accepted, and anything else throws
            ' SystemException. A filterArgs of Nothing fails on this property access with
            ' NullReferenceException.
            Case ""
                multiPartSelectStatement = selectStatement
                multiPartOrderBy = orderBy
                tables = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The caller's where text is appended directly after the generated clause, so it must
        ' begin with its own connector, such as " AND".
        filterString = CreateWhereFromArrayList(filterArgs) & where
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, multiPartSelectStatement, filterString, multiPartOrderBy, tables)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Return datTable
    End Function


#End Region

#End Region


#Region " FetchListForComboControlByProductToPalletType "

    Public Function FetchListForComboControlByProductToPalletType(ByVal filterArgs As IFilterArguments, ByVal productId As Integer) As System.Data.DataTable

        Dim SQL As String, ObjectSQL As String
        Dim groupByString As String = ""

        ObjectSQL = ""
        ' Joins through ProductToPalletType, so only pallet types linked to at least one product
        ' are listed.
        SQL = "SELECT PalletType.PalletTypeID AS ID " & _
              ", PalletType.PalletTypeCode as [Pallet Type Code] " & _
              ", PalletType.PalletTypeDescription as [Pallet Type Description] " & _
              " FROM Product " & _
              "INNER JOIN  ProductToPalletType ON Product.ProductId = ProductToPalletType.ProductId" & _
              " INNER JOIN   PalletType ON ProductToPalletType.PalletTypeId = PalletType.PalletTypeID" & _
              " "

        ObjectSQL = " ORDER BY " & TABLE_NAME & ".PalletTypeCode ASC"
        ' GROUP BY on the selected columns folds the join rows into one per pallet type; with
        ' productId 0, a type linked to products 5 and 7 appears once, not twice.
        groupByString = " GROUP BY PalletType.PalletTypeID, PalletType.PalletTypeCode, PalletType.PalletTypeDescription "

        Dim productIdString As String = String.Empty

        ' Only a positive productId narrows the list to one product; 0 or less lists types linked
        ' to any product. The value is an Integer, so only its digits enter the SQL text.
        If productId > 0 Then
            productIdString = " AND ProductToPalletType.ProductId = " & productId & " "
        End If

        ' Keeps only links whose DeletedDate is at or after the database's current time.
        Dim datesString As String = " AND ProductToPalletType.DeletedDate >= GETDATE() "

        ' Both extra clauses start with AND and are appended after the text generated from
        ' filterArgs, so they need that text to already hold a WHERE clause.
        Dim whereString = CreateWhereFromArrayList(filterArgs) & productIdString & datesString

        Return FetchListForComboControl(filterArgs, SQL, whereString, ObjectSQL, groupByString)
    End Function

#End Region

#Region "ListAsDatatableByProductToPalletType"

    Public Function ListAsDatatableByProductToPalletType(ByVal filterArgs As IFilterArguments, ByVal productId As Integer) As System.Data.DataTable

        Dim SQL As String, ObjectSQL As String
        Dim groupByString As String = ""

        ObjectSQL = LIST_SQL_ORDER_BY
        ' Same join and filters as FetchListForComboControlByProductToPalletType, but with the Is
        ' Bin column added, PalletTypeID left unaliased and rows ordered by description.
        SQL = "SELECT PalletType.PalletTypeID " & _
              ", PalletType.PalletTypeCode as [Pallet Type Code] " & _
              ", PalletType.PalletTypeDescription as [Pallet Type Description] " & _
              ", PalletType.IsBinPalletType as [Is Bin] " & _
              " FROM Product " & _
              "INNER JOIN  ProductToPalletType ON Product.ProductId = ProductToPalletType.ProductId" & _
              " INNER JOIN   PalletType ON ProductToPalletType.PalletTypeId = PalletType.PalletTypeID" & _
              " "

        ' Is Bin appears in the GROUP BY as well, because every selected column that is not
        ' aggregated must be grouped.
        groupByString = " GROUP BY PalletType.PalletTypeID, PalletType.PalletTypeCode, PalletType.PalletTypeDescription, PalletType.IsBinPalletType "

        Dim productIdString As String = String.Empty

        If productId > 0 Then
            productIdString = " AND ProductToPalletType.ProductId = " & productId & " "
        End If

        Dim datesString As String = " AND ProductToPalletType.DeletedDate >= GETDATE() "

        Dim whereString = CreateWhereFromArrayList(filterArgs) & productIdString & datesString

        Return FetchListForComboControl(filterArgs, SQL, whereString, ObjectSQL, groupByString)
    End Function


#End Region

#Region " Relationship With Pallet Properties "

    Public Function GetRelatedPalletTemperatures(ByVal TemperatureSetId As Integer) As System.Data.DataTable
        Dim SQL As String, ObjectSQL As String
        Dim whereString As String
        Dim groupByString As String = ""

        ObjectSQL = ""
        ' Lists pallets that have temperature readings whose temperature type belongs to a set,
        ' together with the set of each pallet's pallet type.
        SQL = "SELECT Pallet.PalletId, TemperatureSet.TemperatureSetId, PalletType.TemperatureSetId AS PalletTypeTemperatureSet" & _
              " FROM Pallet INNER JOIN PalletTemperature ON Pallet.PalletId = PalletTemperature.PalletId INNER JOIN" & _
                " PalletType ON Pallet.PalletTypeId = PalletType.PalletTypeID INNER JOIN TemperatureType" & _
                " ON PalletTemperature.TemperatureTypeId = TemperatureType.TemperatureTypeId INNER JOIN" & _
                " TemperatureSetToTemperatureType ON TemperatureType.TemperatureTypeId = TemperatureSetToTemperatureType.TemperatureTypeId INNER JOIN" & _
                " TemperatureSet ON TemperatureSetToTemperatureType.TemperatureSetId = TemperatureSet.TemperatureSetId"

        ' The id is concatenated into the SQL text; as an Integer it contributes only digits and a
        ' sign. Both the set reached through the temperature type and the pallet type's own set
        ' must equal it, and only rows whose DeletedDate equals the fixed literals count.
        whereString = "WHERE TemperatureSet.TemperatureSetId = " & TemperatureSetId & _
            " AND PalletType.TemperatureSetId = " & TemperatureSetId & _
            " AND (PalletTemperature.DeletedDate = '2099-12-31')" & _
            " AND (TemperatureSetToTemperatureType.DeletedDate = CONVERT(DATETIME, '2099-12-31 00:00:00', 102))"

        ' No filter arguments are passed, so the fixed where string carries all of the conditions.
        Return FetchListForComboControl(Nothing, SQL, whereString, ObjectSQL, groupByString)
    End Function

#End Region

    ''' <summary>
    ''' Import check for a pallet type code: ValidateObjectCode checks the code first, and then the
    ''' code must open a record. On success this object is left loaded with the matching pallet
    ''' type; every failure comes back as a result, never as an exception.
    ''' </summary>
    Public Function ValidateRecordForImport(ByRef code As String, parentCode As String, ByVal requiredField As Boolean) As Torvovia.Interfaces.IMethodResult Implements IFileImportObjectValidator.ValidateRecordForImport
        Try
            'Validate object code
            Dim methodResult As Torvovia.Interfaces.IMethodResult = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)

            ' A MissingFields result from the code check is returned with its message replaced by
            ' "Pallet Type is required"; other results from that check fall through to the lookup.
            If methodResult.Result = MethodResultStatus.MissingFields Then
                methodResult.ErrorMessage = "Pallet Type is required"
                Return methodResult
            End If


            'Validate whether record code exists for current object type
            methodResult = OpenRecordByPalletTypeCode(code)

            ' A failed open is thrown so that the Catch below wraps it, like any unexpected
            ' exception, into a DatabaseError whose message quotes the code.
            If methodResult.Result <> MethodResultStatus.Successful Then
                Throw New Exception(methodResult.ErrorMessage)
            End If

            methodResult = Nothing

            Return New Torvovia.Core.MethodResult(MethodResultStatus.Successful)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult(MethodResultStatus.DatabaseError, String.Format("Error opening pallet type {0}. {1}", code, ex.Message))
        End Try
    End Function

#Region " ListAllPalletTypesAsDataTableByProduct "

    Public Function ListPalletTypesAsDatatableByProduct(ByVal filterArgs As IFilterArguments) As DataTable

        Dim SQL As String, ObjectSQL As String

        ObjectSQL = LIST_SQL_ORDER_BY
        ' Like ListAsDatatableByProductToPalletType, but ProductId is selected and there is no
        ' product parameter, so any product filter must come from filterArgs. The embedded tab
        ' characters are only whitespace in the SQL.
        SQL = "SELECT PalletType.PalletTypeID " & _
              ", PalletType.PalletTypeCode as [Code] " & _
              ", PalletType.PalletTypeDescription as [Description] " & _
              ", PalletType.IsBinPalletType as [Is Bin] " & _
                vbTab & vbTab & ", Product.ProductId " & _
              "FROM Product " & _
              "INNER JOIN " & _
                        "ProductToPalletType ON Product.ProductId = ProductToPalletType.ProductId " & _
              "INNER JOIN " & _
                        "PalletType ON ProductToPalletType.PalletTypeId = PalletType.PalletTypeID"

        ' ProductId is grouped too, so a pallet type linked to two products gives two rows, one
        ' per product.
        Dim groupByString As String = " GROUP BY PalletType.PalletTypeID, PalletType.PalletTypeCode, PalletType.PalletTypeDescription, PalletType.IsBinPalletType, Product.ProductId "

        ' Keeps only links whose DeletedDate is at or after the database's current time, appended
        ' with a leading AND like the other product lists.
        Dim datesString As String = " AND ProductToPalletType.DeletedDate >= GETDATE() "

        Dim whereString = CreateWhereFromArrayList(filterArgs) & datesString

        Return FetchListForComboControl(filterArgs, SQL, whereString, ObjectSQL, groupByString)
    End Function

#End Region

    Public Function FetchListForTabletComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        ' Narrower combo list with ID and Code only, sorted by code; unlike
        ' FetchListForComboControl it does not add the Id(">") = -1 filter.
        Dim selectStatement As String = "SELECT  [dbo].[PalletType].PalletTypeID As [ID], [dbo].[PalletType].PalletTypeCode AS [Code] FROM [dbo].[PalletType]"

        Dim orderBy As String = " ORDER BY " & TABLE_NAME & ".PalletTypeCode ASC"

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments()
        End If

        Dim whereString = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, selectStatement, whereString, orderBy, Nothing)
    End Function

    Public Function GetPackagingMaterialIdFromPalletTypeWithEmptyContainerTypeId(ByVal emptyContainerTypeId As Integer) As Integer
        ' TOP 1 with no ORDER BY: if several pallet types share the empty container type, the
        ' server decides whose packaging material is returned.
        Dim selectStatement = String.Format("SELECT TOP 1 {0} FROM {1}", FieldNames.PackagingMaterialId, TABLE_NAME)
        Dim filterArgs = New FilterArguments()

        ' The parameter is added directly rather than through the EmptyContainerTypeId property,
        ' and sits alongside the default DeletedDate parameter from the constructor, which is not
        ' cleared here.
        filterArgs.AddParameter(TABLE_NAME, "EmptyContainerTypeId", DbType.Int32, emptyContainerTypeId, "=")

        Dim whereString = CreateWhereFromArrayList(filterArgs.FilterParameters)

        ' Runs with SysArgs and no transaction, so this read is not part of mDbTransaction even
        ' when the object holds one.
        Using cmdCmd As DbCommand = CreateCommand(SysArgs, Nothing, filterArgs, selectStatement, whereString, String.Empty, String.Empty)
            ' 0 is passed to ExecuteScalar as the default value for the result.
            Return ExecuteScalar(Of Integer)(SysArgs, cmdCmd, 0)
        End Using
    End Function

End Class
