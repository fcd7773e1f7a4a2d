' Keeps one PalletIndicatorType row in mDataRow and exposes its code, description, deleted and
' created dates, ConcurTimeStamp stamp and boolean flags as typed properties. The nested
' FilterArguments turns property assignments into per-column criteria, and FieldNames holds the
' column names used by the select, list and init methods. Rest and WPF client types hand saves,
' deletes, lists and generic operations to mSysArgs.DalvaVanProvider, while other client types run
' SQL on mDb inside mDbTransaction. A direct save validates, writes with a stamp check, reads back
' the id and stamp, audits and recalculates pallet indicators for reporting. A direct delete ends
' with the same recalculation.
Option Explicit On 

Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports System.Text
Imports System.Linq
Imports System.Collections.Generic
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports System.Runtime.Serialization

''' <summary>
''' Business object whose property values live in mDataRow. On save, mbIsNew chooses between insert
''' and update. OldId names the row that the update command and the timestamp check target, so both
''' must be set together whenever the row is replaced, as AddNew, Clone and the RecordData setter
''' do.
''' </summary>
<System.Runtime.Serialization.DataContractAttribute()>
Public Class PalletIndicatorType
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Used as the description column name in mDataRow and in the DataTable schema, as the save
    ''' parameter name, and as the value DisplayMember returns. Renaming it changes all of these at
    ''' once, so it must stay equal to the column name written in the SQL text.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME = "PalletIndicatorTypeDescription"
    ''' <summary>
    ''' Reaches ClassNameAsWords through NewCommon, and also appears directly in the generic error
    ''' message of DeleteRecord.
    ''' </summary>
    Public Const ClassNameToText = "Pallet Indicator Type"
    ''' <summary>
    ''' Schema-qualified, bracketed table name. It is handed to every FilterArguments criterion and
    ''' RadPropertyKey attribute in this class and is returned by TableName.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PalletIndicatorType]"
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Message attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase when
    ''' IsTimeStampCurrent reports that the stored stamp no longer matches the loaded one.
    ''' </summary>
    Private Const ConcurrencyErrorMessage = "This record has been modified by another user."
    Private Const LIST_SQL = "SELECT PalletIndicatorTypeId, PalletIndicatorTypeCode As [Pallet Indicator Type Code], PalletIndicatorTypeDescription As [Pallet Indicator Type Description] FROM [dbo].[PalletIndicatorType]"
    Private Const LIST_SQL_ORDER_BY = " ORDER BY PalletIndicatorTypeDescription"

    ''' <summary>
    ''' Returns the nested FilterArguments rather than a base type. Criteria built through this
    ''' factory therefore start with the deleted-date parameter added by its constructor and accept
    ''' the column properties defined below.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New PalletIndicatorType.FilterArguments()
    End Function

    ''' <summary>
    ''' Values run from Undefined = 0 to HoldPalletAttributes = 11 in declaration order; for
    ''' example, HoldDespatch = 7. The eleven Hold names match the eleven Hold boolean columns, and
    ''' inserting or reordering members changes these numbers.
    ''' </summary>
    Public Enum HoldTypes
        Undefined
        HoldTipToPackrun
        HoldAllocateToPackrun
        HoldWriteOff
        HoldAddPacks
        HoldRemovePacks
        HoldAllocateToDespatch
        HoldDespatch
        HoldLocate
        HoldRework
        HoldReassignPacks
        HoldPalletAttributes
    End Enum

    ''' <summary>
    ''' Translates a property name taken from a member expression into its column name, for use when
    ''' filter expressions are turned into criteria. The mappings whose text differs are ID, which
    ''' yields "PalletIndicatorTypeId", and IncludeInEdisoh, which yields "IncludeInEDISOH". Every
    ''' other listed case returns its own name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Dim strName As String
        Select Case m.Name
            Case "ID"
                strName = "PalletIndicatorTypeId"
            Case "PalletIndicatorTypeCode"
                strName = FieldNames.PalletIndicatorTypeCode
            Case "PalletIndicatorTypeDescription"
                strName = FieldNames.PalletIndicatorTypeDescription
            Case "DeletedDate"
                strName = "DeletedDate"
            Case "CreatedDateTime"
                strName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                strName = "ConcurTimeStamp"
            Case "SentFromMarketer"
                strName = FieldNames.SentFromMarketer
            Case "IncludeInPalletLists"
                strName = FieldNames.IncludeInPalletLists
            Case "Receipt"
                strName = FieldNames.Receipt
            Case "AllowOnOrders"
                strName = FieldNames.AllowOnOrders
            Case "Packing"
                strName = FieldNames.Packing
            Case "ShowInTipped"
                strName = FieldNames.ShowInTipped
            Case "ShowInPacked"
                strName = FieldNames.ShowInPacked
            Case "InventoryReport"
                strName = FieldNames.InventoryReport
            Case "PalletHold"
                strName = FieldNames.PalletHold
            Case "IncludeInEdisoh"
                strName = FieldNames.IncludeInEdisoh
            Case "IncludeInSalesBoard"
                strName = FieldNames.IncludeInSalesBoard
            Case "HoldTipToPackrun"
                strName = FieldNames.HoldTipToPackrun
            Case "HoldAllocateToPackrun"
                strName = FieldNames.HoldAllocateToPackrun
            Case "HoldWriteOff"
                strName = FieldNames.HoldWriteOff
            Case "HoldAddPacks"
                strName = FieldNames.HoldAddPacks
            Case "HoldRemovePacks"
                strName = FieldNames.HoldRemovePacks
            Case "HoldAllocateToDespatch"
                strName = FieldNames.HoldAllocateToDespatch
            Case "HoldDespatch"
                strName = FieldNames.HoldDespatch
            Case "HoldLocate"
                strName = FieldNames.HoldLocate
            Case "HoldRework"
                strName = FieldNames.HoldRework
            Case "HoldReassignPacks"
                strName = FieldNames.HoldReassignPacks
            Case "HoldPalletAttributes"
                strName = FieldNames.HoldPalletAttributes
            Case Else
                ' Any member not listed, such as PalletIndicators, UniqueDescription or
                ' RecordData, throws NotSupportedException naming that member. A new column
                ' property needs a case here before filter expressions can use it.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return strName
    End Function

    ''' <summary>
    ''' Criteria builder for queries on this table. Each indexed property takes an optional
    ''' comparison operator that defaults to "=", so filterArgs.Id("&lt;&gt;") = 5 passes "&lt;&gt;"
    ''' and 5 to SetFilter for PalletIndicatorTypeId. Each getter hands GetFilterValue the column
    ''' and a fallback of 0, "", Date.MinValue, Nothing or False. DefaultMember("Id") makes Id the
    ''' default member of the class.
    ''' </summary>
    <DefaultMember("Id")> _
    Class FilterArguments
        Inherits BaseFilterArguments

#Region "Filter Properties"
        ''' <summary>
        ''' Reads back as 0 when GetFilterValue has nothing for PalletIndicatorTypeId.
        ''' ValidateRecordUsingDatabase sets this property with "&lt;&gt;" to exclude the record
        ''' being saved.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletIndicatorTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletIndicatorTypeId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PalletIndicatorTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "PalletIndicatorTypeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PalletIndicatorTypeCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PalletIndicatorTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "PalletIndicatorTypeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PalletIndicatorTypeDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The ByDeletedDate helpers near the end of the class set this with "&gt;=". The getter
        ''' falls back to Date.MinValue.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As System.DateTime
            Get
                Return GetFilterValue(Of System.DateTime)(TABLE_NAME, "DeletedDate", System.DateTime.MinValue)
            End Get
            Set(ByVal value As System.DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Passes both ends to SetDateRange for DeletedDate, as an alternative to setting
        ''' DeletedDate with a single operator.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As System.DateTime, ByVal toDate As System.DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As System.DateTime
            Get
                Return GetFilterValue(Of System.DateTime)(TABLE_NAME, "CreatedDateTime", System.DateTime.MinValue)
            End Get
            Set(ByVal value As System.DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As System.DateTime, ByVal toDate As System.DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter on the binary row stamp. IsTimeStampCurrent pairs it with Id to ask whether the
        ''' stored stamp still equals the one loaded into this object.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", System.Data.DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property SentFromMarketer(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "SentFromMarketer", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "SentFromMarketer", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property IncludeInPalletLists(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "IncludeInPalletLists", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "IncludeInPalletLists", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property Receipt(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "Receipt", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "Receipt", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property AllowOnOrders(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "AllowOnOrders", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "AllowOnOrders", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property Packing(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "Packing", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "Packing", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property ShowInTipped(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "ShowInTipped", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "ShowInTipped", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property ShowInPacked(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "ShowInPacked", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "ShowInPacked", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property InventoryReport(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "InventoryReport", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "InventoryReport", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property PalletHold(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "PalletHold", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "PalletHold", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is named IncludeInEdisoh, but the column key is "IncludeInEDISOH", matching
        ''' FieldNames.IncludeInEdisoh and the SQL text.
        ''' </summary>
        Public Property IncludeInEdisoh(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "IncludeInEDISOH", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "IncludeInEDISOH", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property IncludeInSalesBoard(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "IncludeInSalesBoard", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "IncludeInSalesBoard", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property HoldTipToPackrun(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "HoldTipToPackrun", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "HoldTipToPackrun", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property HoldAllocateToPackrun(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "HoldAllocateToPackrun", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "HoldAllocateToPackrun", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property HoldWriteOff(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "HoldWriteOff", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "HoldWriteOff", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property HoldAddPacks(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "HoldAddPacks", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "HoldAddPacks", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property HoldRemovePacks(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "HoldRemovePacks", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "HoldRemovePacks", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property HoldAllocateToDespatch(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "HoldAllocateToDespatch", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "HoldAllocateToDespatch", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property HoldDespatch(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "HoldDespatch", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "HoldDespatch", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property HoldLocate(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "HoldLocate", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "HoldLocate", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property HoldRework(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "HoldRework", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "HoldRework", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property HoldReassignPacks(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "HoldReassignPacks", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "HoldReassignPacks", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property HoldPalletAttributes(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "HoldPalletAttributes", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "HoldPalletAttributes", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

#End Region

        'Init - don't add records where the deleted date has been set.
        Public Sub New()
            MyBase.New()
            ' The default parameter is added before any caller criteria. Methods here that call
            ' ClearFilterParameters do so before setting their own values. DeleteAllRecords, the
            ' parameterless PalletIndicatorTypes, ListAsDataTable and FetchListForComboControl,
            ' FetchList, and the ByDeletedDate and IncludeInEDI helpers build on a fresh instance
            ' without calling it.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class

    ''' <summary>
    ''' Column-name constants plus the full open-record select and an ordered field list. They are
    ''' shared by GetPropertysFieldName, SaveRecord, IsTimeStampCurrent, DeleteRecord,
    ''' ReActivateRecord, InitDataRow, FetchListTestUnique, GetFieldNames and GetOpenRecordSelect.
    ''' </summary>
    Class FieldNames
        ''' <summary>
        ''' Id and PalletIndicatorTypeId hold the same column name, so either can be used wherever
        ''' the key column is needed.
        ''' </summary>
        Public Const Id = "PalletIndicatorTypeId"
        Public Const PalletIndicatorTypeId = "PalletIndicatorTypeId"
        Public Const PalletIndicatorTypeCode = "PalletIndicatorTypeCode"
        Public Const PalletIndicatorTypeDescription = "PalletIndicatorTypeDescription"
        Public Const DeletedDate = "DeletedDate"
        Public Const CreatedDateTime = "CreatedDateTime"
        Public Const ConcurTimeStamp = "ConcurTimeStamp"
        Public Const SentFromMarketer = "SentFromMarketer"
        Public Const IncludeInPalletLists = "IncludeInPalletLists"
        Public Const Receipt = "Receipt"
        Public Const AllowOnOrders = "AllowOnOrders"
        Public Const Packing = "Packing"
        Public Const ShowInTipped = "ShowInTipped"
        Public Const ShowInPacked = "ShowInPacked"
        Public Const InventoryReport = "InventoryReport"
        Public Const PalletHold = "PalletHold"
        ''' <summary>
        ''' The constant name and the column text differ in case. Code that builds SQL or DataRow
        ''' keys from this constant gets "IncludeInEDISOH".
        ''' </summary>
        Public Const IncludeInEdisoh = "IncludeInEDISOH"
        Public Const IncludeInSalesBoard = "IncludeInSalesBoard"
        Public Const HoldTipToPackrun = "HoldTipToPackrun"
        Public Const HoldAllocateToPackrun = "HoldAllocateToPackrun"
        Public Const HoldWriteOff = "HoldWriteOff"
        Public Const HoldAddPacks = "HoldAddPacks"
        Public Const HoldRemovePacks = "HoldRemovePacks"
        Public Const HoldAllocateToDespatch = "HoldAllocateToDespatch"
        Public Const HoldDespatch = "HoldDespatch"
        Public Const HoldLocate = "HoldLocate"
        Public Const HoldRework = "HoldRework"
        Public Const HoldReassignPacks = "HoldReassignPacks"
        Public Const HoldPalletAttributes = "HoldPalletAttributes"
        ''' <summary>
        ''' Lists 28 columns in the same order as ToArray and as the inline selects in
        ''' PalletIndicatorTypes and ListAsPalletIndicatorTypes. A new column has to be added to
        ''' each of these, to mDataTableInit, and to the insert, parameter and FetchList code.
        ''' </summary>
        Public Const OpenRecordSelect = "SELECT  PalletIndicatorTypeId, PalletIndicatorTypeCode, PalletIndicatorTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, SentFromMarketer, IncludeInPalletLists, Receipt, AllowOnOrders, Packing, ShowInTipped, ShowInPacked, InventoryReport, PalletHold, IncludeInEDISOH, IncludeInSalesBoard, HoldTipToPackrun, HoldAllocateToPackrun, HoldWriteOff, HoldAddPacks, HoldRemovePacks, HoldAllocateToDespatch, HoldDespatch, HoldLocate, HoldRework, HoldReassignPacks, HoldPalletAttributes FROM [dbo].[PalletIndicatorType]"

        ''' <summary>
        ''' Returns a new array of all 28 column names on each call, with the key first. InitDataRow
        ''' and GetFieldNames both pass it on, so this order is the order they receive.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {"PalletIndicatorTypeId", PalletIndicatorTypeCode, PalletIndicatorTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, SentFromMarketer, IncludeInPalletLists, Receipt, AllowOnOrders, FieldNames.Packing, ShowInTipped, ShowInPacked, InventoryReport, PalletHold, IncludeInEdisoh, IncludeInSalesBoard, HoldTipToPackrun, HoldAllocateToPackrun, HoldWriteOff, HoldAddPacks, HoldRemovePacks, HoldAllocateToDespatch, HoldDespatch, HoldLocate, HoldRework, HoldReassignPacks, HoldPalletAttributes}
        End Function

        Public Sub New()

        End Sub
    End Class

#Region "Class Methods"

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Shows the object as its code through UniqueDescription; a type whose code is A1 prints as
    ''' "A1".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' Builds the text from the code alone, so two objects with the same code render identically.
    ''' ValidateRecordUsingDatabase rejects saving a code that another stored row already uses.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim s As New StringBuilder
            If s.Length > 0 Then s.Append(", ")
            s.Append(PalletIndicatorTypeCode)
            Return s.ToString
        End Get
    End Property

    ''' <summary>
    ''' FindMember names the code column, PrimaryKeyFieldName and ValueMember both name the integer
    ''' key, and DisplayMember names the description. Lookups, bound values and displayed text
    ''' therefore come from three different columns.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "PalletIndicatorTypeCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PalletIndicatorTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PalletIndicatorTypeId"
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
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

    ''' <summary>
    ''' The key is stored in mDataRow as an Object. Callers convert it with CInt, as OpenRecord,
    ''' RecordExists, ValidateRecordUsingDatabase and PalletIndicators do.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0. This is the same value a new row gets from its column
            ' default, and OpenRecord and DeleteRecord both refuse 0 as an unspecified id.
            If IsDBNull(mDataRow.Item("PalletIndicatorTypeId")) Then
                Return 0
            Else
                Return mDataRow.Item("PalletIndicatorTypeId")
            End If
        End Get
        Set(ByVal value As Object)
            ' Both Nothing and DBNull are stored as DBNull, which the getter then reports as 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PalletIndicatorTypeId") = DBNull.Value
            Else
                mDataRow("PalletIndicatorTypeId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Code text, at most 20 characters and required according to its attributes. ValidateRecord
    ''' repeats the required check itself. ValidateRecordUsingDatabase checks that no other row uses
    ''' the same code.
    ''' </summary>
    <DisplayName("Code")> _
    <RadPropertyKey(TABLE_NAME, "PalletIndicatorTypeCode")> _
    <StringLength(20)> _
    <Required(ErrorMessage:="Code is required")> Public Property PalletIndicatorTypeCode() As String
        Get
            ' CStr on a DBNull value throws. The column default of "" in mDataTableInit is what
            ' lets a new row be read before a code is set.
            Return CStr(mDataRow.Item("PalletIndicatorTypeCode"))
        End Get
        Set(ByVal Value As String)
            ' Leading and trailing spaces are removed before storing, so "  A1 " is saved as "A1".
            ' Trim of Nothing gives "", which ValidateRecord then rejects.
            mDataRow("PalletIndicatorTypeCode") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Description text, at most 50 characters and required. It is stored under DISPLAY_FIELDNAME,
    ''' which is also the DisplayMember.
    ''' </summary>
    <DisplayName("Description")> _
    <RadPropertyKey(TABLE_NAME, "PalletIndicatorTypeDescription")> _
    <StringLength(50)> _
    <Required(ErrorMessage:="Description is required")> Public Property PalletIndicatorTypeDescription() As String
        Get
            Return CStr(mDataRow.Item(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As String)
            ' Trimmed like the code, so a description of only spaces becomes "" and fails
            ' ValidateRecord.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Soft-delete date, where Constants.EmptyDateValue marks a live record. This setter and the
    ''' RecordData setter keep RecordIsDeleted in step with it.
    ''' </summary>
    <DisplayName("Deleted Date")> _
    <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow.Item("DeletedDate"))
        End Get
        Set(ByVal Value As Date)
            ' Date.MinValue, which the FilterArguments getter and CreatedDateTime also use for "no
            ' date", is turned into Constants.EmptyDateValue so that both mean not deleted. Any
            ' other value except EmptyDateValue, such as today's date, sets RecordIsDeleted to
            ' True.
            If Value = Date.MinValue Then
                Value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' Creation time, read-only here. AddNew writes Date.Now directly into mDataRow, and the insert
    ''' command does not send this column.
    ''' </summary>
    <DisplayName("Created Date Time")> _
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default in mDataTableInit. A row that was never given a creation
            ' time therefore holds DBNull and reads as Date.MinValue instead of throwing.
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                Return Date.MinValue
            Else
                Return CDate(mDataRow.Item("CreatedDateTime"))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Row stamp used for optimistic concurrency. The update command matches on it, and both insert
    ''' and update read the new stamp back into mDataRow.
    ''' </summary>
    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull maps to Nothing. That is what an unsaved row holds, and what the update
            ' parameter then carries.
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow.Item("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    ''' <summary>
    ''' The boolean flags from here down follow one pattern: CBool on the stored value, and a direct
    ''' assignment on set. CBool throws on DBNull, so these flags rely on the False defaults from
    ''' mDataTableInit or on non-null values loaded from the database.
    ''' </summary>
    <DisplayName("Sent From Marketer")> _
    <RadPropertyKey(TABLE_NAME, "SentFromMarketer")> _
    <UIHint("CheckBox")> _
    Public Property SentFromMarketer() As Boolean
        Get
            Return CBool(mDataRow.Item("SentFromMarketer"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("SentFromMarketer") = Value
        End Set
    End Property

    <DisplayName("Include In Pallet Lists")> _
    <RadPropertyKey(TABLE_NAME, "IncludeInPalletLists")> _
    <UIHint("CheckBox")> _
    Public Property IncludeInPalletLists() As Boolean
        Get
            Return CBool(mDataRow.Item("IncludeInPalletLists"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("IncludeInPalletLists") = Value
        End Set
    End Property

    <DisplayName("Receipt")> _
    <RadPropertyKey(TABLE_NAME, "Receipt")> _
    <UIHint("CheckBox")> _
    Public Property Receipt() As Boolean
        Get
            Return CBool(mDataRow.Item("Receipt"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("Receipt") = Value
        End Set
    End Property

    <DisplayName("Allow On Orders")> _
    <RadPropertyKey(TABLE_NAME, "AllowOnOrders")> _
    <UIHint("CheckBox")> _
    Public Property AllowOnOrders() As Boolean
        Get
            Return CBool(mDataRow.Item("AllowOnOrders"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("AllowOnOrders") = Value
        End Set
    End Property

    <DisplayName("Packing")> _
    <RadPropertyKey(TABLE_NAME, "Packing")> _
    <UIHint("CheckBox")> _
    Public Property Packing() As Boolean
        Get
            Return CBool(mDataRow.Item("Packing"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("Packing") = Value
        End Set
    End Property

    <DisplayName("Show In Tipped")> _
    <RadPropertyKey(TABLE_NAME, "ShowInTipped")> _
    <UIHint("CheckBox")> _
    Public Property ShowInTipped() As Boolean
        Get
            Return CBool(mDataRow.Item("ShowInTipped"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("ShowInTipped") = Value
        End Set
    End Property

    <DisplayName("Show In Packed")> _
    <RadPropertyKey(TABLE_NAME, "ShowInPacked")> _
    <UIHint("CheckBox")> _
    Public Property ShowInPacked() As Boolean
        Get
            Return CBool(mDataRow.Item("ShowInPacked"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("ShowInPacked") = Value
        End Set
    End Property

    <DisplayName("Inventory Report")> _
    <RadPropertyKey(TABLE_NAME, "InventoryReport")> _
    <UIHint("CheckBox")> _
    Public Property InventoryReport() As Boolean
        Get
            Return CBool(mDataRow.Item("InventoryReport"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("InventoryReport") = Value
        End Set
    End Property

    <DisplayName("Pallet Hold")> _
    <RadPropertyKey(TABLE_NAME, "PalletHold")> _
    <UIHint("CheckBox")> _
    Public Property PalletHold() As Boolean
        Get
            Return CBool(mDataRow.Item("PalletHold"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("PalletHold") = Value
        End Set
    End Property

    ''' <summary>
    ''' The property is named IncludeInEdisoh, but the DataRow column, the save parameter and the
    ''' SQL all use "IncludeInEDISOH".
    ''' </summary>
    <DisplayName("Include In EDISOH")> _
    <RadPropertyKey(TABLE_NAME, "IncludeInEDISOH")> _
    <UIHint("CheckBox")> _
    Public Property IncludeInEdisoh() As Boolean
        Get
            Return CBool(mDataRow.Item("IncludeInEDISOH"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("IncludeInEDISOH") = Value
        End Set
    End Property

    <DisplayName("Include In Sales Board")> _
    <RadPropertyKey(TABLE_NAME, "IncludeInSalesBoard")> _
    <UIHint("CheckBox")> _
    Public Property IncludeInSalesBoard() As Boolean
        Get
            Return CBool(mDataRow.Item("IncludeInSalesBoard"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("IncludeInSalesBoard") = Value
        End Set
    End Property

    ''' <summary>
    ''' The Hold flags from here down carry display names without the Hold prefix, except
    ''' HoldPalletAttributes. Each has a same-named HoldTypes member and FilterArguments property.
    ''' </summary>
    <DisplayName("Tip To Packrun")> _
    <RadPropertyKey(TABLE_NAME, "HoldTipToPackrun")> _
    <UIHint("CheckBox")> _
    Public Property HoldTipToPackrun() As Boolean
        Get
            Return CBool(mDataRow.Item("HoldTipToPackrun"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("HoldTipToPackrun") = Value
        End Set
    End Property

    <DisplayName("Allocate To Packrun")> _
    <RadPropertyKey(TABLE_NAME, "HoldAllocateToPackrun")> _
    <UIHint("CheckBox")> _
    Public Property HoldAllocateToPackrun() As Boolean
        Get
            Return CBool(mDataRow.Item("HoldAllocateToPackrun"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("HoldAllocateToPackrun") = Value
        End Set
    End Property

    <DisplayName("Write Off")> _
    <RadPropertyKey(TABLE_NAME, "HoldWriteOff")> _
    <UIHint("CheckBox")> _
    Public Property HoldWriteOff() As Boolean
        Get
            Return CBool(mDataRow.Item("HoldWriteOff"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("HoldWriteOff") = Value
        End Set
    End Property

    <DisplayName("Add Packs")> _
    <RadPropertyKey(TABLE_NAME, "HoldAddPacks")> _
    <UIHint("CheckBox")> _
    Public Property HoldAddPacks() As Boolean
        Get
            Return CBool(mDataRow.Item("HoldAddPacks"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("HoldAddPacks") = Value
        End Set
    End Property

    <DisplayName("Remove Packs")> _
    <RadPropertyKey(TABLE_NAME, "HoldRemovePacks")> _
    <UIHint("CheckBox")> _
    Public Property HoldRemovePacks() As Boolean
        Get
            Return CBool(mDataRow.Item("HoldRemovePacks"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("HoldRemovePacks") = Value
        End Set
    End Property

    <DisplayName("Allocate To Despatch")> _
    <RadPropertyKey(TABLE_NAME, "HoldAllocateToDespatch")> _
    <UIHint("CheckBox")> _
    Public Property HoldAllocateToDespatch() As Boolean
        Get
            Return CBool(mDataRow.Item("HoldAllocateToDespatch"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("HoldAllocateToDespatch") = Value
        End Set
    End Property

    <DisplayName("Despatch")> _
    <RadPropertyKey(TABLE_NAME, "HoldDespatch")> _
    <UIHint("CheckBox")> _
    Public Property HoldDespatch() As Boolean
        Get
            Return CBool(mDataRow.Item("HoldDespatch"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("HoldDespatch") = Value
        End Set
    End Property

    <DisplayName("Locate")> _
    <RadPropertyKey(TABLE_NAME, "HoldLocate")> _
    <UIHint("CheckBox")> _
    Public Property HoldLocate() As Boolean
        Get
            Return CBool(mDataRow.Item("HoldLocate"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("HoldLocate") = Value
        End Set
    End Property

    <DisplayName("Rework")> _
    <RadPropertyKey(TABLE_NAME, "HoldRework")> _
    <UIHint("CheckBox")> _
    Public Property HoldRework() As Boolean
        Get
            Return CBool(mDataRow.Item("HoldRework"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("HoldRework") = Value
        End Set
    End Property

    <DisplayName("Reassign Packs")> _
    <RadPropertyKey(TABLE_NAME, "HoldReassignPacks")> _
    <UIHint("CheckBox")> _
    Public Property HoldReassignPacks() As Boolean
        Get
            Return CBool(mDataRow.Item("HoldReassignPacks"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("HoldReassignPacks") = Value
        End Set
    End Property

    <DisplayName("Hold Pallet Attributes")> _
    <RadPropertyKey(TABLE_NAME, "HoldPalletAttributes")> _
    <UIHint("CheckBox")> _
    Public Property HoldPalletAttributes() As Boolean
        Get
            Return CBool(mDataRow.Item("HoldPalletAttributes"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("HoldPalletAttributes") = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs a new query on every read. It builds a PalletIndicator with this object's system
    ''' arguments and transaction and lists indicators for CInt(ID), passing CreatedDateTime as the
    ''' date argument. For an unsaved type the call is made with id 0 and, if no creation time is
    ''' set, Date.MinValue.
    ''' </summary>
    Public ReadOnly Property PalletIndicators As List(Of PalletIndicator)
        Get
            Dim palindcontr As PalletIndicator = New PalletIndicator(mSysArgs, mDbTransaction)
            Return palindcontr.ListAsPalletIndicatorsByPalletIndicatorTypeId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Replaces mDataRow with a fresh row from CreateDataRow and sets mbIsNew and OldId for an
    ''' insert. It then writes the creation time and the empty deleted date, so the next save builds
    ''' an insert command.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True : OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every column of the current row but sets the key to 0 and marks the object new, so the
    ''' next save inserts a copy. The code is kept too, so ValidateRecordUsingDatabase filters on
    ''' that code with Id &lt;&gt; 0. It finds the source row and reports a duplicate until the code
    ''' is changed.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("PalletIndicatorTypeId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Checks existence by key. DBNull returns False without a query; any other value goes through
    ''' CInt into an Id filter. CInt(Nothing) is 0, so Nothing queries for id 0.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Builds a throwaway PalletIndicatorType only to get a blank row from its table, carrying the
    ''' mDataTableInit defaults. That row goes to the three-argument InitDataRow together with the
    ''' full column list.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim qry As New PalletIndicatorType(mSysArgs, mDbTransaction)
        Dim dataRow2 As DataRow = qry.mDataTable.NewRow
        InitDataRow(dataRow, dataRow2, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Typed wrapper that fixes the id type of the generic GetIdByCode to Integer.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function


    ''' <summary>
    ''' A value whose CInt is 0, for example 0 or Nothing, returns an error result without querying.
    ''' Otherwise an Id filter is set on a cleared FilterArguments and handed to
    ''' OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
            Return OpenRecordByFilterArguments(filterArgs)
        End With
    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Opens the row whose code equals the argument as passed. The argument is not trimmed here,
    ''' although the Code setter trims values before they are saved.
    ''' </summary>
    Public Function OpenRecordByPalletIndicatorTypeCode(ByVal palletIndicatorTypeCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PalletIndicatorTypeCode = palletIndicatorTypeCode
            Return OpenRecordByFilterArguments(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Uses the same code filter as OpenRecordByPalletIndicatorTypeCode, answered through
    ''' RecordExists without loading the row into this object.
    ''' </summary>
    Public Function RecordExistsForPalletIndicatorTypeCode(ByVal palletIndicatorTypeCode As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PalletIndicatorTypeCode = palletIndicatorTypeCode
            Return RecordExists(filterArgs)
        End With
    End Function


    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' Saves the current row. Rest and WPF clients delegate the whole save. Other clients validate,
    ''' return early when nothing changed, run the insert or update, and read back the key and
    ''' stamp. They then audit, broadcast when asked and recalculate pallet indicators. The
    ''' MethodResult carries validation errors, a concurrency status or a wrapped exception.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim m As IMethodResult
        Dim compTimeStamp As IMethodResult = New MethodResult
        Dim eventAction As IObjectEvents.zalbeRexAction
        ' The action is decided before anything is written, because mbIsNew is cleared once the
        ' save succeeds. The audit and the broadcast both need Add for an insert.
        If mbIsNew Then
            eventAction = IObjectEvents.zalbeRexAction.Add
        Else
            eventAction = IObjectEvents.zalbeRexAction.Update
        End If

        Dim errors As List(Of IValidateRecordResult)

        Select Case mSysArgs.ClientType
            ' Rest and WPF clients hand the whole save to DalvaVanProvider. Validation, audit and
            ' recalculation are left to that provider.
            Case Is = ISystemArguments.ClientTypeIndex.RestClient, ISystemArguments.ClientTypeIndex.WpfClient
                Dim methresult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methresult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(eventAction, ID)
                    methresult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methresult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return methresult
            Case Else
                ' Cleared at the start of a direct save and set again only when the write touches
                ' no row.
                ReOpenRequired = False
                errors = Me.ValidateRecord
                ' Field checks run first, then the database checks for a duplicate code and a
                ' stale stamp, all into one list. A failed save therefore reports every problem
                ' together, and any error returns before HasChanges and the write.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    m = New MethodResult(errors)
                    Return m
                End If

                ' An unchanged record returns Success once validation passes, without writing,
                ' auditing, broadcasting or recalculating indicators.
                If Not HasChanges() Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    ' SaveRecordDbCommandCreate receives mbIsNew as the insert flag, so the
                    ' command text and the direction of the stamp parameter agree.
                    Dim dbCommand As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim returnValue As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                    ' For an update, zero affected rows means no row matched both @WhereId and
                    ' @ConcurTimeStamp: either another save changed the stamp or the row is gone.
                    ' ReOpenRequired is set, and mDataRow keeps its pending changes.
                    If returnValue = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If

                    ' On insert, the trailing SELECT put SCOPE_IDENTITY() into the ReturnId
                    ' output, which becomes the row's key. An update leaves the key as it was.
                    If mbIsNew Then mDataRow("PalletIndicatorTypeId") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))


                    ' The constant is non-empty, so the stamp produced by the write is copied
                    ' back. Without that copy, the next update would send the old stamp and match
                    ' no row.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
                    End If

                    ' The audit runs while mDataRow still holds its pending changes. AcceptChanges
                    ' then makes the saved values the row's originals.
                    SaveRecordAudit(eventAction)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(eventAction, ID)
                    End If
                    'after a successful save the pallet indicators may need recalculating if the hold settings have been updated
                    Dim palToIndCon As New PalletToPalletIndicator(mSysArgs, mDbTransaction)
                    ' Recalculation follows each direct save that wrote a row, using the same
                    ' mDbTransaction. ThrowIfError sends a failure to the Catch, so the method
                    ' returns an error even though the write and AcceptChanges have already
                    ' happened.
                    compTimeStamp = palToIndCon.CalculatePalletIndicatorsForReporting()
                    compTimeStamp.ThrowIfError()
                    ' OldId and mbIsNew change only after every step above has succeeded. The next
                    ' save of this object then updates the row whose key was just read back.
                    OldId = ID
                    mbIsNew = False
                    compTimeStamp.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Any exception, whether from SQL or from the recalculation, becomes an error
                    ' result titled "Error Saving Pallet Indicator Type" instead of propagating.
                    compTimeStamp = New MethodResult("Error Saving Pallet Indicator Type", ex)
                End Try
                Return compTimeStamp
        End Select
    End Function

    ''' <summary>
    ''' Rest and WPF clients pass the checked-list change straight to DalvaVanProvider. For other
    ''' clients, checked values are walked first and unchecked ones second. The first non-success
    ''' result from any save or delete is returned at once, leaving earlier changes in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case Is = ISystemArguments.ClientTypeIndex.RestClient, ISystemArguments.ClientTypeIndex.WpfClient
                Dim methresult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methresult.ErrorMessage) Then
                    methresult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methresult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return methresult
            Case Else

                Dim iParentId As Integer = CInt(parentId)
                Dim filterArgs As New FilterArguments
                With filterArgs
                    Dim i As Integer
                    For i = 0 To checkedValues.Length - 1
                        Dim checkedId As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            Dim r As IMethodResult = SaveRecord(False)
                            If r.Result <> IMethodResult.MethodResultStatus.Success Then Return r
                        End If
                    Next
                    ' Each unchecked id that exists is removed through
                    ' DeleteRecordsByFilterArguments, using an Id filter for that value, with
                    ' events off and warnings ignored.
                    For i = 0 To unCheckedValues.Length - 1
                        Dim unCheckedId As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id = unCheckedId
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set on this object and not reset here. It stays
                            ' True for later deletes through the same instance, including the
                            ' DeletedDate check near the start of DeleteRecord.
                            Me.EnforceDelete = True
                            Dim r As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If r.Result <> IMethodResult.MethodResultStatus.Success Then Return r
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Chooses the insert or update text from mbIsNew, then adds the shared parameters, using
    ''' bIsInsert for the stamp direction. SaveRecord passes mbIsNew for both, which keeps the two
    ''' choices aligned.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim functionReturnValue As DbCommand

        If mbIsNew Then
            functionReturnValue = CreateInsertDbCommand(myDb)
        Else
            functionReturnValue = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, functionReturnValue, bIsInsert)
        Return functionReturnValue
    End Function

    ''' <summary>
    ''' Insert text naming 25 columns. The key, CreatedDateTime and ConcurTimeStamp are not sent by
    ''' this statement. The column list and the VALUES list are matched by position, so both must
    ''' keep the same order.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sqlCommand As New StringBuilder
        sqlCommand.Append("INSERT INTO [dbo].[PalletIndicatorType](")
        sqlCommand.Append("PalletIndicatorTypeCode")
        sqlCommand.Append(", PalletIndicatorTypeDescription")
        sqlCommand.Append(", DeletedDate")
        sqlCommand.Append(", SentFromMarketer")
        sqlCommand.Append(", IncludeInPalletLists")
        sqlCommand.Append(", Receipt")
        sqlCommand.Append(", AllowOnOrders")
        sqlCommand.Append(", Packing")
        sqlCommand.Append(", ShowInTipped")
        sqlCommand.Append(", ShowInPacked")
        sqlCommand.Append(", InventoryReport")
        sqlCommand.Append(", PalletHold")
        sqlCommand.Append(", IncludeInEDISOH")
        sqlCommand.Append(", IncludeInSalesBoard")
        sqlCommand.Append(", HoldTipToPackrun")
        sqlCommand.Append(", HoldAllocateToPackrun")
        sqlCommand.Append(", HoldWriteOff")
        sqlCommand.Append(", HoldAddPacks")
        sqlCommand.Append(", HoldRemovePacks")
        sqlCommand.Append(", HoldAllocateToDespatch")
        sqlCommand.Append(", HoldDespatch")
        sqlCommand.Append(", HoldLocate")
        sqlCommand.Append(", HoldRework")
        sqlCommand.Append(", HoldReassignPacks")
        sqlCommand.Append(", HoldPalletAttributes")
        sqlCommand.Append(") VALUES(")
        sqlCommand.Append(" @PalletIndicatorTypeCode")
        sqlCommand.Append(", @PalletIndicatorTypeDescription")
        sqlCommand.Append(", @DeletedDate")
        sqlCommand.Append(", @SentFromMarketer")
        sqlCommand.Append(", @IncludeInPalletLists")
        sqlCommand.Append(", @Receipt")
        sqlCommand.Append(", @AllowOnOrders")
        sqlCommand.Append(", @Packing")
        sqlCommand.Append(", @ShowInTipped")
        sqlCommand.Append(", @ShowInPacked")
        sqlCommand.Append(", @InventoryReport")
        sqlCommand.Append(", @PalletHold")
        sqlCommand.Append(", @IncludeInEDISOH")
        sqlCommand.Append(", @IncludeInSalesBoard")
        sqlCommand.Append(", @HoldTipToPackrun")
        sqlCommand.Append(", @HoldAllocateToPackrun")
        sqlCommand.Append(", @HoldWriteOff")
        sqlCommand.Append(", @HoldAddPacks")
        sqlCommand.Append(", @HoldRemovePacks")
        sqlCommand.Append(", @HoldAllocateToDespatch")
        sqlCommand.Append(", @HoldDespatch")
        sqlCommand.Append(", @HoldLocate")
        sqlCommand.Append(", @HoldRework")
        sqlCommand.Append(", @HoldReassignPacks")
        sqlCommand.Append(", @HoldPalletAttributes")
        ' After the insert, SCOPE_IDENTITY() gives the key generated in this scope. The same
        ' statement reads that row's new ConcurTimeStamp into the output parameter that SaveRecord
        ' copies back.
        sqlCommand.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PalletIndicatorType] WHERE PalletIndicatorTypeId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sqlCommand.ToString)
    End Function

    ''' <summary>
    ''' Update text that matches the row by OldId and by the loaded stamp, then reads the stamp
    ''' back. WhereId is the only parameter added here; the rest come from
    ''' SaveRecordDbCommandCreateAddParameters.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sqlCommand As New StringBuilder

        sqlCommand.Append("UPDATE [dbo].[PalletIndicatorType] SET ")
        ' The SET list comes from SaveRecordUpdateSQLGet. Any parameter it names has to be one of
        ' those added in SaveRecordDbCommandCreateAddParameters.
        sqlCommand.Append(SaveRecordUpdateSQLGet)
        sqlCommand.Append(" WHERE PalletIndicatorTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

        ' ReturnId is set to @WhereId so the output parameter has a value on updates too, although
        ' SaveRecord reads it only after an insert.
        sqlCommand.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PalletIndicatorType] WHERE PalletIndicatorTypeId=@WhereId")
        Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(sqlCommand.ToString)
        ' WhereId is OldId, not ID, so the update targets the row that was opened even if the key
        ' column in mDataRow has changed since.
        myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)
        Return dbCommand
    End Function

    ''' <summary>
    ''' Adds one input parameter per column sent by the insert and update, then the ConcurTimeStamp
    ''' and ReturnId parameters. Values are read through the properties, so trimming and DeletedDate
    ''' normalisation have already happened in the setters.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "PalletIndicatorTypeCode", DbType.String, PalletIndicatorTypeCode)
        ' Named by DISPLAY_FIELDNAME, which matches the @PalletIndicatorTypeDescription
        ' placeholder in the insert text.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, PalletIndicatorTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "SentFromMarketer", DbType.Boolean, SentFromMarketer)
        myDb.AddInParameter(myDbCommand, "IncludeInPalletLists", DbType.Boolean, IncludeInPalletLists)
        myDb.AddInParameter(myDbCommand, "Receipt", DbType.Boolean, Receipt)
        myDb.AddInParameter(myDbCommand, "AllowOnOrders", DbType.Boolean, AllowOnOrders)
        myDb.AddInParameter(myDbCommand, "Packing", DbType.Boolean, Packing)
        myDb.AddInParameter(myDbCommand, "ShowInTipped", DbType.Boolean, ShowInTipped)
        myDb.AddInParameter(myDbCommand, "ShowInPacked", DbType.Boolean, ShowInPacked)
        myDb.AddInParameter(myDbCommand, "InventoryReport", DbType.Boolean, InventoryReport)
        myDb.AddInParameter(myDbCommand, "PalletHold", DbType.Boolean, PalletHold)
        myDb.AddInParameter(myDbCommand, "IncludeInEDISOH", DbType.Boolean, IncludeInEdisoh)
        myDb.AddInParameter(myDbCommand, "IncludeInSalesBoard", DbType.Boolean, IncludeInSalesBoard)
        myDb.AddInParameter(myDbCommand, "HoldTipToPackrun", DbType.Boolean, HoldTipToPackrun)
        myDb.AddInParameter(myDbCommand, "HoldAllocateToPackrun", DbType.Boolean, HoldAllocateToPackrun)
        myDb.AddInParameter(myDbCommand, "HoldWriteOff", DbType.Boolean, HoldWriteOff)
        myDb.AddInParameter(myDbCommand, "HoldAddPacks", DbType.Boolean, HoldAddPacks)
        myDb.AddInParameter(myDbCommand, "HoldRemovePacks", DbType.Boolean, HoldRemovePacks)
        myDb.AddInParameter(myDbCommand, "HoldAllocateToDespatch", DbType.Boolean, HoldAllocateToDespatch)
        myDb.AddInParameter(myDbCommand, "HoldDespatch", DbType.Boolean, HoldDespatch)
        myDb.AddInParameter(myDbCommand, "HoldLocate", DbType.Boolean, HoldLocate)
        myDb.AddInParameter(myDbCommand, "HoldRework", DbType.Boolean, HoldRework)
        myDb.AddInParameter(myDbCommand, "HoldReassignPacks", DbType.Boolean, HoldReassignPacks)
        myDb.AddInParameter(myDbCommand, "HoldPalletAttributes", DbType.Boolean, HoldPalletAttributes)

        ' Added through SqlClient directly so that its size and direction can be set. The
        ' DirectCast needs the command to be a SqlCommand and throws InvalidCastException for any
        ' other provider.
        Dim par As SqlClient.SqlParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert there is no stamp yet, so the parameter is output only. On update, the loaded
        ' stamp goes in for the WHERE match, and the new one comes back in the same parameter.
        If bIsInsert Then
            par.Direction = ParameterDirection.Output
        Else
            par.Direction = ParameterDirection.InputOutput
            par.Value = ConcurTimeStamp
        End If

        ' Output for the new key on insert, and for @WhereId on update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks only that code and description are non-empty, after their setters have trimmed them.
    ''' Each failure is keyed by its column name, so a record with both fields blank returns two
    ''' results.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim errors As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(PalletIndicatorTypeCode) Then
            errors.Add(New ValidateRecordResult("PalletIndicatorTypeCode", "Code must be specified."))
        End If

        If String.IsNullOrEmpty(PalletIndicatorTypeDescription) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return errors
    End Function

    ''' <summary>
    ''' Adds database-backed errors to the list built by ValidateRecord. For example, saving code A1
    ''' on a record with ID 5 counts rows with code A1 and id &lt;&gt; 5, and any count above 0 adds
    ''' the duplicate-code error.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PalletIndicatorTypeCode = PalletIndicatorTypeCode
            ' For a new record, ID is 0, so every stored row with the same code is counted.
            .Id("<>") = CInt(ID)
            If Me.RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult("PalletIndicatorTypeCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End With

        ' The stamp check runs even when the code check has failed, so both errors can come back
        ' together.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub


    ''' <summary>
    ''' Compares the loaded stamp with the stored row identified by OldId, the same key the update's
    ''' WhereId uses. FieldNames.ConcurTimeStamp is non-empty, so the early True is not taken. For a
    ''' new record, OldId is 0 and the stamp is Nothing, and the result comes from the
    ''' IsTimeStampCurrent(filterArgs) overload.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
            Return IsTimeStampCurrent(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Deletes by key. A value equal to 0 is refused, and Rest and WPF clients delegate. Other
    ''' clients open the row, check DeleteRecordOK, call DeleteChildren and run the delete command.
    ''' They then audit, recalculate pallet indicators and broadcast, turning any exception into an
    ''' error result.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.PalletIndicatorTypeId & " has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case Is = ISystemArguments.ClientTypeIndex.RestClient, ISystemArguments.ClientTypeIndex.WpfClient
                Dim methresult As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, methresult.ErrorMessage) = True Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    methresult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methresult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return methresult
            Case Else
                Try
                    Dim m As IMethodResult = OpenRecord(value)
                    ' Once the row is open, a DeletedDate earlier than the server date with
                    ' EnforceDelete off returns Success without deleting anything. With
                    ' EnforceDelete on, the delete goes ahead whatever that date is.
                    If m.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    ' A failed open is returned as it stands, so an unknown id reports the open
                    ' error.
                    If m.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return m
                    End If
                    ' DeleteRecordOK is called with ignoreWarnings True regardless of what the
                    ' caller passed, so only its errors can stop the delete here.
                    m = DeleteRecordOK(value, True)
                    If Not m.Result = IMethodResult.MethodResultStatus.Success Then
                        Return m
                    End If

                    ' DeleteChildren in this class returns Success without touching other tables.
                    m = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If m.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return m
                    End If
                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = CInt(value)
                        ' The delete command comes from CreateDeleteDbCommand with an Id-only
                        ' filter and is disposed by Using. Its affected-row count is not checked.
                        Using dbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                        End Using
                    End With

                    ' RecordIsDeleted is set before DeleteRecordAudit and the recalculation run.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    ' Indicators for reporting are recalculated after the delete, as after a save.
                    ' A failure throws into the Catch and becomes an error result after the delete
                    ' command has already run.
                    Dim palToIndCon As New PalletToPalletIndicator(mSysArgs, mDbTransaction)
                    m = palToIndCon.CalculatePalletIndicatorsForReporting()
                    m.ThrowIfError()
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' SQL Server error 547 is turned into the message from
                    ' CoreApplication.CreateForeignKeyConstraintErrorMessage. Every other
                    ' exception gets a message naming Pallet Indicator Type, followed by the
                    ' exception text.
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Decides whether a type may be deleted. For direct clients, the only check is the number of
    ''' pallet indicators for this type id. myName is ClassNameAsWords, which NewCommon sets to
    ''' Pallet Indicator Type. With a count of 3, the error begins "Pallet Indicator Type is
    ''' currently assigned to 3" and ends "record(s), cannot delete".
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Select Case mSysArgs.ClientType
            Case Is = ISystemArguments.ClientTypeIndex.RestClient, ISystemArguments.ClientTypeIndex.WpfClient
                ' The result starts as Error and is then set from the provider's True or False
                ' answer.
                Dim m As New MethodResult(IMethodResult.MethodResultStatus.Error)
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, m.ErrorMessage, m.WarningMessage, ignoreWarnings) Then
                    m.Result = IMethodResult.MethodResultStatus.Success
                Else
                    m.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return m
            Case Else
                Dim methResult As New MethodResult(IMethodResult.MethodResultStatus.Error)
                Dim myName As String = Me.ClassNameAsWords
                Dim palletIndConr As New PalletIndicator(mSysArgs, mDbTransaction)
                ' Date.Now is the local clock here, whereas DeleteRecord compares DeletedDate with
                ' mSysArgs.GetServerDate.
                Dim palletIndCount As Integer = palletIndConr.RecordCountByPalletIndicatorTypeId(CInt(value), Date.Now)
                If palletIndCount > 0 Then
                    methResult.ErrorMessage &= myName & " is currently assigned to " & palletIndCount & " " & palletIndConr.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                End If
                ' Errors take precedence over ignoreWarnings. With no error, ignoreWarnings
                ' returns a fresh Success, and a warning text returns methResult still marked
                ' Error. Otherwise methResult is switched to Success.
                If Len(methResult.ErrorMessage) > 0 Then
                    Return methResult
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(methResult.WarningMessage) > 0 Then
                    Return methResult
                Else
                    methResult.Result = IMethodResult.MethodResultStatus.Success
                    Return methResult
                End If
        End Select
    End Function

    ''' <summary>
    ''' Passes a new PalletIndicatorType, built from mSysArgs alone without mDbTransaction, to the
    ''' five-argument DeleteRecordsByIds overload along with the ids and flags.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New PalletIndicatorType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a FilterArguments that still carries its constructor's deleted-date parameter, with
    ''' events off and warnings not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child rows are deleted for this type; the method returns Success.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Pallet Indicator Type", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Undeletes one record through a separate instance, leaving this object's mDataRow as it was.
    ''' The steps are: open by key, clear DeletedDate, save, then reactivate child indicators. A
    ''' failed open or save throws ApplicationException with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Return
        Dim record As New PalletIndicatorType(mSysArgs, mDbTransaction)
        Dim m As IMethodResult = record.OpenRecord(value)
        If m.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(m.ErrorMessage)
        End If
        ' The stored deleted date minus one minute is read before the date is cleared. A type
        ' deleted at 10:30 passes 10:29 to ReActivateChildRecords.
        Dim deletedDate As Date = record.DeletedDate.AddMinutes(-1)
        ' Setting EmptyDateValue also sets RecordIsDeleted to False through the property setter.
        record.DeletedDate = Constants.EmptyDateValue
        m = record.SaveRecord()
        If m.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(m.ErrorMessage)
        End If
        ReActivateChildRecords(value, deletedDate)
    End Sub

    ''' <summary>
    ''' Lists the pallet indicators for this type id, with originalDeletedDate as the date argument,
    ''' and calls ReActivateRecord on each in turn. An exception from any of them stops the loop.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        Dim palletIndCtr As New PalletIndicator(mSysArgs, mDbTransaction)
        Dim palletIndList As List(Of PalletIndicator) = palletIndCtr.ListAsPalletIndicatorsByPalletIndicatorTypeId(CInt(value), originalDeletedDate)
        For Each palInd As PalletIndicator In palletIndList
            palInd.ReActivateRecord(palInd.ID)
        Next
    End Sub

#End Region

#Region "List Methods"

    ''' <summary>
    ''' Loads every row that matches a fresh FilterArguments, including its constructor's
    ''' deleted-date parameter, as objects.
    ''' </summary>
    Public Function PalletIndicatorTypes() As IQueryable(Of PalletIndicatorType)
        Return PalletIndicatorTypes(New FilterArguments)
    End Function

    ''' <summary>
    ''' Runs the full-column select with the given filter and no ORDER BY. It opens one
    ''' PalletIndicatorType per returned DataRow, sharing this object's transaction, and returns
    ''' them as a queryable array. LINQ applied to the result runs in memory over the loaded
    ''' objects.
    ''' </summary>
    Private Function PalletIndicatorTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of PalletIndicatorType)
        Dim listOfObjects As List(Of PalletIndicatorType) = New List(Of PalletIndicatorType)
        Dim sql As String = "SELECT  PalletIndicatorTypeId, PalletIndicatorTypeCode, PalletIndicatorTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, SentFromMarketer, IncludeInPalletLists, Receipt, AllowOnOrders, Packing, ShowInTipped, ShowInPacked, InventoryReport, PalletHold, IncludeInEDISOH, IncludeInSalesBoard, HoldTipToPackrun, HoldAllocateToPackrun, HoldWriteOff, HoldAddPacks, HoldRemovePacks, HoldAllocateToDespatch, HoldDespatch, HoldLocate, HoldRework, HoldReassignPacks, HoldPalletAttributes FROM [dbo].[PalletIndicatorType]"
        Dim dataTable As DataTable
        Dim obj As PalletIndicatorType
        Dim sqlOrderBy As String = ""
        Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlOrderBy)
            dataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each row As DataRow In dataTable.Rows
            obj = New PalletIndicatorType(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            listOfObjects.Add(obj)
        Next
        Return listOfObjects.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' For direct clients, returns the id, code and description columns with spaced display
    ''' aliases, ordered by description.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim sql As String
        Dim sqlOrderBy As String
        Dim groupBy As String
        Dim datTable As DataTable
        Select Case mSysArgs.ClientType
            ' Rest and WPF clients fetch the list through DalvaVanProvider, and the SQL below is
            ' not used.
            Case Is = ISystemArguments.ClientTypeIndex.RestClient, ISystemArguments.ClientTypeIndex.WpfClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' Only an empty OptionalStringArgument is accepted. Any other text throws
                ' SystemException before a query is built.
                Select Case filterArgs.OptionalStringArgument
                    Case Is = ""
                        sql = "SELECT PalletIndicatorTypeId, PalletIndicatorTypeCode As [Pallet Indicator Type Code], PalletIndicatorTypeDescription As [Pallet Indicator Type Description] FROM [dbo].[PalletIndicatorType]"
                        sqlOrderBy = " ORDER BY PalletIndicatorTypeDescription"
                        groupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE text is built from the filter by CreateWhereFromArrayList and passed
                ' to CreateCommand alongside the filter itself.
                Dim wHERECriteria As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, wHERECriteria, sqlOrderBy, groupBy)
                    datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using
                Return datTable
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    ''' <summary>
    ''' Combo-list query that runs for every client type, since no provider branch exists here. Only
    ''' an empty OptionalStringArgument is accepted; anything else throws SystemException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim sql As String
        Dim orderBy As String
        Dim groupBy As String = ""
        Select Case filterArgs.OptionalStringArgument
            Case Is = ""
                groupBy = ""
                orderBy = ""
                sql = "SELECT  [dbo].[PalletIndicatorType].PalletIndicatorTypeId As [ID], [dbo].[PalletIndicatorType].PalletIndicatorTypeCode AS [Code] FROM [dbo].[PalletIndicatorType]"
                orderBy = " ORDER BY [dbo].[PalletIndicatorType].PalletIndicatorTypeCode ASC"
                ' This assignment sets the query that runs: ID, Code and Description, ordered by
                ' code ascending through the orderBy set above.
                sql = "SELECT  [dbo].[PalletIndicatorType].PalletIndicatorTypeId As [ID], [dbo].[PalletIndicatorType].PalletIndicatorTypeCode AS [Code], [dbo].[PalletIndicatorType].PalletIndicatorTypeDescription AS [Description] FROM [dbo].[PalletIndicatorType]"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim wHERECriteria As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sql, wHERECriteria, orderBy, groupBy)
    End Function

    ''' <summary>
    ''' Checks whether the row's code is unique within datTable. GetMappedFieldNames first turns the
    ''' code column name into the name used in that table.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As DataRow) As Boolean
        Dim mappedFieldNames As String() = New String() {FieldNames.PalletIndicatorTypeCode}
        mappedFieldNames = Me.GetMappedFieldNames(mappedFieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, mappedFieldNames)
    End Function

    ''' <summary>
    ''' Passes an empty ORDER BY to the two-argument overload.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' Builds the full-column list with readable aliases, such as [Tip To Packrun] for
    ''' HoldTipToPackrun. It passes the SQL, the WHERE text, the caller's order and an empty GROUP
    ''' BY to the five-argument FetchList.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing filter is replaced by a fresh FilterArguments, so the query still gets that
        ' constructor's default parameter.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim sql As String
        Dim groupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case Is = ""
                sql = "SELECT [dbo].[PalletIndicatorType].PalletIndicatorTypeId AS [ID], [dbo].[PalletIndicatorType].PalletIndicatorTypeCode AS [Code], [dbo].[PalletIndicatorType].PalletIndicatorTypeDescription AS [Description], [dbo].[PalletIndicatorType].DeletedDate AS [Deleted Date], [dbo].[PalletIndicatorType].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[PalletIndicatorType].SentFromMarketer AS [Sent From Marketer], [dbo].[PalletIndicatorType].IncludeInPalletLists AS [Include In Pallet Lists], [dbo].[PalletIndicatorType].Receipt AS [Receipt], [dbo].[PalletIndicatorType].AllowOnOrders AS [Allow On Orders], [dbo].[PalletIndicatorType].Packing AS [Packing], [dbo].[PalletIndicatorType].ShowInTipped AS [Show In Tipped], [dbo].[PalletIndicatorType].ShowInPacked AS [Show In Packed], [dbo].[PalletIndicatorType].InventoryReport AS [Inventory Report], [dbo].[PalletIndicatorType].PalletHold AS [Pallet Hold], [dbo].[PalletIndicatorType].IncludeInEDISOH AS [Include In EDISOH], [dbo].[PalletIndicatorType].IncludeInSalesBoard AS [Include In Sales Board], [dbo].[PalletIndicatorType].HoldTipToPackrun AS [Tip To Packrun], [dbo].[PalletIndicatorType].HoldAllocateToPackrun AS [Allocate To Packrun], [dbo].[PalletIndicatorType].HoldWriteOff AS [Write Off], [dbo].[PalletIndicatorType].HoldAddPacks AS [Add Packs], [dbo].[PalletIndicatorType].HoldRemovePacks AS [Remove Packs], [dbo].[PalletIndicatorType].HoldAllocateToDespatch AS [Allocate To Despatch], [dbo].[PalletIndicatorType].HoldDespatch AS [Despatch], [dbo].[PalletIndicatorType].HoldLocate AS [Locate], [dbo].[PalletIndicatorType].HoldRework AS [Rework], [dbo].[PalletIndicatorType].HoldReassignPacks AS [Reassign Packs], [dbo].[PalletIndicatorType].HoldPalletAttributes AS [Hold Pallet Attributes] FROM [dbo].[PalletIndicatorType] "
                groupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim wHERECriteria As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sql, wHERECriteria, orderBySql, groupBy)
    End Function

    ''' <summary>
    ''' Rest and WPF clients delegate. Other clients have no fetch names defined, so a name such as
    ''' Summary throws SystemException reading "FetchName = Summary is not supported for
    ''' PalletIndicatorType".
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case Is = ISystemArguments.ClientTypeIndex.RestClient, ISystemArguments.ClientTypeIndex.WpfClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Rest and WPF clients delegate. Other clients support no method names: errmsg is set and
    ''' False is returned for any name.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Is = ISystemArguments.ClientTypeIndex.RestClient, ISystemArguments.ClientTypeIndex.WpfClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' DataSet form of PerformGenericOperation with the same split: the provider for Rest and WPF
    ''' clients, and for other clients False with errMsg naming the unsupported fetch name.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Is = ISystemArguments.ClientTypeIndex.RestClient, ISystemArguments.ClientTypeIndex.WpfClient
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
    ''' Passes Nothing as the filter, unlike the parameterless PalletIndicatorTypes, which passes a
    ''' new FilterArguments.
    ''' </summary>
    Public Function ListAsPalletIndicatorTypes() As List(Of PalletIndicatorType)
        Return ListAsPalletIndicatorTypes(Nothing)
    End Function

    ''' <summary>
    ''' Same query and row-to-object loop as PalletIndicatorTypes, but returns the List itself
    ''' instead of a queryable array.
    ''' </summary>
    Private Function ListAsPalletIndicatorTypes(ByVal filterArgs As IFilterArguments) As List(Of PalletIndicatorType)
        Dim listOfObjects As List(Of PalletIndicatorType) = New List(Of PalletIndicatorType)
        Dim sql As String = "SELECT  PalletIndicatorTypeId, PalletIndicatorTypeCode, PalletIndicatorTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, SentFromMarketer, IncludeInPalletLists, Receipt, AllowOnOrders, Packing, ShowInTipped, ShowInPacked, InventoryReport, PalletHold, IncludeInEDISOH, IncludeInSalesBoard, HoldTipToPackrun, HoldAllocateToPackrun, HoldWriteOff, HoldAddPacks, HoldRemovePacks, HoldAllocateToDespatch, HoldDespatch, HoldLocate, HoldRework, HoldReassignPacks, HoldPalletAttributes FROM [dbo].[PalletIndicatorType]"
        Dim dataTable As DataTable
        Dim obj As PalletIndicatorType
        Dim sqlOrderBy As String = ""
        Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlOrderBy)
            dataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each row As DataRow In dataTable.Rows
            obj = New PalletIndicatorType(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            listOfObjects.Add(obj)
        Next
        Return listOfObjects
    End Function

    ''' <summary>
    ''' The ByDeletedDate helpers each set DeletedDate &gt;= value on a new FilterArguments, without
    ''' calling ClearFilterParameters, and hand it to the matching list, table, combo or count
    ''' method.
    ''' </summary>
    Public Function PalletIndicatorTypesByDeletedDate(ByVal value As System.DateTime) As IQueryable(Of PalletIndicatorType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return PalletIndicatorTypes(filterArgs)
    End Function

    ''' <summary>
    ''' Table form of the DeletedDate &gt;= value query, so it follows ListAsDataTable's provider
    ''' branch for Rest and WPF clients.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As System.DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPalletIndicatorTypesByDeletedDate(ByVal value As System.DateTime) As List(Of PalletIndicatorType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsPalletIndicatorTypes(filterArgs)
    End Function

    ''' <summary>
    ''' Combo form of the DeletedDate &gt;= value query.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As System.DateTime) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts the matching rows through RecordCount instead of loading them.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As System.DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)
    End Function


#End Region

#Region "Old Constructors"

    ''' <summary>
    ''' The parameterless constructor does nothing beyond the implicit base call. The other three
    ''' pass system arguments, a transaction, or both to the matching base constructors.
    ''' </summary>
    Public Sub New()

    End Sub
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Override of NewCommon. After the base version runs, it sets ClassNameAsWords, which
    ''' DeleteRecordOK and DeleteRecord put into their messages, and it sets UsesDeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

    ''' <summary>
    ''' Dictionary view of mDataRow. Setting it rebuilds OldId, mbIsNew and RecordIsDeleted from the
    ''' incoming values, so later saves and deletes act on the record it describes.
    ''' </summary>
    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' NewData supplies a row when none exists yet, giving the dictionary values somewhere
            ' to be copied into.
            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(Value, mDataRow)
            OldId = ID
            ' A key of 0 marks the record as new, so the next save inserts. CInt throws if the
            ' incoming key is DBNull.
            mbIsNew = (CInt(mDataRow("PalletIndicatorTypeId")) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' Defines the in-memory schema for new rows. The key, code, description, deleted-date and flag
    ''' columns get defaults, so the CStr, CDate and CBool getters can read a fresh row.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim col As DataColumn
            col = New DataColumn("PalletIndicatorTypeId", GetType(System.Int32)) : col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("PalletIndicatorTypeCode", GetType(System.String)) : col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String)) : col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("DeletedDate", GetType(System.DateTime)) : col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)
            ' Left without a default, which is why the CreatedDateTime getter checks for DBNull
            ' and AddNew sets the value explicitly.
            col = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(System.Byte())) : col.DefaultValue = Nothing
            .Columns.Add(col)
            col = New DataColumn("SentFromMarketer", GetType(System.Boolean)) : col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("IncludeInPalletLists", GetType(System.Boolean)) : col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("Receipt", GetType(System.Boolean)) : col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("AllowOnOrders", GetType(System.Boolean)) : col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("Packing", GetType(System.Boolean)) : col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("ShowInTipped", GetType(System.Boolean)) : col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("ShowInPacked", GetType(System.Boolean)) : col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("InventoryReport", GetType(System.Boolean)) : col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("PalletHold", GetType(System.Boolean)) : col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("IncludeInEDISOH", GetType(System.Boolean)) : col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("IncludeInSalesBoard", GetType(System.Boolean)) : col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("HoldTipToPackrun", GetType(System.Boolean)) : col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("HoldAllocateToPackrun", GetType(System.Boolean)) : col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("HoldWriteOff", GetType(System.Boolean)) : col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("HoldAddPacks", GetType(System.Boolean)) : col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("HoldRemovePacks", GetType(System.Boolean)) : col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("HoldAllocateToDespatch", GetType(System.Boolean)) : col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("HoldDespatch", GetType(System.Boolean)) : col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("HoldLocate", GetType(System.Boolean)) : col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("HoldRework", GetType(System.Boolean)) : col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("HoldReassignPacks", GetType(System.Boolean)) : col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("HoldPalletAttributes", GetType(System.Boolean)) : col.DefaultValue = False
            .Columns.Add(col)
        End With
    End Sub

    ''' <summary>
    ''' Lists types whose IncludeInEDISOH flag is True. The filter is added on top of the
    ''' constructor's deleted-date parameter.
    ''' </summary>
    Public Function ListAsPalletIndicatorTypesByIncludeInEDI() As List(Of PalletIndicatorType)
        Dim filterArgs As New FilterArguments
        filterArgs.IncludeInEdisoh("=") = True
        Return Me.ListAsPalletIndicatorTypes(filterArgs)
    End Function
End Class
