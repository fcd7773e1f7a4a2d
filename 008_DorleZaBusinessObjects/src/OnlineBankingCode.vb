' Maps one row of the [dbo].[OnlineBankingCode] table onto a business object held in an in-memory
' DataRow, mDataRow, whose typed properties read and write that row, while the nested
' FilterArguments and FieldNames classes name its columns for queries. Save, delete, list and
' fetch calls branch on the client type: desktop and unit-test clients pass the work to
' DalvaVanProvider, and other clients build and run SQL here. A server save validates required
' fields, checks that BankingCode is unique and that the held rowversion is current, and then runs
' an INSERT, or an UPDATE guarded by that rowversion. It copies the new id and timestamp back into
' the row. OldId and mbIsNew carry state from opening through saving and deleting, and six lazily
' cached OnlineBankingCodeVariableEnum objects follow the six enum id columns.
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports System.Text
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.CoolstoreMap
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus

<System.Runtime.Serialization.DataContract()> _
Public Class OnlineBankingCode
    Inherits BaseBusinessClass

#Region " Public Constants "

    ''' <summary>
    ''' Column name for OriginatorName. DisplayMember, the OriginatorName property, the
    ''' OriginatorName filter and GetPropertysFieldName all read this constant, so all four always
    ''' name the same column.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME = "OriginatorName"
    ''' <summary>
    ''' Readable class name that NewCommon copies into ClassNameAsWords. It then appears in the
    ''' error messages that DeleteRecord and the enum properties build from ClassNameAsWords.
    ''' </summary>
    Public Const ClassNameToText = "Online Banking Code"
    ''' <summary>
    ''' Bracketed table name returned by TableName and passed as the table key by every
    ''' FilterArguments property, so each filter condition is tied to this table.
    ''' </summary>
    Public Const TABLE_NAME = "[dbo].[OnlineBankingCode]"

#End Region ' Public Constants

#Region " Private storage of related tables where applicable "

    ''' <summary>
    ''' Cache for the related OnlineBankingCodeVariableEnum record behind
    ''' OriginatorPartyParticularsEnumId. The first read of OriginatorPartyParticularsEnum creates
    ''' it, and it is reloaded only when the id in the row changes. The five fields below do the
    ''' same for the other five enum ids.
    ''' </summary>
    Private _originatorPartyParticularsEnum As OnlineBankingCodeVariableEnum
    Private _originatorPartyCodeEnum As OnlineBankingCodeVariableEnum
    Private _originatorPartyReferenceEnum As OnlineBankingCodeVariableEnum
    Private _otherPartyParticularsEnum As OnlineBankingCodeVariableEnum
    Private _otherPartyCodeEnum As OnlineBankingCodeVariableEnum
    Private _otherPartyReferenceEnum As OnlineBankingCodeVariableEnum

#End Region ' Private storage of related tables where applicable

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Message added against the ConcurTimeStamp field when IsTimeStampCurrent finds that the held
    ''' rowversion no longer matches. It makes SaveRecord return the validation errors before any
    ''' SQL runs.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Base SELECT for the server branch of ListAsDataTable. The columns carry display aliases such
    ''' as [Banking Code], so callers must read the resulting DataTable by those aliases, not by
    ''' FieldNames. The WHERE text comes from the filter arguments, and LIST_SQL_ORDER_BY is
    ''' appended separately.
    ''' </summary>
    Private Const LIST_SQL = "SELECT" & _
                    " OnlineBankingCodeId" & _
                    ", BankingCode As [Banking Code]" & _
                    ", OriginatorName As [Originator Name]" & _
                    " FROM [dbo].[OnlineBankingCode]"
    ''' <summary>
    ''' Sorts ListAsDataTable by originator name, whereas FetchListForComboControl sorts by banking
    ''' code.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY = " ORDER BY OriginatorName"

#Region " System Properties "
    ''' <summary>
    ''' Hands base-class code a FilterArguments of this class. It arrives already holding the
    ''' default deleted-date parameter that the nested constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New OnlineBankingCode.FilterArguments()
    End Function
    ''' <summary>
    ''' Translates a property's member name into the database column it stands for, for use in
    ''' filter expressions. For example, member ID gives OnlineBankingCodeId, and OriginatorName
    ''' goes through DISPLAY_FIELDNAME to the same column name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : GetPropertysFieldName = "OnlineBankingCodeId"
            Case "BankingCode" : GetPropertysFieldName = "BankingCode"
            Case "OnlineBankingDescription" : GetPropertysFieldName = "OnlineBankingDescription"
            Case "OriginatorName" : GetPropertysFieldName = DorleZa.BusinessObjects.OnlineBankingCode.DISPLAY_FIELDNAME
            Case "OriginatorPartyParticulars" : GetPropertysFieldName = "OriginatorPartyParticulars"
            Case "OriginatorPartyCode" : GetPropertysFieldName = "OriginatorPartyCode"
            Case "OriginatorPartyReference" : GetPropertysFieldName = "OriginatorPartyReference"
            Case "OtherPartyParticulars" : GetPropertysFieldName = "OtherPartyParticulars"
            Case "OtherPartyCode" : GetPropertysFieldName = "OtherPartyCode"
            Case "OtherPartyReference" : GetPropertysFieldName = "OtherPartyReference"
            Case "OriginatorPartyParticularsEnumId" : GetPropertysFieldName = "OriginatorPartyParticularsEnumId"
            Case "OriginatorPartyCodeEnumId" : GetPropertysFieldName = "OriginatorPartyCodeEnumId"
            Case "OriginatorPartyReferenceEnumId" : GetPropertysFieldName = "OriginatorPartyReferenceEnumId"
            Case "OtherPartyParticularsEnumId" : GetPropertysFieldName = "OtherPartyParticularsEnumId"
            Case "OtherPartyCodeEnumId" : GetPropertysFieldName = "OtherPartyCodeEnumId"
            Case "OtherPartyReferenceEnumId" : GetPropertysFieldName = "OtherPartyReferenceEnumId"
            Case "DeletedDate" : GetPropertysFieldName = "DeletedDate"
            Case "CreatedDateTime" : GetPropertysFieldName = "CreatedDateTime"
            Case "ConcurTimeStamp" : GetPropertysFieldName = "ConcurTimeStamp"
            Case "Bank" : GetPropertysFieldName = "Bank"
            Case "Branch" : GetPropertysFieldName = "Branch"
            Case "AccountNo" : GetPropertysFieldName = "AccountNo"
            Case "Suffix" : GetPropertysFieldName = "Suffix"
            Case "AccountName" : GetPropertysFieldName = "AccountName"
            ' Members not listed, including the six enum object properties, throw instead of
            ' returning a guess, so a filter expression cannot silently lose a condition. A new
            ' column needs a case here as well as a FieldNames constant.
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function
    ''' <summary>
    '''   Determines whether the User Interface is auto-generated for this Business Class.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    '''   Converts the value of this instance to its equivalent text representation.
    ''' </summary>
    Public Overrides Function ToString() As String

        ' The object's text form is UniqueDescription, so wherever it is shown as text it appears
        ' as its banking code.
        Return UniqueDescription

    End Function

    ''' <summary>
    '''   Describes the contents of the record in the form of a
    '''   string that could be used to identify the record
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String

        Get
            ' The builder is empty when this test runs, so no separator is added and the result is
            ' BankingCode alone. A BankingCode of "AB12" gives the description "AB12".
            Dim s As New StringBuilder()

            If s.Length > 0 Then s.Append(", ")
            s.Append(BankingCode)

            Return s.ToString()

        End Get
    End Property

    ''' <summary>
    '''   Provides the name of a field which provides quick access to
    '''   to a record of the business class, from some displayed display. e.g. grid
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            ' Quick find goes by BankingCode, the column that ValidateRecordUsingDatabase keeps
            ' unique across all rows, deleted ones included.
            Return "BankingCode"
        End Get
    End Property

    ''' <summary>
    '''    Provides the name of the primary key field
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "OnlineBankingCodeId"
        End Get
    End Property

    ''' <summary>
    '''   Provides the column name used to display this object with Windows controls
    '''   ie. VB Combo, ListBox, and DataGrid
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "OnlineBankingCodeId"
        End Get
    End Property

    ''' <summary>
    '''    Provides the column name which can be used to describe the
    '''    objects contents with Windows controls
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            ' Bound lists show OriginatorName as the text, while ValueMember returns
            ' OnlineBankingCodeId as the selected value.
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    '''   Provides the name of the underlying database table
    ''' </summary>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    '''    Determines whether or not the object has been updated and
    '''    the updates have not been saved yet.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

    ''' <summary>
    '''    Provides access to the unique Identifier for this Object.
    '''    This will typically be the Primary Key in the underlying
    '''    database table
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull id reads as 0, the same value OpenRecord refuses and RecordData treats as a
            ' new record, so callers can test for 0 instead of DBNull.
            If IsDBNull(mDataRow("OnlineBankingCodeId")) Then
                Return 0
            Else
                Return mDataRow("OnlineBankingCodeId")
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull both store DBNull, which the getter then reads back as 0. Any
            ' other value is stored as given and left to the Int32 column to convert, so a
            ' non-numeric value fails inside the DataRow.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("OnlineBankingCodeId") = DBNull.Value
            Else
                mDataRow("OnlineBankingCodeId") = value
            End If
        End Set
    End Property

    ''' <summary>Provides access to the Banking Code property for this object.</summary>
    ''' <value>Returns/Sets the value of the Banking Code property</value>
    '''
    <System.ComponentModel.DisplayName("Banking Code"), _
     RadPropertyKey("[dbo].[OnlineBankingCode]", "BankingCode"), _
     System.ComponentModel.DataAnnotations.StringLength(50), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Banking Code is required")> _
    Public Property BankingCode As String
        Get
            ' CType needs a string in the column. The "" default from mDataTableInit covers new
            ' rows, but a DBNull loaded from the database would make this cast throw. The other
            ' string getters in this class share that precondition.
            Return CType(mDataRow("BankingCode"), String)
        End Get
        Set(ByVal value As String)
            ' VB's Trim strips leading and trailing spaces and turns Nothing into "". So " AB12 "
            ' is stored as "AB12", and an all-blank entry becomes "", which ValidateRecord then
            ' reports as missing. Every string setter below trims the same way.
            mDataRow("BankingCode") = Trim(value)
        End Set
    End Property

    ''' <summary>Provides access to the Online Banking Description property for this object.</summary>
    ''' <value>Returns/Sets the value of the Online Banking Description property</value>
    '''
    <System.ComponentModel.DisplayName("Online Banking Description"), _
     RadPropertyKey("[dbo].[OnlineBankingCode]", "OnlineBankingDescription"), _
     System.ComponentModel.DataAnnotations.StringLength(50), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Online Banking Description is required")> _
    Public Property OnlineBankingDescription As String
        Get
            Return CType(mDataRow("OnlineBankingDescription"), String)
        End Get
        Set(ByVal value As String)
            ' Stored trimmed, so a description that differs from another only by surrounding
            ' spaces is stored identically to it.
            mDataRow("OnlineBankingDescription") = Trim(value)
        End Set
    End Property

    ''' <summary>Provides access to the Originator Name property for this object.</summary>
    ''' <value>Returns/Sets the value of the Originator Name property</value>
    '''
    <System.ComponentModel.DisplayName("Originator Name"), _
     RadPropertyKey("[dbo].[OnlineBankingCode]", "OriginatorName"), _
     System.ComponentModel.DataAnnotations.StringLength(50), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Originator Name is required")> _
    Public Property OriginatorName As String
        Get
            ' Reads through DISPLAY_FIELDNAME rather than a literal, so this property and
            ' DisplayMember cannot drift apart.
            Return CType(mDataRow(DorleZa.BusinessObjects.OnlineBankingCode.DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal value As String)
            mDataRow(DorleZa.BusinessObjects.OnlineBankingCode.DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>Provides access to the Originator Party Particulars property for this object.</summary>
    ''' <value>Returns/Sets the value of the Originator Party Particulars property</value>
    '''
    <System.ComponentModel.DisplayName("Originator Party Particulars"), _
     RadPropertyKey("[dbo].[OnlineBankingCode]", "OriginatorPartyParticulars"), _
     System.ComponentModel.DataAnnotations.StringLength(50)> _
    Public Property OriginatorPartyParticulars As String
        Get
            Return CType(mDataRow("OriginatorPartyParticulars"), String)
        End Get
        Set(ByVal value As String)
            ' Optional value with no Required annotation, so ValidateRecord does not check it.
            ' Nothing or blanks are stored as "".
            mDataRow("OriginatorPartyParticulars") = Trim(value)
        End Set
    End Property

    ''' <summary>Provides access to the Originator Party Code property for this object.</summary>
    ''' <value>Returns/Sets the value of the Originator Party Code property</value>
    '''
    <System.ComponentModel.DisplayName("Originator Party Code"), _
     RadPropertyKey("[dbo].[OnlineBankingCode]", "OriginatorPartyCode"), _
     System.ComponentModel.DataAnnotations.StringLength(50)> _
    Public Property OriginatorPartyCode As String
        Get
            Return CType(mDataRow("OriginatorPartyCode"), String)
        End Get
        Set(ByVal value As String)
            mDataRow("OriginatorPartyCode") = Trim(value)
        End Set
    End Property

    ''' <summary>Provides access to the Originator Party Reference property for this object.</summary>
    ''' <value>Returns/Sets the value of the Originator Party Reference property</value>
    '''
    <System.ComponentModel.DisplayName("Originator Party Reference"), _
     RadPropertyKey("[dbo].[OnlineBankingCode]", "OriginatorPartyReference"), _
     System.ComponentModel.DataAnnotations.StringLength(50)> _
    Public Property OriginatorPartyReference As String
        Get
            Return CType(mDataRow("OriginatorPartyReference"), String)
        End Get
        Set(ByVal value As String)
            mDataRow("OriginatorPartyReference") = Trim(value)
        End Set
    End Property

    ''' <summary>Provides access to the Other Party Particulars property for this object.</summary>
    ''' <value>Returns/Sets the value of the Other Party Particulars property</value>
    '''
    <System.ComponentModel.DisplayName("Other Party Particulars"), _
     RadPropertyKey("[dbo].[OnlineBankingCode]", "OtherPartyParticulars"), _
     System.ComponentModel.DataAnnotations.StringLength(50)> _
    Public Property OtherPartyParticulars As String
        Get
            Return CType(mDataRow("OtherPartyParticulars"), String)
        End Get
        Set(ByVal value As String)
            mDataRow("OtherPartyParticulars") = Trim(value)
        End Set
    End Property

    ''' <summary>Provides access to the Other Party Code property for this object.</summary>
    ''' <value>Returns/Sets the value of the Other Party Code property</value>
    '''
    <System.ComponentModel.DisplayName("Other Party Code"), _
     RadPropertyKey("[dbo].[OnlineBankingCode]", "OtherPartyCode"), _
     System.ComponentModel.DataAnnotations.StringLength(50)> _
    Public Property OtherPartyCode As String
        Get
            Return CType(mDataRow("OtherPartyCode"), String)
        End Get
        Set(ByVal value As String)
            mDataRow("OtherPartyCode") = Trim(value)
        End Set
    End Property

    ''' <summary>Provides access to the Other Party Reference property for this object.</summary>
    ''' <value>Returns/Sets the value of the Other Party Reference property</value>
    '''
    <System.ComponentModel.DisplayName("Other Party Reference"), _
     RadPropertyKey("[dbo].[OnlineBankingCode]", "OtherPartyReference"), _
     System.ComponentModel.DataAnnotations.StringLength(50)> _
    Public Property OtherPartyReference As String
        Get
            Return CType(mDataRow("OtherPartyReference"), String)
        End Get
        Set(ByVal value As String)
            mDataRow("OtherPartyReference") = Trim(value)
        End Set
    End Property

    ''' <summary>Provides access to the Originator Party Particulars Enum property for this object.</summary>
    ''' <value>Returns/Sets the value of the Originator Party Particulars Enum property or if this id is null -1</value>
    '''
    <System.ComponentModel.DisplayName("Originator Party Particulars Enum"), _
     RadPropertyKey("[dbo].[OnlineBankingCode]", "OriginatorPartyParticularsEnumId"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Originator Party Particulars Enum is required"), _
     UIHint("DDLOnlineBankingCodeVariableEnums"), _
     RadListFilterAttribute(True, 0)> _
    Public Property OriginatorPartyParticularsEnumId As Integer
        Get
            ' Raw id from the row. New rows hold -1, the column default set in mDataTableInit,
            ' which OriginatorPartyParticularsEnum below treats as having no related record.
            Return CType(mDataRow("OriginatorPartyParticularsEnumId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("OriginatorPartyParticularsEnumId") = value
        End Set
    End Property

    ''' <summary>
    ''' Keeps one OnlineBankingCodeVariableEnum object for the current
    ''' OriginatorPartyParticularsEnumId and reloads it only when that id differs from the cached
    ''' object's ID. Writing a new id and then reading this property therefore returns the matching
    ''' record, while repeated reads with an unchanged id cost no query.
    ''' </summary>
    Public ReadOnly Property OriginatorPartyParticularsEnum As OnlineBankingCodeVariableEnum
        Get
            If _originatorPartyParticularsEnum Is Nothing Then
                ' The first read builds the cache with this object's mSysArgs and mDbTransaction
                ' and starts it as a blank record. The comparison below then decides whether a
                ' real record must be loaded into it.
                _originatorPartyParticularsEnum = New OnlineBankingCodeVariableEnum(mSysArgs, mDbTransaction)
                _originatorPartyParticularsEnum.AddNew()
            End If
            With _originatorPartyParticularsEnum
                ' Worked cases: a cached ID of 3 with a row id of 3 keeps the cache as it is; a
                ' row id of -1 resets the cache to a blank record; a row id of 5 opens record 5
                ' into the same cached object.
                If CType(.ID, Integer) = Me.OriginatorPartyParticularsEnumId Then
                    'No need to change the record
                ElseIf Me.OriginatorPartyParticularsEnumId = -1 Then
                    .AddNew()
                Else
                    Dim methodResult As IMethodResult
                    methodResult = .OpenRecord(Me.OriginatorPartyParticularsEnumId)
                    ' On a failed open, the cache is cleared before throwing, so the next read
                    ' starts from a fresh object instead of returning one left in an unknown
                    ' state. The exception text combines the related class's readable name with
                    ' the open's own error message.
                    If methodResult.Result <> MethodResultStatus.Success Then
                        _originatorPartyParticularsEnum = Nothing
                        Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " + methodResult.ErrorMessage)
                    End If
                End If
            End With
            ' Returns the cached instance itself, so edits a caller makes to it stay on that
            ' object until the enum id changes and the cache is reloaded.
            Return _originatorPartyParticularsEnum
        End Get
    End Property

    ''' <summary>Provides access to the Originator Party Code Enum property for this object.</summary>
    ''' <value>Returns/Sets the value of the Originator Party Code Enum property or if this id is null -1</value>
    '''
    <System.ComponentModel.DisplayName("Originator Party Code Enum"), _
     RadPropertyKey("[dbo].[OnlineBankingCode]", "OriginatorPartyCodeEnumId"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Originator Party Code Enum is required"), _
     UIHint("DDLOnlineBankingCodeVariableEnums"), _
     RadListFilterAttribute(True, 0)> _
    Public Property OriginatorPartyCodeEnumId As Integer
        Get
            ' Like the other enum ids, ValidateRecord treats 0 here as not specified.
            Return CType(mDataRow("OriginatorPartyCodeEnumId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("OriginatorPartyCodeEnumId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same caching scheme as OriginatorPartyParticularsEnum, keyed on OriginatorPartyCodeEnumId
    ''' and held in _originatorPartyCodeEnum. A failed open clears that field and throws an
    ''' ApplicationException.
    ''' </summary>
    Public ReadOnly Property OriginatorPartyCodeEnum As OnlineBankingCodeVariableEnum
        Get
            If _originatorPartyCodeEnum Is Nothing Then
                _originatorPartyCodeEnum = New OnlineBankingCodeVariableEnum(mSysArgs, mDbTransaction)
                _originatorPartyCodeEnum.AddNew()
            End If
            With _originatorPartyCodeEnum
                ' When the cached ID still equals the row's id, nothing is reloaded. This keeps
                ' repeated reads cheap.
                If CType(.ID, Integer) = Me.OriginatorPartyCodeEnumId Then
                    'No need to change the record
                ElseIf Me.OriginatorPartyCodeEnumId = -1 Then
                    .AddNew()
                Else
                    Dim methodResult As IMethodResult
                    methodResult = .OpenRecord(Me.OriginatorPartyCodeEnumId)
                    If methodResult.Result <> MethodResultStatus.Success Then
                        _originatorPartyCodeEnum = Nothing
                        Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " + methodResult.ErrorMessage)
                    End If
                End If
            End With
            Return _originatorPartyCodeEnum
        End Get
    End Property

    ''' <summary>Provides access to the Originator Party Reference Enum property for this object.</summary>
    ''' <value>Returns/Sets the value of the Originator Party Reference Enum property or if this id is null -1</value>
    '''
    <System.ComponentModel.DisplayName("Originator Party Reference Enum"), _
     RadPropertyKey("[dbo].[OnlineBankingCode]", "OriginatorPartyReferenceEnumId"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Originator Party Reference Enum is required"), _
     UIHint("DDLOnlineBankingCodeVariableEnums"), _
     RadListFilterAttribute(True, 0)> _
    Public Property OriginatorPartyReferenceEnumId As Integer
        Get
            Return CType(mDataRow("OriginatorPartyReferenceEnumId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("OriginatorPartyReferenceEnumId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern, for OriginatorPartyReferenceEnumId. A row id of -1 resets the cache to a
    ''' blank record, and any other new id is opened into the cached object.
    ''' </summary>
    Public ReadOnly Property OriginatorPartyReferenceEnum As OnlineBankingCodeVariableEnum
        Get
            If _originatorPartyReferenceEnum Is Nothing Then
                _originatorPartyReferenceEnum = New OnlineBankingCodeVariableEnum(mSysArgs, mDbTransaction)
                _originatorPartyReferenceEnum.AddNew()
            End If
            With _originatorPartyReferenceEnum
                If CType(.ID, Integer) = Me.OriginatorPartyReferenceEnumId Then
                    'No need to change the record
                ElseIf Me.OriginatorPartyReferenceEnumId = -1 Then
                    .AddNew()
                Else
                    Dim methodResult As IMethodResult
                    methodResult = .OpenRecord(Me.OriginatorPartyReferenceEnumId)
                    If methodResult.Result <> MethodResultStatus.Success Then
                        _originatorPartyReferenceEnum = Nothing
                        Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " + methodResult.ErrorMessage)
                    End If
                End If
            End With
            Return _originatorPartyReferenceEnum
        End Get
    End Property

    ''' <summary>Provides access to the Other Party Particulars Enum property for this object.</summary>
    ''' <value>Returns/Sets the value of the Other Party Particulars Enum property or if this id is null -1</value>
    '''
    <System.ComponentModel.DisplayName("Other Party Particulars Enum"), _
     RadPropertyKey("[dbo].[OnlineBankingCode]", "OtherPartyParticularsEnumId"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Other Party Particulars Enum is required"), _
     UIHint("DDLOnlineBankingCodeVariableEnums"), _
     RadListFilterAttribute(True, 0)> _
    Public Property OtherPartyParticularsEnumId As Integer
        Get
            Return CType(mDataRow("OtherPartyParticularsEnumId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("OtherPartyParticularsEnumId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern, for OtherPartyParticularsEnumId held in _otherPartyParticularsEnum.
    ''' Callers must be ready for an ApplicationException when the stored id names no openable
    ''' record.
    ''' </summary>
    Public ReadOnly Property OtherPartyParticularsEnum As OnlineBankingCodeVariableEnum
        Get
            If _otherPartyParticularsEnum Is Nothing Then
                _otherPartyParticularsEnum = New OnlineBankingCodeVariableEnum(mSysArgs, mDbTransaction)
                _otherPartyParticularsEnum.AddNew()
            End If
            With _otherPartyParticularsEnum
                If CType(.ID, Integer) = Me.OtherPartyParticularsEnumId Then
                    'No need to change the record
                ElseIf Me.OtherPartyParticularsEnumId = -1 Then
                    .AddNew()
                Else
                    Dim methodResult As IMethodResult
                    methodResult = .OpenRecord(Me.OtherPartyParticularsEnumId)
                    If methodResult.Result <> MethodResultStatus.Success Then
                        _otherPartyParticularsEnum = Nothing
                        Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " + methodResult.ErrorMessage)
                    End If
                End If
            End With
            Return _otherPartyParticularsEnum
        End Get
    End Property

    ''' <summary>Provides access to the Other Party Code Enum property for this object.</summary>
    ''' <value>Returns/Sets the value of the Other Party Code Enum property or if this id is null -1</value>
    '''
    <System.ComponentModel.DisplayName("Other Party Code Enum"), _
     RadPropertyKey("[dbo].[OnlineBankingCode]", "OtherPartyCodeEnumId"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Other Party Code Enum is required"), _
     UIHint("DDLOnlineBankingCodeVariableEnums"), _
     RadListFilterAttribute(True, 0)> _
    Public Property OtherPartyCodeEnumId As Integer
        Get
            Return CType(mDataRow("OtherPartyCodeEnumId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("OtherPartyCodeEnumId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern, for OtherPartyCodeEnumId. The cached object is only reloaded when the id
    ''' in mDataRow has changed since the last read.
    ''' </summary>
    Public ReadOnly Property OtherPartyCodeEnum As OnlineBankingCodeVariableEnum
        Get
            If _otherPartyCodeEnum Is Nothing Then
                _otherPartyCodeEnum = New OnlineBankingCodeVariableEnum(mSysArgs, mDbTransaction)
                _otherPartyCodeEnum.AddNew()
            End If
            With _otherPartyCodeEnum
                If CType(.ID, Integer) = Me.OtherPartyCodeEnumId Then
                    'No need to change the record
                ElseIf Me.OtherPartyCodeEnumId = -1 Then
                    .AddNew()
                Else
                    Dim methodResult As IMethodResult
                    methodResult = .OpenRecord(Me.OtherPartyCodeEnumId)
                    If methodResult.Result <> MethodResultStatus.Success Then
                        _otherPartyCodeEnum = Nothing
                        Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " + methodResult.ErrorMessage)
                    End If
                End If
            End With
            Return _otherPartyCodeEnum
        End Get
    End Property

    ''' <summary>Provides access to the Other Party Reference Enum property for this object.</summary>
    ''' <value>Returns/Sets the value of the Other Party Reference Enum property or if this id is null -1</value>
    '''
    <System.ComponentModel.DisplayName("Other Party Reference Enum"), _
     RadPropertyKey("[dbo].[OnlineBankingCode]", "OtherPartyReferenceEnumId"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Other Party Reference Enum is required"), _
     UIHint("DDLOnlineBankingCodeVariableEnums"), _
     RadListFilterAttribute(True, 0)> _
    Public Property OtherPartyReferenceEnumId As Integer
        Get
            Return CType(mDataRow("OtherPartyReferenceEnumId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("OtherPartyReferenceEnumId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern, for OtherPartyReferenceEnumId. On a failed open, the cache is set to
    ''' Nothing before the throw, so no stale object survives.
    ''' </summary>
    Public ReadOnly Property OtherPartyReferenceEnum As OnlineBankingCodeVariableEnum
        Get
            If _otherPartyReferenceEnum Is Nothing Then
                _otherPartyReferenceEnum = New OnlineBankingCodeVariableEnum(mSysArgs, mDbTransaction)
                _otherPartyReferenceEnum.AddNew()
            End If
            With _otherPartyReferenceEnum
                If CType(.ID, Integer) = Me.OtherPartyReferenceEnumId Then
                    'No need to change the record
                ElseIf Me.OtherPartyReferenceEnumId = -1 Then
                    .AddNew()
                Else
                    Dim methodResult As IMethodResult
                    methodResult = .OpenRecord(Me.OtherPartyReferenceEnumId)
                    If methodResult.Result <> MethodResultStatus.Success Then
                        _otherPartyReferenceEnum = Nothing
                        Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " + methodResult.ErrorMessage)
                    End If
                End If
            End With
            Return _otherPartyReferenceEnum
        End Get
    End Property

    ''' <summary>Provides access to the Deleted Date property for this object.</summary>
    ''' <value>Returns/Sets the value of the Deleted Date property</value>
    '''
    <System.ComponentModel.DisplayName("Deleted Date"), _
     RadPropertyKey("[dbo].[OnlineBankingCode]", "DeletedDate"), _
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate As Date
        Get
            ' CType to Date throws on DBNull. New rows avoid that because the column default is
            ' EmptyDateValue, and AddNew sets the same value explicitly.
            Return CType(mDataRow("DeletedDate"), Date)
        End Get
        Set(ByVal value As Date)
            ' A Date of Nothing, which is the Date type's default value, is first replaced by
            ' EmptyDateValue, so both mean the record is active.
            If value = Nothing Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            ' RecordIsDeleted follows the stored value: any date other than EmptyDateValue marks
            ' the record deleted. ReActivateRecord relies on this and undoes a logical delete by
            ' writing EmptyDateValue back.
            RecordIsDeleted = Not value = Torvovia.Interfaces.Constants.EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>Provides access to the Created Date Time property for this object.</summary>
    ''' <value>Returns/Sets the value of the Created Date Time property</value>
    '''
    <System.ComponentModel.DisplayName("Created Date Time"), _
     RadPropertyKey("[dbo].[OnlineBankingCode]", "CreatedDateTime"), _
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' The column gets no default in mDataTableInit, so a row not filled from the database
            ' or by AddNew may hold DBNull, which reads here as Nothing.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CType(mDataRow("CreatedDateTime"), Date)
            End If
        End Get
    End Property

    ''' <summary>Concurrency Timestamp is derived from an auto-updated rowversion.  It is used to detect if underlying data has been changed since it was last read.</summary>
    ''' <value>Returns/Sets the value the Database Concurrency Timestamp for this record/summary>
    '''
    <System.ComponentModel.DisplayName("Concur Time Stamp"), _
     System.ComponentModel.DataAnnotations.UIHint("HiddenInput"), _
     RadPropertyKey("[dbo].[OnlineBankingCode]", "ConcurTimeStamp")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Reads Nothing for a DBNull column and for a new row, whose column default is
            ' Nothing. On an insert, the parameter is output only, so that empty value is never
            ' sent.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            ' SaveRecord writes this after each successful insert or update from the
            ' @ConcurTimeStamp output value. The next update then sends it back as the version the
            ' WHERE clause must match.
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>Provides access to the Bank property for this object.</summary>
    ''' <value>Returns/Sets the value of the Bank property</value>
    '''
    <System.ComponentModel.DisplayName("Bank"), _
     RadPropertyKey("[dbo].[OnlineBankingCode]", "Bank"), _
     System.ComponentModel.DataAnnotations.StringLength(2), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Bank is required")> _
    Public Property Bank As String
        Get
            Return CType(mDataRow("Bank"), String)
        End Get
        Set(ByVal value As String)
            ' ValidateRecord checks only that the trimmed bank value is not empty. The
            ' StringLength(2) limit takes effect only where the DataAnnotations attributes are
            ' evaluated.
            mDataRow("Bank") = Trim(value)
        End Set
    End Property

    ''' <summary>Provides access to the Branch property for this object.</summary>
    ''' <value>Returns/Sets the value of the Branch property</value>
    '''
    <System.ComponentModel.DisplayName("Branch"), _
     RadPropertyKey("[dbo].[OnlineBankingCode]", "Branch"), _
     System.ComponentModel.DataAnnotations.StringLength(4), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Branch is required")> _
    Public Property Branch As String
        Get
            Return CType(mDataRow("Branch"), String)
        End Get
        Set(ByVal value As String)
            ' Same handling as Bank: trimmed on write and required by ValidateRecord, with the
            ' StringLength(4) limit carried as an annotation.
            mDataRow("Branch") = Trim(value)
        End Set
    End Property

    ''' <summary>Provides access to the Account No property for this object.</summary>
    ''' <value>Returns/Sets the value of the Account No property</value>
    '''
    <System.ComponentModel.DisplayName("Account No"), _
     RadPropertyKey("[dbo].[OnlineBankingCode]", "AccountNo"), _
     System.ComponentModel.DataAnnotations.StringLength(7), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Account No is required")> _
    Public Property AccountNo As String
        Get
            Return CType(mDataRow("AccountNo"), String)
        End Get
        Set(ByVal value As String)
            ' Stored as a trimmed string, not a number, so leading zeros in an account number are
            ' kept.
            mDataRow("AccountNo") = Trim(value)
        End Set
    End Property

    ''' <summary>Provides access to the Suffix property for this object.</summary>
    ''' <value>Returns/Sets the value of the Suffix property</value>
    '''
    <System.ComponentModel.DisplayName("Suffix"), _
     RadPropertyKey("[dbo].[OnlineBankingCode]", "Suffix"), _
     System.ComponentModel.DataAnnotations.StringLength(3), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Suffix is required")> _
    Public Property Suffix As String
        Get
            Return CType(mDataRow("Suffix"), String)
        End Get
        Set(ByVal value As String)
            ' Required and trimmed like the other account parts, with a StringLength(3)
            ' annotation.
            mDataRow("Suffix") = Trim(value)
        End Set
    End Property

    ''' <summary>Provides access to the Account Name property for this object.</summary>
    ''' <value>Returns/Sets the value of the Account Name property</value>
    '''
    <System.ComponentModel.DisplayName("Account Name"), _
     RadPropertyKey("[dbo].[OnlineBankingCode]", "AccountName"), _
     System.ComponentModel.DataAnnotations.StringLength(100), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Account Name is required")> _
    Public Property AccountName As String
        Get
            Return CType(mDataRow("AccountName"), String)
        End Get
        Set(ByVal value As String)
            ' The longest of the account fields, with a StringLength(100) annotation. It is also
            ' checked as required by ValidateRecord.
            mDataRow("AccountName") = Trim(value)
        End Set
    End Property

#End Region ' System Properties


#Region " Editing Functions "


    ''' <summary>
    ''' Resets the object to a blank record. mbIsNew True and OldId 0 make the next SaveRecord build
    ''' an INSERT, CreateDataRow supplies a fresh row, and RecordIsDeleted and DeletedDate are set
    ''' so the new record counts as active.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' CreatedDateTime is set from the local clock for this object only. CreateInsertDbCommand
        ' leaves that column out, so the database decides the stored value, and this one is
        ' replaced only when the record is read again.
        mDataRow("CreatedDateTime") = Date.Now()
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field value, the rowversion included, but zeroes the id and sets mbIsNew, so the
    ''' next SaveRecord inserts a copy. The insert sends the timestamp parameter as output only, so
    ''' the copied value is ignored. BankingCode must be changed first, or the uniqueness check in
    ''' ValidateRecordUsingDatabase finds the original and rejects the copy.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("OnlineBankingCodeId") = 0
    End Sub

    ''' <summary>
    ''' Returns true if the Data object exists
    ''' </summary>
    Public Overrides Function RecordExists(filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' Returns true if the Id value exists
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        ' DBNull reports False without a query. Other values go through CInt, so Nothing becomes
        ' 0, and a value that cannot convert, such as "abc", throws instead of returning False.
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                ' ClearFilterParameters is the documented way to drop the default deleted-date
                ' parameter, so an id that belongs to a logically deleted record still counts as
                ' existing.
                .ClearFilterParameters()
                .Id = CInt(value)
                Return RecordExists(filterArgs)
            End With
        End If
    End Function

    ''' <summary>
    ''' Builds a throwaway OnlineBankingCode only to get a new row with this table's columns and
    ''' defaults. It then passes the caller's row, that template row and the full field list to the
    ''' base overload. The ByRef parameter lets that overload replace the caller's row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

        Dim datTab As OnlineBankingCode = New OnlineBankingCode(mSysArgs, mDbTransaction)
        Dim datRow As System.Data.DataRow = datTab.mDataTable.NewRow()
        InitDataRow(dataRow, datRow, FieldNames.ToArray)

    End Sub

    ''' <summary>
    ''' Get the id of the record by a code
    ''' </summary>
    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        ' Returns the field list in the same order as the columns built in mDataTableInit and the
        ' SELECT in GetOpenRecordSelect. A new column must be added to all three.
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    '''   Set up the object to manage a particular record identified
    '''   by its primary key.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' An id of 0, which the ID getter reports for an unsaved row, is refused without a query.
        ' CType throws for a value that cannot convert to Integer, such as a non-numeric string.
        If CType(value, Integer) = 0 Then
            Return New MethodResult(MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                ' The filter is cleared before the id is set, so OpenRecord also opens logically
                ' deleted records. DeleteRecord depends on this to read a record's DeletedDate,
                ' and ReActivateRecord depends on it to open a deleted record at all.
                .ClearFilterParameters()
                .Id = CType(value, Integer)
                Return OpenRecordByFilterArguments(filterArgs)
            End With
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    '''   Open record by a unique key other than the primary key.
    ''' </summary>
    ''' <remarks>This method is usually implemented on a partial class</remarks>
    Public Function OpenRecordByBankingCode(ByVal bankingCode As String) As IMethodResult
        ' Looks up by banking code with the default filters cleared, so a deleted record with that
        ' code can be opened too. No Trim is applied to the argument here, unlike the BankingCode
        ' property setter.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .BankingCode = bankingCode
            Return OpenRecordByFilterArguments(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Returns true if the Data object exists for the key BankingCode
    ''' </summary>
    Public Function RecordExistsForBankingCode(ByVal bankingCode As String) As Boolean

        ' Same cleared filter as OpenRecordByBankingCode, but only reports whether a match exists,
        ' without loading it into mDataRow.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .BankingCode = bankingCode
            Return RecordExists(filterArgs)
        End With

    End Function

    ''' <summary>
    ''' Save the OnlineBankingCode record to the database
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' Save the OnlineBankingCode record to the database
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        ' The broadcast action is chosen from mbIsNew on entry, because the server branch clears
        ' mbIsNew after a successful insert and the broadcast must still report NewRecord.
        Dim saveAction As IObjectEvents.zalbeRexAction

        Dim methodResult As IMethodResult = New MethodResult()
        If mbIsNew Then
            saveAction = IObjectEvents.zalbeRexAction.NewRecord
        Else
            saveAction = IObjectEvents.zalbeRexAction.updateRecord
        End If

        ' Desktop and unit-test clients hand the whole record to DalvaVanProvider. None of the
        ' validation, audit or concurrency steps in the other branch run here, and mbIsNew and
        ' OldId are left unchanged.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.UnitTest
                'Details Windows Mode Client (Desktop) Only
                Dim result As New MethodResult
                'Entire record is sent to service and populated on server side
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(saveAction, Me.ID)
                    End If
                    result.Result = MethodResultStatus.Success
                Else
                    ' Any provider failure is reported as FailedValidation with the provider's
                    ' text in ErrorMessage, whatever its cause, and no broadcast is sent.
                    result.Result = MethodResultStatus.FailedValidation
                End If
                Return result
            Case Else
                ' Reset at the start of each server save and set again only when the write touches
                ' no rows. Callers can then tell a lost concurrency race, which needs a reload,
                ' from other failures.
                ReOpenRequired = False
                Dim errors As List(Of IValidateRecordResult)

                Dim rowsAffected As Integer
                ' The field checks run first, and the database checks append to the same list. One
                ' call therefore returns every missing field together with any duplicate-code and
                ' stale-timestamp errors.
                errors = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                ElseIf HasChanges = False Then
                    Return New MethodResult(MethodResultStatus.Success)
                Else
                    Try
                        ' Builds an INSERT when mbIsNew is set, and otherwise an UPDATE guarded by
                        ' OldId and the held rowversion. Both end with a SELECT that fills the
                        ' ReturnId and ConcurTimeStamp output parameters read below.
                        Dim cmd As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                        rowsAffected = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                        ' Zero rows means the UPDATE's WHERE found no row with OldId and the held
                        ' rowversion, so another writer changed or removed it after it was read.
                        ' The object keeps its unsaved values, and ReOpenRequired signals that a
                        ' reload is needed before trying again.
                        If rowsAffected = 0 Then
                            ReOpenRequired = True
                            Return New MethodResult(MethodResultStatus.FailedConcurrencyCheck)
                        End If
                        If mbIsNew Then
                            ' Only an insert needs the generated id from ReturnId. On an update,
                            ' ReturnId just echoes WhereId, and the row's id is already correct.
                            mDataRow("OnlineBankingCodeId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                        End If
                        ' FieldNames.ConcurTimeStamp is a non-empty constant, so the fresh
                        ' rowversion is copied back on every successful write. Without it, the
                        ' next update would send the old version and fail its WHERE.
                        If FieldNames.ConcurTimeStamp.Length > 0 Then
                            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                        End If
                        ' The audit is written only after the database write succeeded, and before
                        ' AcceptChanges replaces the row's original values with its current ones.
                        SaveRecordAudit(saveAction)
                        ' DataRow.AcceptChanges makes the current values, including the new id and
                        ' rowversion, the row's original values.
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then
                            Broadcast(saveAction, Me.ID)
                        End If
                        ' OldId must follow the saved id, because CreateUpdateDbCommand and
                        ' IsTimeStampCurrent key on OldId, not ID. Clearing mbIsNew makes the next
                        ' save an UPDATE of the row just written.
                        OldId = ID
                        mbIsNew = False
                        methodResult.Result = MethodResultStatus.Success
                    Catch ex As Exception
                        ' Exceptions from building, running or auditing the command become a
                        ' failed result instead of propagating. mbIsNew and OldId keep their
                        ' earlier values in that case, so a retry repeats the same kind of write.
                        methodResult = New MethodResult("Error Saving Online Banking Code", ex)
                    End Try
                    Return methodResult
                End If
        End Select
    End Function

    ''' <summary>
    ''' On the server, each checked id with no record leads to a new blank record saved without a
    ''' broadcast, and each unchecked id with a record is force-deleted without a broadcast. The
    ''' first failed save or delete ends the call with that result, and writes already made before
    ''' it stay in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.UnitTest
                'Details Windows Mode Client (Desktop) Only
                Dim result As New MethodResult
                ' Desktop and unit-test clients pass the whole request to DalvaVanProvider. The
                ' result only tells success apart from FailedValidation, with the provider's text
                ' in ErrorMessage.
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = MethodResultStatus.Success
                Else
                    result.Result = MethodResultStatus.FailedValidation
                End If
                Return result
            Case Else
                Dim parentObjectId As Integer = CType(parentId, Integer)
                Dim filterArgs As FilterArguments
                filterArgs = New FilterArguments
                With filterArgs
                    Dim value As Integer
                    For i As Integer = 0 To checkedValues.Length - 1
                        value = CType(checkedValues(i), Integer)

                        ' The shared FilterArguments is cleared for every id, so each lookup
                        ' starts from an empty filter, and ids of logically deleted records also
                        ' count as existing.
                        .ClearFilterParameters()
                        .Id = value
                        If RecordExists(filterArgs) = False Then
                            ' AddNew replaces mDataRow, so after the loop this object holds the
                            ' last record it created rather than what it held before the call.
                            AddNew()
                            Dim methResult As IMethodResult = SaveRecord(False)
                            If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return methResult
                            End If
                        End If
                    Next
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        value = CType(unCheckedValues(i), Integer)
                        .ClearFilterParameters()
                        .Id = value
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set on this object and not reset afterwards, so
                            ' later deletes through the same instance also run in enforced mode.
                            Me.EnforceDelete = True
                            ' The delete runs with no broadcast and with warnings ignored, so only
                            ' errors stop the loop.
                            Dim methResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return methResult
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


    ''' <summary>
    ''' Chooses the command from mbIsNew but sets parameter directions from bIsInsert. SaveRecord
    ''' passes mbIsNew for both, so there the timestamp parameter is output-only exactly when an
    ''' INSERT is built.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim cmd As System.Data.Common.DbCommand

        If mbIsNew Then  ' Insert Record
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd

    End Function


#Region " CREATE Insert DB Command "

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        ' Build Insert SQL statement
        Dim gSQL As New StringBuilder

        gSQL.Append("INSERT INTO [dbo].[OnlineBankingCode](")

        gSQL.Append("BankingCode")
        gSQL.Append(", OnlineBankingDescription")
        gSQL.Append(", OriginatorName")
        gSQL.Append(", OriginatorPartyParticulars")
        gSQL.Append(", OriginatorPartyCode")
        gSQL.Append(", OriginatorPartyReference")
        gSQL.Append(", OtherPartyParticulars")
        gSQL.Append(", OtherPartyCode")
        gSQL.Append(", OtherPartyReference")
        gSQL.Append(", OriginatorPartyParticularsEnumId")
        gSQL.Append(", OriginatorPartyCodeEnumId")
        gSQL.Append(", OriginatorPartyReferenceEnumId")
        gSQL.Append(", OtherPartyParticularsEnumId")
        gSQL.Append(", OtherPartyCodeEnumId")
        gSQL.Append(", OtherPartyReferenceEnumId")
        gSQL.Append(", DeletedDate")
        gSQL.Append(", Bank")
        gSQL.Append(", Branch")
        gSQL.Append(", AccountNo")
        gSQL.Append(", Suffix")
        gSQL.Append(", AccountName")
        gSQL.Append(") VALUES(")
        gSQL.Append(" @BankingCode")
        gSQL.Append(", @OnlineBankingDescription")
        gSQL.Append(", @OriginatorName")
        gSQL.Append(", @OriginatorPartyParticulars")
        gSQL.Append(", @OriginatorPartyCode")
        gSQL.Append(", @OriginatorPartyReference")
        gSQL.Append(", @OtherPartyParticulars")
        gSQL.Append(", @OtherPartyCode")
        gSQL.Append(", @OtherPartyReference")
        gSQL.Append(", @OriginatorPartyParticularsEnumId")
        gSQL.Append(", @OriginatorPartyCodeEnumId")
        gSQL.Append(", @OriginatorPartyReferenceEnumId")
        gSQL.Append(", @OtherPartyParticularsEnumId")
        gSQL.Append(", @OtherPartyCodeEnumId")
        gSQL.Append(", @OtherPartyReferenceEnumId")
        gSQL.Append(", @DeletedDate")
        gSQL.Append(", @Bank")
        gSQL.Append(", @Branch")
        gSQL.Append(", @AccountNo")
        gSQL.Append(", @Suffix")
        gSQL.Append(", @AccountName")
        ' SCOPE_IDENTITY gives the identity generated in this scope, so the SELECT reads back the
        ' id and rowversion of the row just inserted, not one created by a trigger or another
        ' session.
        gSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OnlineBankingCode] WHERE OnlineBankingCodeId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(gSQL.ToString())

    End Function

#End Region  ' CREATE Insert DB Command


#Region " CREATE Update Db Command "

    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet in the base class. The WHERE pairs the id in
    ''' OldId with the rowversion held since the last read, so the UPDATE changes a row only when
    ''' nobody has written it since.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        ' Build Update SQL statement
        Dim gSQL As New StringBuilder

        gSQL.Append("UPDATE [dbo].[OnlineBankingCode] SET ")

        gSQL.Append(SaveRecordUpdateSQLGet)

        gSQL.Append(" WHERE OnlineBankingCodeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' This SELECT reads the row's new rowversion into @ConcurTimeStamp for SaveRecord to copy
        ' back. When the UPDATE matched nothing, SaveRecord returns on rowsAffected 0 before
        ' reading the output values.
        gSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OnlineBankingCode] WHERE OnlineBankingCodeId=@WhereId")

        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(gSQL.ToString())
        ' WhereId comes from OldId, the id as last opened or saved, so changing ID in mDataRow
        ' does not change which row the UPDATE targets.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand

    End Function

#End Region ' CREATE Update Db Command


    ''' <summary>
    ''' Binds each property to the placeholder of the same name used by the INSERT and the base SET
    ''' list. Values pass through the property getters, so strings arrive trimmed and DeletedDate
    ''' holds EmptyDateValue rather than Nothing.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "BankingCode", DbType.String, BankingCode)
        myDb.AddInParameter(myDbCommand, "OnlineBankingDescription", DbType.String, OnlineBankingDescription)
        myDb.AddInParameter(myDbCommand, "OriginatorName", DbType.String, OriginatorName)
        myDb.AddInParameter(myDbCommand, "OriginatorPartyParticulars", DbType.String, OriginatorPartyParticulars)
        myDb.AddInParameter(myDbCommand, "OriginatorPartyCode", DbType.String, OriginatorPartyCode)
        myDb.AddInParameter(myDbCommand, "OriginatorPartyReference", DbType.String, OriginatorPartyReference)
        myDb.AddInParameter(myDbCommand, "OtherPartyParticulars", DbType.String, OtherPartyParticulars)
        myDb.AddInParameter(myDbCommand, "OtherPartyCode", DbType.String, OtherPartyCode)
        myDb.AddInParameter(myDbCommand, "OtherPartyReference", DbType.String, OtherPartyReference)
        myDb.AddInParameter(myDbCommand, "OriginatorPartyParticularsEnumId", DbType.Int32, OriginatorPartyParticularsEnumId)
        myDb.AddInParameter(myDbCommand, "OriginatorPartyCodeEnumId", DbType.Int32, OriginatorPartyCodeEnumId)
        myDb.AddInParameter(myDbCommand, "OriginatorPartyReferenceEnumId", DbType.Int32, OriginatorPartyReferenceEnumId)
        myDb.AddInParameter(myDbCommand, "OtherPartyParticularsEnumId", DbType.Int32, OtherPartyParticularsEnumId)
        myDb.AddInParameter(myDbCommand, "OtherPartyCodeEnumId", DbType.Int32, OtherPartyCodeEnumId)
        myDb.AddInParameter(myDbCommand, "OtherPartyReferenceEnumId", DbType.Int32, OtherPartyReferenceEnumId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "Bank", DbType.String, Bank)
        myDb.AddInParameter(myDbCommand, "Branch", DbType.String, Branch)
        myDb.AddInParameter(myDbCommand, "AccountNo", DbType.String, AccountNo)
        myDb.AddInParameter(myDbCommand, "Suffix", DbType.String, Suffix)
        myDb.AddInParameter(myDbCommand, "AccountName", DbType.String, AccountName)
        ' The cast requires the command to be a SqlCommand. A command from another ADO.NET
        ' provider would throw InvalidCastException here.
        Dim timeStampParameter As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        If bIsInsert Then
            ' An insert has no earlier rowversion to match, so the parameter only carries the new
            ' value back from the trailing SELECT.
            timeStampParameter.Direction = ParameterDirection.Output
        Else
            ' An update sends the held rowversion for the WHERE match and gets the new one back in
            ' the same parameter.
            timeStampParameter.Direction = ParameterDirection.InputOutput
            timeStampParameter.Value = ConcurTimeStamp
        End If
        ' Both commands fill ReturnId in their trailing SELECT, but SaveRecord reads it only after
        ' an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#Region " Validation Function "

    ''' <summary>
    ''' Returns true if all required fields for the record are present
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)

        ' Collects one error per missing required value instead of stopping at the first, each
        ' keyed by its field name so a caller can attach the message to the right input. Strings
        ' count as missing when null or empty, and enum ids count as missing when 0.
        Dim errorResults As List(Of Torvovia.Interfaces.IValidateRecordResult) = New List(Of Torvovia.Interfaces.IValidateRecordResult)

        ' Setters trim, so a value of only spaces is stored as "" and is caught here as missing.
        If String.IsNullOrEmpty(BankingCode) Then
            errorResults.Add(New ValidateRecordResult(FieldNames.BankingCode, "Banking Code must be specified."))
        End If

        If String.IsNullOrEmpty(OnlineBankingDescription) Then
            errorResults.Add(New ValidateRecordResult(FieldNames.OnlineBankingDescription, "Online Banking Description must be specified."))
        End If

        If String.IsNullOrEmpty(OriginatorName) Then
            errorResults.Add(New ValidateRecordResult(FieldNames.OriginatorName, "Originator Name must be specified."))
        End If

        ' The six enum ids are compared only with 0 in these checks.
        If OriginatorPartyParticularsEnumId = 0 Then
            errorResults.Add(New ValidateRecordResult(FieldNames.OriginatorPartyParticularsEnumId, "Originator Party Particulars Enum must be specified."))
        End If

        If OriginatorPartyCodeEnumId = 0 Then
            errorResults.Add(New ValidateRecordResult(FieldNames.OriginatorPartyCodeEnumId, "Originator Party Code Enum must be specified."))
        End If

        If OriginatorPartyReferenceEnumId = 0 Then
            errorResults.Add(New ValidateRecordResult(FieldNames.OriginatorPartyReferenceEnumId, "Originator Party Reference Enum must be specified."))
        End If

        If OtherPartyParticularsEnumId = 0 Then
            errorResults.Add(New ValidateRecordResult(FieldNames.OtherPartyParticularsEnumId, "Other Party Particulars Enum must be specified."))
        End If

        If OtherPartyCodeEnumId = 0 Then
            errorResults.Add(New ValidateRecordResult(FieldNames.OtherPartyCodeEnumId, "Other Party Code Enum must be specified."))
        End If

        If OtherPartyReferenceEnumId = 0 Then
            errorResults.Add(New ValidateRecordResult(FieldNames.OtherPartyReferenceEnumId, "Other Party Reference Enum must be specified."))
        End If

        If String.IsNullOrEmpty(Bank) Then
            errorResults.Add(New ValidateRecordResult(FieldNames.Bank, "Bank must be specified."))
        End If

        If String.IsNullOrEmpty(Branch) Then
            errorResults.Add(New ValidateRecordResult(FieldNames.Branch, "Branch must be specified."))
        End If

        If String.IsNullOrEmpty(AccountNo) Then
            errorResults.Add(New ValidateRecordResult(FieldNames.AccountNo, "Account No must be specified."))
        End If

        If String.IsNullOrEmpty(Suffix) Then
            errorResults.Add(New ValidateRecordResult(FieldNames.Suffix, "Suffix must be specified."))
        End If

        If String.IsNullOrEmpty(AccountName) Then
            errorResults.Add(New ValidateRecordResult(FieldNames.AccountName, "Account Name must be specified."))
        End If

        Return errorResults

    End Function

    ''' <summary>
    '''    Checks entered field values to determine if there are any issues with entered values,
    '''    which will be violating Foreign Keys, Unique Indexes, or other field requirements.
    ''' </summary>
    ''' <param name="errors">List of Validation Error messages</param>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        ' Adds database-dependent errors to the caller's list rather than returning its own, so
        ' SaveRecord reports them together with the field errors from ValidateRecord.
        Dim filterArgs As FilterArguments

        ' ** Check for unique fields with fields defined in the table

        filterArgs = New FilterArguments
        With filterArgs
            ' Clearing drops the default deleted-date filter, so a logically deleted record with
            ' the same code also blocks the save, which is why the message points to deleted
            ' records.
            .ClearFilterParameters()
            .BankingCode = BankingCode
            ' Excluding the record's own id lets an existing record be saved again with its code
            ' unchanged. A new record has ID 0, so every row holding the code counts. Example:
            ' saving record 7 with code "X" when only record 7 holds "X" counts 0 and passes.
            .Id("<>") = CInt(ID)
            If RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.BankingCode, "A record with this Banking Code already exists." & _
                  "  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With

        ' Optimistic Concurrency Check
        If Not IsTimeStampCurrent() Then
            ' This catches a stale rowversion before any write. The UPDATE's own WHERE still
            ' catches a change made between this check and the write.
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

#End Region  ' Validation Function

#Region " IsTimeStampCurrent, Reactivate functions "

    ''' <summary>
    ''' Compares the held rowversion with the stored one for OldId through the base overload.
    ''' FieldNames.ConcurTimeStamp is a non-empty constant, so the early return below is not taken
    ''' in this class.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        ' Skip test if ConcurTimeStamp field not specified 
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim fa As New FilterArguments
        With fa
            .ClearFilterParameters()
            ' Uses OldId, not ID, so the check targets the row as it was opened even if ID has
            ' been changed since.
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
            Return IsTimeStampCurrent(fa)
        End With

    End Function

#End Region ' IsTimeStampCurrent, Reactivate functions

#Region " Delete Record functions (Not Typically Editable)"

    ''' <summary>
    ''' An id of 0 is refused, and desktop clients delegate to DalvaVanProvider. On the server, the
    ''' record is opened, an already deleted record is skipped, DeleteRecordOK and DeleteChildren
    ''' are run, and then the delete command executes. Only after that are RecordIsDeleted, the
    ''' audit and the broadcast done. Errors come back as results, never as exceptions.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim methResult As IMethodResult

        ' Equals(0) matches only a boxed Integer 0. A Long 0 or the string "0" goes on to
        ' OpenRecord, which converts it to 0 and refuses it there instead.
        If value.Equals(0) Then
            Return New MethodResult(MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " & record where OnlineBankingCodeId has not been specified.")
        ElseIf mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinClient OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.UnitTest Then
            methResult = New MethodResult
            ' EnforceDelete and ignoreWarnings are both passed to the provider, and a successful
            ' delete is broadcast with the id that was passed in.
            If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methResult.ErrorMessage) Then
                If broadCastEvents Then
                    Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                End If
                methResult.Result = MethodResultStatus.Success
            Else
                methResult.Result = MethodResultStatus.FailedValidation
            End If
            Return methResult
        Else
            Try
                ' Opening loads the record to be deleted into mDataRow, replacing whatever this
                ' object held. A missing id ends the call with the open's failure result.
                methResult = OpenRecord(value)
                'Record is already deleted physically or logically.  Neither is required
                If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
                    Return methResult
                ElseIf (Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And Not EnforceDelete Then
                    Return New MethodResult(MethodResultStatus.Success)
                End If

                'Check if the record can be deleted
                methResult = DeleteRecordOK(value, True)
                If methResult.Result <> MethodResultStatus.Success Then
                    Return methResult
                End If

                'Delete the child records
                methResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                If methResult.Result <> MethodResultStatus.Success Then
                    Return methResult
                End If

                Dim filterArgs As New FilterArguments
                With filterArgs
                    .ClearFilterParameters()
                    ' Only the id is set on a cleared filter, so the delete command matches the
                    ' one row even when it is logically deleted.
                    .Id = CInt(value)


                    Using cmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)

                        ' The affected-row count is not read, so the steps below run whether or
                        ' not the command removed a row.
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                    End Using
                End With

                ' RecordIsDeleted and the audit are set only after the delete command ran without
                ' throwing.
                RecordIsDeleted = True
                DeleteRecordAudit()

                If broadCastEvents Then
                    Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                End If
                Return New MethodResult(MethodResultStatus.Success)
            Catch ex As Exception
                ' SQL exceptions with this error number are reported with the foreign-key text built
                ' by CoreApplication. Every other exception gets the general delete error text,
                ' and in both cases the exception is returned, not thrown.
                If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                Else
                    Return New MethodResult("Error Deleting 'Online Banking Code' Record: " & ex.Message, ex)
                End If
            End Try
        End If

    End Function

    ''' <summary>
    ''' Desktop clients get the provider's verdict with its error and warning texts. The server
    ''' branch checks, in order: an error message fails the call, ignoreWarnings passes it, a
    ''' warning message returns the result as it stands, and otherwise it succeeds.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        Dim methodResult As New MethodResult(MethodResultStatus.Failure)

        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WinClient OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.UnitTest Then
            If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
                methodResult.Result = MethodResultStatus.Success
            Else
                methodResult.Result = MethodResultStatus.Failure
            End If
            Return methodResult
        Else

            Dim sName As String = Me.ClassNameAsWords()
            If Len(methodResult.ErrorMessage) > 0 Then
                ' The checks run against the result created at the top of the method, which this
                ' branch does not fill with any message of its own.
                Return methodResult
            ElseIf ignoreWarnings Then
                Return New MethodResult(MethodResultStatus.Success)
            ElseIf Len(methodResult.WarningMessage) > 0 Then
                Return methodResult
            Else
                methodResult.Result = MethodResultStatus.Success
                Return methodResult
            End If
        End If
    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New OnlineBankingCode(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    '''   Permanently delete all records (Use with care)
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' No ClearFilterParameters call is made, so the fresh FilterArguments still carries its
        ' default deleted-date parameter. The delete therefore covers what that default admits,
        ' with no broadcast and no ignoring of warnings.
        Dim filterArgs As FilterArguments = New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    '''   Delete any child records
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try


            ' There are no child tables to clear, so the method reports Success. Any child deletes
            ' added here would run inside this Try and turn exceptions into a failed result.
            Return New MethodResult(MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Online Banking Code", ex)
        End Try
    End Function

    ''' <summary>
    ''' With EnforceDelete set, the default deleted-date parameter is cleared so logically deleted
    ''' rows match too; otherwise the constructor's default stays in the filter. The function name
    ''' doubles as its return variable.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        GetDeleteFilterArguments = New FilterArguments
        If Me.EnforceDelete Then
            GetDeleteFilterArguments.ClearFilterParameters()
        End If
    End Function

    ''' <summary>
    ''' Deletes every record that references the given enum id, with the deleted-date handling
    ''' chosen by GetDeleteFilterArguments, and returns the base method's result.
    ''' </summary>
    Public Function DeleteRecordsByOriginatorPartyParticularsEnumId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.OriginatorPartyParticularsEnumId = value
        DeleteRecordsByOriginatorPartyParticularsEnumId = DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Same as the method above, keyed on OriginatorPartyCodeEnumId.
    ''' </summary>
    Public Function DeleteRecordsByOriginatorPartyCodeEnumId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.OriginatorPartyCodeEnumId = value
        DeleteRecordsByOriginatorPartyCodeEnumId = DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Same bulk delete, for records whose OriginatorPartyReferenceEnumId equals value.
    ''' </summary>
    Public Function DeleteRecordsByOriginatorPartyReferenceEnumId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.OriginatorPartyReferenceEnumId = value
        DeleteRecordsByOriginatorPartyReferenceEnumId = DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Same bulk delete, for records whose OtherPartyParticularsEnumId equals value.
    ''' </summary>
    Public Function DeleteRecordsByOtherPartyParticularsEnumId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.OtherPartyParticularsEnumId = value
        DeleteRecordsByOtherPartyParticularsEnumId = DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Same bulk delete, keyed on OtherPartyCodeEnumId.
    ''' </summary>
    Public Function DeleteRecordsByOtherPartyCodeEnumId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.OtherPartyCodeEnumId = value
        DeleteRecordsByOtherPartyCodeEnumId = DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Same bulk delete, keyed on OtherPartyReferenceEnumId.
    ''' </summary>
    Public Function DeleteRecordsByOtherPartyReferenceEnumId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.OtherPartyReferenceEnumId = value
        DeleteRecordsByOtherPartyReferenceEnumId = DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Works on a separate instance, so this object's row and state are left untouched. It opens
    ''' the record, clears DeletedDate, saves it through the full validation path, and then hands
    ''' child reactivation a cutoff one minute before the old deletion time. Any failure throws
    ''' ApplicationException with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If FieldNames.DeletedDate.Length <> 0 Then

            'checks if the table has a DeletedDate field
            Dim dat As New OnlineBankingCode(mSysArgs, mDbTransaction)
            Dim methResult As IMethodResult = dat.OpenRecord(value)
            If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(methResult.ErrorMessage)
            End If
            ' The cutoff is read before the next line clears DeletedDate, because afterwards the
            ' original date is gone. A record deleted at 10:30 gives a cutoff of 10:29.
            Dim originalDeletedDate As Date = dat.DeletedDate.AddMinutes(-1)
            dat.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            ' SaveRecord validates like any other save, so reactivation fails if another record
            ' holds the same BankingCode or the rowversion has moved on.
            methResult = dat.SaveRecord()
            If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(methResult.ErrorMessage)
            End If
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    ''' <summary>
    ''' There are no child records to reactivate for this class, so originalDeletedDate goes unused
    ''' here.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As Date)

    End Sub

#End Region  ' Delete Record functions (Not Typically Editable)

#Region " List/Fetch Functions "

    ''' <summary>
    '''   List all records as OnlineBankingCode business objects
    ''' </summary>
    Public Function OnlineBankingCodes() As IQueryable(Of OnlineBankingCode)
        ' A new FilterArguments keeps its default deleted-date parameter, so the list is limited
        ' by that default rather than covering every row.
        Return OnlineBankingCodes(New FilterArguments)
    End Function

    ''' <summary>
    '''   Provide the means for other List functions in this class
    '''   to access one or more records from the database and
    '''   return the record(s) as either a List of OnlineBankingCode
    '''   business objects or as one or more records in a DataTable
    ''' </summary>
    Private Function OnlineBankingCodes(filterArgs As IFilterArguments) As IQueryable(Of OnlineBankingCode)
        ' Runs the full-column SELECT with the given filter and no ordering, and loads each row
        ' into its own OnlineBankingCode through OpenRecordByDataRow, sharing mSysArgs and the
        ' transaction. The array is turned into an IQueryable, so any LINQ applied afterwards runs
        ' in memory over objects already loaded.
        Dim recordList As List(Of OnlineBankingCode) = New List(Of OnlineBankingCode)
        Dim sqlStatement As String
        sqlStatement = "SELECT " & _
            " OnlineBankingCodeId" & _
            ", BankingCode" & _
            ", OnlineBankingDescription" & _
            ", OriginatorName" & _
            ", OriginatorPartyParticulars" & _
            ", OriginatorPartyCode" & _
            ", OriginatorPartyReference" & _
            ", OtherPartyParticulars" & _
            ", OtherPartyCode" & _
            ", OtherPartyReference" & _
            ", OriginatorPartyParticularsEnumId" & _
            ", OriginatorPartyCodeEnumId" & _
            ", OriginatorPartyReferenceEnumId" & _
            ", OtherPartyParticularsEnumId" & _
            ", OtherPartyCodeEnumId" & _
            ", OtherPartyReferenceEnumId" & _
            ", DeletedDate" & _
            ", CreatedDateTime" & _
            ", ConcurTimeStamp" & _
            ", Bank" & _
            ", Branch" & _
            ", AccountNo" & _
            ", Suffix" & _
            ", AccountName" & _
            " FROM [dbo].[OnlineBankingCode]"

        Dim dataTable As System.Data.DataTable
        Using cmd As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs,
            sqlStatement, "")
            dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        Dim datRow As System.Data.DataRow
        For Each datRow In dataTable.Rows
            Dim data As New OnlineBankingCode(mSysArgs, mDbTransaction)
            data.OpenRecordByDataRow(datRow)
            recordList.Add(data)
        Next
        Return recordList.ToArray().AsQueryable

    End Function

    ''' <summary>
    '''   List records as a Data Table
    ''' </summary>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        ' A new FilterArguments keeps the default deleted-date parameter, so the parameterless
        ' list is filtered by it.
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Desktop clients get the provider's table. The server branch adds a WHERE built from
    ''' filterArgs to LIST_SQL and sorts by originator name.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.UnitTest
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sqlColumns As String
                Dim orderBy As String
                Dim completeSql As String

                ' Only an empty OptionalStringArgument is supported. VB string comparison treats
                ' Nothing as equal to "", so Nothing also selects the default query, and any other
                ' value throws SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sqlColumns = LIST_SQL
                        orderBy = LIST_SQL_ORDER_BY
                        completeSql = ""

                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE clause is built only from the filter's parameters, so the deleted-date
                ' default and any property filters set by callers all end up here.
                Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)
                Dim dataTable As System.Data.DataTable
                Using cmd As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs,
                    sqlColumns, whereSQL, orderBy, completeSql)
                    dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
                Return dataTable
        End Select

    End Function

    ''' <summary>
    '''   Returns a DataTable for Combo Box control
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        ' A new FilterArguments keeps the default deleted-date parameter, so the combo list is
        ' limited by it.
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    '''   Returns a DataTable for Combo Box control
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        ' Returns an ID column and a Banking Code column sorted by banking code, with the WHERE
        ' built from filterArgs. The select and sort text go to the base overload to run.
        Dim completeSqlSql, orderBySql, selectSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                completeSqlSql = ""
                orderBySql = ""
                selectSql = "SELECT " & _
                    " [dbo].[OnlineBankingCode].OnlineBankingCodeId As [ID]" & _
                    ", [dbo].[OnlineBankingCode].BankingCode AS [Banking Code]" & _
                    " FROM [dbo].[OnlineBankingCode]"
                ' This replaces the empty orderBySql set just above, so the combo list is always
                ' sorted by banking code in ascending order.
                orderBySql = " ORDER BY [dbo].[OnlineBankingCode].BankingCode ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, completeSqlSql)
    End Function

    Public Overridable Function FetchListTestUnique(datTable As System.Data.DataTable, row As System.Data.DataRow) As Boolean

        ' BankingCode is the only unique key, matching the database check in
        ' ValidateRecordUsingDatabase.
        Dim uniqueFields() As String = {"BankingCode"}
        ' The names pass through GetMappedFieldNames, and the mapped names are what
        ' IsRecordUniqueInDataTable compares within datTable.
        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)

    End Function

    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        ' Passing an empty ORDER BY leaves the row order to the database.
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object

        ' A Nothing filter becomes a new FilterArguments, so it also carries the default
        ' deleted-date parameter.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim completeSql, SelectSql, whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                completeSql = ""
                ' Joins the OnlineBankingCodeVariableEnum table six times, once per enum id, under
                ' the aliases _1 to _5 for all but the first, and shows each enum's code under a
                ' readable column name. Because every join is an INNER JOIN, a record whose enum
                ' id matches no enum row, for example -1, is left out of the result.
                SelectSql = "SELECT" & _
                  " [dbo].[OnlineBankingCode].OnlineBankingCodeId AS [ID]" & _
                  ", [dbo].[OnlineBankingCode].BankingCode AS [Banking Code]" & _
                  ", [dbo].[OnlineBankingCode].OnlineBankingDescription AS [Online Banking Description]" & _
                  ", [dbo].[OnlineBankingCode].OriginatorName AS [Originator Name]" & _
                  ", [dbo].[OnlineBankingCode].OriginatorPartyParticulars AS [Originator Party Particulars]" & _
                  ", [dbo].[OnlineBankingCode].OriginatorPartyCode AS [Originator Party Code]" & _
                  ", [dbo].[OnlineBankingCode].OriginatorPartyReference AS [Originator Party Reference]" & _
                  ", [dbo].[OnlineBankingCode].OtherPartyParticulars AS [Other Party Particulars]" & _
                  ", [dbo].[OnlineBankingCode].OtherPartyCode AS [Other Party Code]" & _
                  ", [dbo].[OnlineBankingCode].OtherPartyReference AS [Other Party Reference]" & _
                  ", [dbo].[OnlineBankingCodeVariableEnum].OnlineBankingCodeVariableEnumId" & _
                  ", [dbo].[OnlineBankingCodeVariableEnum].OnlineBankingCodeVariableEnumCode AS [Originator Party Particulars Enum]" & _
                  ", OnlineBankingCodeVariableEnum_1.OnlineBankingCodeVariableEnumId AS OriginatorPartyCodeEnumId" & _
                  ", OnlineBankingCodeVariableEnum_1.OnlineBankingCodeVariableEnumCode AS [Originator Party Code Enum]" & _
                  ", OnlineBankingCodeVariableEnum_2.OnlineBankingCodeVariableEnumId AS OriginatorPartyReferenceEnumId" & _
                  ", OnlineBankingCodeVariableEnum_2.OnlineBankingCodeVariableEnumCode AS [Originator Party Reference Enum]" & _
                  ", OnlineBankingCodeVariableEnum_3.OnlineBankingCodeVariableEnumId AS OtherPartyParticularsEnumId" & _
                  ", OnlineBankingCodeVariableEnum_3.OnlineBankingCodeVariableEnumCode AS [Other Party Particulars Enum]" & _
                  ", OnlineBankingCodeVariableEnum_4.OnlineBankingCodeVariableEnumId AS OtherPartyCodeEnumId" & _
                  ", OnlineBankingCodeVariableEnum_4.OnlineBankingCodeVariableEnumCode AS [Other Party Code Enum]" & _
                  ", OnlineBankingCodeVariableEnum_5.OnlineBankingCodeVariableEnumId AS OtherPartyReferenceEnumId" & _
                  ", OnlineBankingCodeVariableEnum_5.OnlineBankingCodeVariableEnumCode AS [Other Party Reference Enum]" & _
                  ", [dbo].[OnlineBankingCode].DeletedDate AS [Deleted Date]" & _
                  ", [dbo].[OnlineBankingCode].ConcurTimeStamp AS [Concur Time Stamp]" & _
                  ", [dbo].[OnlineBankingCode].Bank AS [Bank]" & _
                  ", [dbo].[OnlineBankingCode].Branch AS [Branch]" & _
                  ", [dbo].[OnlineBankingCode].AccountNo AS [Account No]" & _
                  ", [dbo].[OnlineBankingCode].Suffix AS [Suffix]" & _
                  ", [dbo].[OnlineBankingCode].AccountName AS [Account Name]" & _
                  " FROM [dbo].[OnlineBankingCode] " & _
                  " INNER JOIN dbo.[OnlineBankingCodeVariableEnum] ON [dbo].[OnlineBankingCode].[OriginatorPartyParticularsEnumId] = dbo.[OnlineBankingCodeVariableEnum].[OnlineBankingCodeVariableEnumId]" & _
                  " INNER JOIN dbo.[OnlineBankingCodeVariableEnum] AS OnlineBankingCodeVariableEnum_1 ON [dbo].[OnlineBankingCode].[OriginatorPartyCodeEnumId] = OnlineBankingCodeVariableEnum_1.[OnlineBankingCodeVariableEnumId]" & _
                  " INNER JOIN dbo.[OnlineBankingCodeVariableEnum] AS OnlineBankingCodeVariableEnum_2 ON [dbo].[OnlineBankingCode].[OriginatorPartyReferenceEnumId] = OnlineBankingCodeVariableEnum_2.[OnlineBankingCodeVariableEnumId]" & _
                  " INNER JOIN dbo.[OnlineBankingCodeVariableEnum] AS OnlineBankingCodeVariableEnum_3 ON [dbo].[OnlineBankingCode].[OtherPartyParticularsEnumId] = OnlineBankingCodeVariableEnum_3.[OnlineBankingCodeVariableEnumId]" & _
                  " INNER JOIN dbo.[OnlineBankingCodeVariableEnum] AS OnlineBankingCodeVariableEnum_4 ON [dbo].[OnlineBankingCode].[OtherPartyCodeEnumId] = OnlineBankingCodeVariableEnum_4.[OnlineBankingCodeVariableEnumId]" & _
                  " INNER JOIN dbo.[OnlineBankingCodeVariableEnum] AS OnlineBankingCodeVariableEnum_5 ON [dbo].[OnlineBankingCode].[OtherPartyReferenceEnumId] = OnlineBankingCodeVariableEnum_5.[OnlineBankingCodeVariableEnumId]"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Data.CreateWhereFromArrayList(filterArgs)
        ' Builds the WHERE from the same filter and passes the pieces to the base FetchList, which
        ' returns an Object the caller must cast.
        Return FetchList(filterArgs, SelectSql, whereSql, orderBySql, completeSql)
    End Function

    ''' <summary>
    ''' Desktop clients delegate to the provider. On the server, no fetch name is handled, so every
    ''' name reaches the Case Else and throws SystemException naming the class.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.UnitTest
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Desktop clients delegate to the provider. On the server, no method name is handled, so the
    ''' call returns False with an explanatory errmsg instead of throwing.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.UnitTest
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>Perfoms a generic operation on this object, given a string input, will return a boolean and a string to communitate back to the user</summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        ' Same shape as the string overload: the provider handles desktop clients, and the server
        ' returns False with an explanatory errMsg for any fetch name.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClient, ISystemArguments.ClientTypeIndex.UnitTest
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' List records within the OnlineBankingCode table as a List(Of OnlineBankingCode)
    ''' </summary>
    Public Overloads Function ListAsOnlineBankingCodes() As List(Of OnlineBankingCode)
        ' Passes Nothing rather than a new FilterArguments, unlike OnlineBankingCodes(), so no
        ' default deleted-date parameter is created here. How Nothing is treated is left to
        ' Data.CreateCommand.
        Return ListAsOnlineBankingCodes(Nothing)
    End Function

    ''' <summary>
    '''   Provide the means for other List functions in this class
    '''   to access one or more records from the database and
    '''   return the record(s) as either a List of OnlineBankingCode
    '''   business objects or as one or more records in a DataTable
    ''' </summary>
    Private Overloads Function ListAsOnlineBankingCodes(filterArgs As IFilterArguments) As List(Of OnlineBankingCode)
        ' The function name serves as the result list. Rows are loaded one object each, as in
        ' OnlineBankingCodes, but returned as a List rather than an IQueryable.
        ListAsOnlineBankingCodes = New List(Of OnlineBankingCode)
        Dim sqlStatement As String
        sqlStatement = "SELECT " & _
            " OnlineBankingCodeId" & _
            ", BankingCode" & _
            ", OnlineBankingDescription" & _
            ", OriginatorName" & _
            ", OriginatorPartyParticulars" & _
            ", OriginatorPartyCode" & _
            ", OriginatorPartyReference" & _
            ", OtherPartyParticulars" & _
            ", OtherPartyCode" & _
            ", OtherPartyReference" & _
            ", OriginatorPartyParticularsEnumId" & _
            ", OriginatorPartyCodeEnumId" & _
            ", OriginatorPartyReferenceEnumId" & _
            ", OtherPartyParticularsEnumId" & _
            ", OtherPartyCodeEnumId" & _
            ", OtherPartyReferenceEnumId" & _
            ", DeletedDate" & _
            ", CreatedDateTime" & _
            ", ConcurTimeStamp" & _
            ", Bank" & _
            ", Branch" & _
            ", AccountNo" & _
            ", Suffix" & _
            ", AccountName" & _
            " FROM [dbo].[OnlineBankingCode]"

        Dim dataTable As System.Data.DataTable
        Using cmd As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlStatement, "") 'No Order
            dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each datRow As System.Data.DataRow In dataTable.Rows
            Dim data As New OnlineBankingCode(mSysArgs, mDbTransaction)
            data.OpenRecordByDataRow(datRow)
            ListAsOnlineBankingCodes.Add(data)
        Next

    End Function

    ''' <summary>
    ''' Records referencing the given OriginatorPartyParticularsEnumId whose DeletedDate is on or
    ''' after deletedDate, added to a FilterArguments that already holds the default deleted-date
    ''' parameter. A record deleted the day before deletedDate is left out.
    ''' </summary>
    Public Function OnlineBankingCodesByOriginatorPartyParticularsEnumId(value As Integer, deletedDate As Date) As IQueryable(Of OnlineBankingCode)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OriginatorPartyParticularsEnumId = value
        Return OnlineBankingCodes(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter as above, returned as the LIST_SQL DataTable with its display aliases.
    ''' </summary>
    Public Function ListAsDataTableByOriginatorPartyParticularsEnumId(value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OriginatorPartyParticularsEnumId = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter, returned as a List of loaded OnlineBankingCode objects.
    ''' </summary>
    Public Function ListAsOnlineBankingCodesByOriginatorPartyParticularsEnumId(value As Integer, deletedDate As Date) As List(Of OnlineBankingCode)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OriginatorPartyParticularsEnumId = value
        Return ListAsOnlineBankingCodes(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter, returned as the two-column combo table sorted by banking code.
    ''' </summary>
    Public Function FetchListForComboControlByOriginatorPartyParticularsEnumId(value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OriginatorPartyParticularsEnumId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Records referencing the given OriginatorPartyCodeEnumId with DeletedDate on or after
    ''' deletedDate, returned as an in-memory IQueryable.
    ''' </summary>
    Public Function OnlineBankingCodesByOriginatorPartyCodeEnumId(value As Integer, deletedDate As Date) As IQueryable(Of OnlineBankingCode)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OriginatorPartyCodeEnumId = value
        Return OnlineBankingCodes(filterArgs)
    End Function

    ''' <summary>
    ''' DataTable form of the OriginatorPartyCodeEnumId lookup. On desktop clients, the provider
    ''' runs it.
    ''' </summary>
    Public Function ListAsDataTableByOriginatorPartyCodeEnumId(value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OriginatorPartyCodeEnumId = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' List form of the OriginatorPartyCodeEnumId lookup.
    ''' </summary>
    Public Function ListAsOnlineBankingCodesByOriginatorPartyCodeEnumId(value As Integer, deletedDate As Date) As List(Of OnlineBankingCode)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OriginatorPartyCodeEnumId = value
        Return ListAsOnlineBankingCodes(filterArgs)
    End Function

    ''' <summary>
    ''' Combo form of the OriginatorPartyCodeEnumId lookup.
    ''' </summary>
    Public Function FetchListForComboControlByOriginatorPartyCodeEnumId(value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OriginatorPartyCodeEnumId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Records referencing the given OriginatorPartyReferenceEnumId with DeletedDate on or after
    ''' deletedDate, as an in-memory IQueryable.
    ''' </summary>
    Public Function OnlineBankingCodesByOriginatorPartyReferenceEnumId(value As Integer, deletedDate As Date) As IQueryable(Of OnlineBankingCode)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OriginatorPartyReferenceEnumId = value
        Return OnlineBankingCodes(filterArgs)
    End Function

    ''' <summary>
    ''' DataTable form of the OriginatorPartyReferenceEnumId lookup.
    ''' </summary>
    Public Function ListAsDataTableByOriginatorPartyReferenceEnumId(value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OriginatorPartyReferenceEnumId = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' List form of the OriginatorPartyReferenceEnumId lookup.
    ''' </summary>
    Public Function ListAsOnlineBankingCodesByOriginatorPartyReferenceEnumId(value As Integer, deletedDate As Date) As List(Of OnlineBankingCode)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OriginatorPartyReferenceEnumId = value
        Return ListAsOnlineBankingCodes(filterArgs)
    End Function

    ''' <summary>
    ''' Combo form of the OriginatorPartyReferenceEnumId lookup.
    ''' </summary>
    Public Function FetchListForComboControlByOriginatorPartyReferenceEnumId(value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OriginatorPartyReferenceEnumId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Records referencing the given OtherPartyParticularsEnumId with DeletedDate on or after
    ''' deletedDate, as an in-memory IQueryable.
    ''' </summary>
    Public Function OnlineBankingCodesByOtherPartyParticularsEnumId(value As Integer, deletedDate As Date) As IQueryable(Of OnlineBankingCode)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OtherPartyParticularsEnumId = value
        Return OnlineBankingCodes(filterArgs)
    End Function

    ''' <summary>
    ''' DataTable form of the OtherPartyParticularsEnumId lookup.
    ''' </summary>
    Public Function ListAsDataTableByOtherPartyParticularsEnumId(value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OtherPartyParticularsEnumId = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' List form of the OtherPartyParticularsEnumId lookup.
    ''' </summary>
    Public Function ListAsOnlineBankingCodesByOtherPartyParticularsEnumId(value As Integer, deletedDate As Date) As List(Of OnlineBankingCode)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OtherPartyParticularsEnumId = value
        Return ListAsOnlineBankingCodes(filterArgs)
    End Function

    ''' <summary>
    ''' Combo form of the OtherPartyParticularsEnumId lookup.
    ''' </summary>
    Public Function FetchListForComboControlByOtherPartyParticularsEnumId(value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OtherPartyParticularsEnumId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Records referencing the given OtherPartyCodeEnumId with DeletedDate on or after deletedDate,
    ''' as an in-memory IQueryable.
    ''' </summary>
    Public Function OnlineBankingCodesByOtherPartyCodeEnumId(value As Integer, deletedDate As Date) As IQueryable(Of OnlineBankingCode)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OtherPartyCodeEnumId = value
        Return OnlineBankingCodes(filterArgs)
    End Function

    ''' <summary>
    ''' DataTable form of the OtherPartyCodeEnumId lookup.
    ''' </summary>
    Public Function ListAsDataTableByOtherPartyCodeEnumId(value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OtherPartyCodeEnumId = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' List form of the OtherPartyCodeEnumId lookup.
    ''' </summary>
    Public Function ListAsOnlineBankingCodesByOtherPartyCodeEnumId(value As Integer, deletedDate As Date) As List(Of OnlineBankingCode)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OtherPartyCodeEnumId = value
        Return ListAsOnlineBankingCodes(filterArgs)
    End Function

    ''' <summary>
    ''' Combo form of the OtherPartyCodeEnumId lookup.
    ''' </summary>
    Public Function FetchListForComboControlByOtherPartyCodeEnumId(value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OtherPartyCodeEnumId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Records referencing the given OtherPartyReferenceEnumId with DeletedDate on or after
    ''' deletedDate, as an in-memory IQueryable.
    ''' </summary>
    Public Function OnlineBankingCodesByOtherPartyReferenceEnumId(value As Integer, deletedDate As Date) As IQueryable(Of OnlineBankingCode)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OtherPartyReferenceEnumId = value
        Return OnlineBankingCodes(filterArgs)
    End Function

    ''' <summary>
    ''' DataTable form of the OtherPartyReferenceEnumId lookup.
    ''' </summary>
    Public Function ListAsDataTableByOtherPartyReferenceEnumId(value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OtherPartyReferenceEnumId = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' List form of the OtherPartyReferenceEnumId lookup.
    ''' </summary>
    Public Function ListAsOnlineBankingCodesByOtherPartyReferenceEnumId(value As Integer, deletedDate As Date) As List(Of OnlineBankingCode)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OtherPartyReferenceEnumId = value
        Return ListAsOnlineBankingCodes(filterArgs)
    End Function

    ''' <summary>
    ''' Combo form of the OtherPartyReferenceEnumId lookup.
    ''' </summary>
    Public Function FetchListForComboControlByOtherPartyReferenceEnumId(value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OtherPartyReferenceEnumId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Filters only on DeletedDate being on or after value, with no enum id condition.
    ''' </summary>
    Public Function OnlineBankingCodesByDeletedDate(value As Date) As IQueryable(Of OnlineBankingCode)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return OnlineBankingCodes(filterArgs)
    End Function


    ''' <summary>
    ''' DataTable form of the deleted-date filter.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' List form of the deleted-date filter.
    ''' </summary>
    Public Function ListAsOnlineBankingCodesByDeletedDate(value As Date) As List(Of OnlineBankingCode)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsOnlineBankingCodes(filterArgs)
    End Function

    ''' <summary>
    ''' Combo form of the deleted-date filter.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region  ' List Function

#Region " Record Count Functions "

    ''' <summary>
    ''' Counts records referencing the given OriginatorPartyParticularsEnumId with DeletedDate on or
    ''' after deletedDate, without loading them.
    ''' </summary>
    Public Function RecordCountByOriginatorPartyParticularsEnumId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OriginatorPartyParticularsEnumId = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Count of records referencing the given OriginatorPartyCodeEnumId, with the same deleted-date
    ''' condition.
    ''' </summary>
    Public Function RecordCountByOriginatorPartyCodeEnumId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OriginatorPartyCodeEnumId = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Count of records referencing the given OriginatorPartyReferenceEnumId, with the same
    ''' deleted-date condition.
    ''' </summary>
    Public Function RecordCountByOriginatorPartyReferenceEnumId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OriginatorPartyReferenceEnumId = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Count of records referencing the given OtherPartyParticularsEnumId, with the same
    ''' deleted-date condition.
    ''' </summary>
    Public Function RecordCountByOtherPartyParticularsEnumId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OtherPartyParticularsEnumId = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Count of records referencing the given OtherPartyCodeEnumId, with the same deleted-date
    ''' condition.
    ''' </summary>
    Public Function RecordCountByOtherPartyCodeEnumId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OtherPartyCodeEnumId = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Count of records referencing the given OtherPartyReferenceEnumId, with the same deleted-date
    ''' condition.
    ''' </summary>
    Public Function RecordCountByOtherPartyReferenceEnumId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OtherPartyReferenceEnumId = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Count of records whose DeletedDate is on or after value.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region  ' Record Count Functions


#Region " Constructors "

#Region "   Constructor - New "

    ''' <summary>
    ''' Each constructor overload defers to the matching base constructor. NewCommon below holds the
    ''' setup specific to this class.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' The base setup runs first, and then the readable class name and the use of the DeletedDate
    ''' column are set for this class.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region  ' Constructor - New 

#End Region  ' Constructors

#Region " Get OpenRecord Select "

    ''' <summary>
    ''' Selects the same columns in the same order as FieldNames.OpenRecordSelect and the two list
    ''' queries, with no WHERE or ORDER BY of its own.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT " & _
            " OnlineBankingCodeId" & _
            ", BankingCode" & _
            ", OnlineBankingDescription" & _
            ", OriginatorName" & _
            ", OriginatorPartyParticulars" & _
            ", OriginatorPartyCode" & _
            ", OriginatorPartyReference" & _
            ", OtherPartyParticulars" & _
            ", OtherPartyCode" & _
            ", OtherPartyReference" & _
            ", OriginatorPartyParticularsEnumId" & _
            ", OriginatorPartyCodeEnumId" & _
            ", OriginatorPartyReferenceEnumId" & _
            ", OtherPartyParticularsEnumId" & _
            ", OtherPartyCodeEnumId" & _
            ", OtherPartyReferenceEnumId" & _
            ", DeletedDate" & _
            ", CreatedDateTime" & _
            ", ConcurTimeStamp" & _
            ", Bank" & _
            ", Branch" & _
            ", AccountNo" & _
            ", Suffix" & _
            ", AccountName" & _
            " FROM [dbo].[OnlineBankingCode]"
    End Function

#End Region ' Get OpenRecord Select

#Region " Get/Set RecordData "

    ''' <summary>
    ''' The getter turns the current row into a dictionary. The setter applies a dictionary to the
    ''' row and then rebuilds OldId, mbIsNew and RecordIsDeleted from the copied values.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' NewData supplies a row when none exists yet, so a dictionary can be applied to a
            ' freshly constructed object.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' These three are derived only after the copy, so they reflect the incoming data. An
            ' id of 12 gives OldId 12 and an UPDATE on the next save, while an id of 0 gives an
            ' INSERT. A DeletedDate other than EmptyDateValue marks the record deleted.
            OldId = ID
            mbIsNew = CType(mDataRow("OnlineBankingCodeId"), Integer) = 0
            RecordIsDeleted = Not DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        End Set
    End Property

#End Region ' Get/Set RecordData

#Region " DataTableInit "

    ''' <summary>
    ''' Column defaults set here are what a new row starts with: 0 for the id, "" for strings, -1
    ''' for the six enum ids, EmptyDateValue for DeletedDate and Nothing for ConcurTimeStamp.
    ''' CreatedDateTime gets no default.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        ' This method will setup the fields within the mDataTable object
        ' which will be used to perform FetchList, which acts as the template
        ' for all other SELECTs.

        mDataTable = New System.Data.DataTable
        With mDataTable
            Dim dataColumn As System.Data.DataColumn

            dataColumn = New System.Data.DataColumn(FieldNames.OnlineBankingCodeId, GetType(System.Int32))
            ' A new row's id of 0 is what OpenRecord refuses and RecordData reads as a new record.
            dataColumn.DefaultValue = 0
            .Columns.Add(dataColumn)

            dataColumn = New System.Data.DataColumn(FieldNames.BankingCode, GetType(System.String))
            dataColumn.DefaultValue = ""
            .Columns.Add(dataColumn)

            dataColumn = New System.Data.DataColumn(FieldNames.OnlineBankingDescription, GetType(System.String))
            dataColumn.DefaultValue = ""
            .Columns.Add(dataColumn)

            dataColumn = New System.Data.DataColumn(FieldNames.OriginatorName, GetType(System.String))
            dataColumn.DefaultValue = ""
            .Columns.Add(dataColumn)

            dataColumn = New System.Data.DataColumn(FieldNames.OriginatorPartyParticulars, GetType(System.String))
            dataColumn.DefaultValue = ""
            .Columns.Add(dataColumn)

            dataColumn = New System.Data.DataColumn(FieldNames.OriginatorPartyCode, GetType(System.String))
            dataColumn.DefaultValue = ""
            .Columns.Add(dataColumn)

            dataColumn = New System.Data.DataColumn(FieldNames.OriginatorPartyReference, GetType(System.String))
            dataColumn.DefaultValue = ""
            .Columns.Add(dataColumn)

            dataColumn = New System.Data.DataColumn(FieldNames.OtherPartyParticulars, GetType(System.String))
            dataColumn.DefaultValue = ""
            .Columns.Add(dataColumn)

            dataColumn = New System.Data.DataColumn(FieldNames.OtherPartyCode, GetType(System.String))
            dataColumn.DefaultValue = ""
            .Columns.Add(dataColumn)

            dataColumn = New System.Data.DataColumn(FieldNames.OtherPartyReference, GetType(System.String))
            dataColumn.DefaultValue = ""
            .Columns.Add(dataColumn)

            dataColumn = New System.Data.DataColumn(FieldNames.OriginatorPartyParticularsEnumId, GetType(System.Int32))
            ' -1 is the value the lazy enum properties treat as having no related record, so a
            ' fresh row's enum object is blank until a real id is set.
            dataColumn.DefaultValue = -1
            .Columns.Add(dataColumn)

            dataColumn = New System.Data.DataColumn(FieldNames.OriginatorPartyCodeEnumId, GetType(System.Int32))
            dataColumn.DefaultValue = -1
            .Columns.Add(dataColumn)

            dataColumn = New System.Data.DataColumn(FieldNames.OriginatorPartyReferenceEnumId, GetType(System.Int32))
            dataColumn.DefaultValue = -1
            .Columns.Add(dataColumn)

            dataColumn = New System.Data.DataColumn(FieldNames.OtherPartyParticularsEnumId, GetType(System.Int32))
            dataColumn.DefaultValue = -1
            .Columns.Add(dataColumn)

            dataColumn = New System.Data.DataColumn(FieldNames.OtherPartyCodeEnumId, GetType(System.Int32))
            dataColumn.DefaultValue = -1
            .Columns.Add(dataColumn)

            dataColumn = New System.Data.DataColumn(FieldNames.OtherPartyReferenceEnumId, GetType(System.Int32))
            dataColumn.DefaultValue = -1
            .Columns.Add(dataColumn)

            dataColumn = New System.Data.DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            ' Starting from EmptyDateValue means a new row counts as active under the DeletedDate
            ' setter's rule.
            dataColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(dataColumn)

            ' Left without a default, so the CreatedDateTime getter can read DBNull and return
            ' Nothing for rows that AddNew did not prepare.
            dataColumn = New System.Data.DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            .Columns.Add(dataColumn)

            dataColumn = New System.Data.DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            dataColumn.DefaultValue = Nothing
            .Columns.Add(dataColumn)

            dataColumn = New System.Data.DataColumn(FieldNames.Bank, GetType(System.String))
            dataColumn.DefaultValue = ""
            .Columns.Add(dataColumn)

            dataColumn = New System.Data.DataColumn(FieldNames.Branch, GetType(System.String))
            dataColumn.DefaultValue = ""
            .Columns.Add(dataColumn)

            dataColumn = New System.Data.DataColumn(FieldNames.AccountNo, GetType(System.String))
            dataColumn.DefaultValue = ""
            .Columns.Add(dataColumn)

            dataColumn = New System.Data.DataColumn(FieldNames.Suffix, GetType(System.String))
            dataColumn.DefaultValue = ""
            .Columns.Add(dataColumn)

            dataColumn = New System.Data.DataColumn(FieldNames.AccountName, GetType(System.String))
            dataColumn.DefaultValue = ""
            .Columns.Add(dataColumn)

        End With

    End Sub

#End Region ' DataTableInit

#Region " FilterArguments Class "

    ''' <summary>
    ''' Typed filter builder for this table. Each property stores or reads one condition keyed by
    ''' TABLE_NAME and a column name, and an optional operator argument sets the comparison. Its
    ''' constructor adds the default deleted-date parameter, which ClearFilterParameters removes.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Equality is the default comparison. ValidateRecordUsingDatabase writes .Id("&lt;&gt;")
        ''' to exclude a record instead. The getter passes 0 as the fallback to GetFilterValue.
        ''' </summary>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OnlineBankingCodeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OnlineBankingCodeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Holds the code passed by OpenRecordByBankingCode, RecordExistsForBankingCode and the
        ''' uniqueness check, untrimmed.
        ''' </summary>
        Public Property BankingCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.BankingCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.BankingCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property OnlineBankingDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.OnlineBankingDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.OnlineBankingDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property OriginatorName(Optional arithOperator As String = "=") As String
            Get
                ' Uses DISPLAY_FIELDNAME, so filtering by originator name targets the same column
                ' as the OriginatorName property.
                Return Me.GetFilterValue(Of String)(TABLE_NAME, DorleZa.BusinessObjects.OnlineBankingCode.DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, DorleZa.BusinessObjects.OnlineBankingCode.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property OriginatorPartyParticulars(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.OriginatorPartyParticulars, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.OriginatorPartyParticulars, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property OriginatorPartyCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.OriginatorPartyCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.OriginatorPartyCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property OriginatorPartyReference(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.OriginatorPartyReference, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.OriginatorPartyReference, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property OtherPartyParticulars(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.OtherPartyParticulars, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.OtherPartyParticulars, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property OtherPartyCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.OtherPartyCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.OtherPartyCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property OtherPartyReference(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.OtherPartyReference, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.OtherPartyReference, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set by the ById list and count methods and by the bulk delete for this enum id.
        ''' </summary>
        Public Property OriginatorPartyParticularsEnumId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OriginatorPartyParticularsEnumId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OriginatorPartyParticularsEnumId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property OriginatorPartyCodeEnumId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OriginatorPartyCodeEnumId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OriginatorPartyCodeEnumId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property OriginatorPartyReferenceEnumId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OriginatorPartyReferenceEnumId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OriginatorPartyReferenceEnumId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property OtherPartyParticularsEnumId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OtherPartyParticularsEnumId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OtherPartyParticularsEnumId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property OtherPartyCodeEnumId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OtherPartyCodeEnumId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OtherPartyCodeEnumId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property OtherPartyReferenceEnumId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OtherPartyReferenceEnumId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OtherPartyReferenceEnumId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The list helpers set this with "&gt;=" to keep rows deleted on or after a given date.
        ''' The getter's fallback is Date.MinValue.
        ''' </summary>
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of a DeletedDate range through SetDateRange in one call, instead of two
        ''' operator-specific conditions.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub


        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range form for CreatedDateTime, set through SetDateRange.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub


        ''' <summary>
        ''' Binary condition used by IsTimeStampCurrent to match the held rowversion. The fallback
        ''' is Nothing.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property Bank(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Bank, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Bank, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Branch(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Branch, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Branch, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property AccountNo(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.AccountNo, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.AccountNo, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Suffix(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Suffix, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Suffix, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property AccountName(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.AccountName, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.AccountName, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The deleted-date parameter is added on every construction, so each fresh filter is
        ''' limited by it until ClearFilterParameters is called.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            'Always add filter parameter for deleted date. Use ClearFilterParameters to remove.
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)

        End Sub

    End Class
    ''' <summary>
    ''' Column name constants, plus the ordered list and the open-record SELECT, shared by the data
    ''' table, the filters, the validation keys and GetFieldNames.
    ''' </summary>
    Public Class FieldNames
        Public Shared Function ToArray() As String()
            ' The order matches the columns in mDataTableInit and the SELECT lists, and
            ' GetFieldNames and InitDataRow pass this array on.
            ToArray = {FieldNames.Id,
                FieldNames.BankingCode,
                FieldNames.OnlineBankingDescription,
                FieldNames.OriginatorName,
                FieldNames.OriginatorPartyParticulars,
                FieldNames.OriginatorPartyCode,
                FieldNames.OriginatorPartyReference,
                FieldNames.OtherPartyParticulars,
                FieldNames.OtherPartyCode,
                FieldNames.OtherPartyReference,
                FieldNames.OriginatorPartyParticularsEnumId,
                FieldNames.OriginatorPartyCodeEnumId,
                FieldNames.OriginatorPartyReferenceEnumId,
                FieldNames.OtherPartyParticularsEnumId,
                FieldNames.OtherPartyCodeEnumId,
                FieldNames.OtherPartyReferenceEnumId,
                FieldNames.DeletedDate,
                FieldNames.CreatedDateTime,
                FieldNames.ConcurTimeStamp,
                FieldNames.Bank,
                FieldNames.Branch,
                FieldNames.AccountNo,
                FieldNames.Suffix,
                FieldNames.AccountName
                }
        End Function
        ''' <summary>
        ''' Id and OnlineBankingCodeId name the same column. The first is what ToArray lists, and
        ''' the second is what mDataTableInit and the Id filter use.
        ''' </summary>
        Public Const Id As String = "OnlineBankingCodeId"
        Public Const OnlineBankingCodeId As String = "OnlineBankingCodeId"
        Public Const BankingCode As String = "BankingCode"
        Public Const OnlineBankingDescription As String = "OnlineBankingDescription"
        Public Const OriginatorName As String = "OriginatorName"
        Public Const OriginatorPartyParticulars As String = "OriginatorPartyParticulars"
        Public Const OriginatorPartyCode As String = "OriginatorPartyCode"
        Public Const OriginatorPartyReference As String = "OriginatorPartyReference"
        Public Const OtherPartyParticulars As String = "OtherPartyParticulars"
        Public Const OtherPartyCode As String = "OtherPartyCode"
        Public Const OtherPartyReference As String = "OtherPartyReference"
        Public Const OriginatorPartyParticularsEnumId As String = "OriginatorPartyParticularsEnumId"
        Public Const OriginatorPartyCodeEnumId As String = "OriginatorPartyCodeEnumId"
        Public Const OriginatorPartyReferenceEnumId As String = "OriginatorPartyReferenceEnumId"
        Public Const OtherPartyParticularsEnumId As String = "OtherPartyParticularsEnumId"
        Public Const OtherPartyCodeEnumId As String = "OtherPartyCodeEnumId"
        Public Const OtherPartyReferenceEnumId As String = "OtherPartyReferenceEnumId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const Bank As String = "Bank"
        Public Const Branch As String = "Branch"
        Public Const AccountNo As String = "AccountNo"
        Public Const Suffix As String = "Suffix"
        Public Const AccountName As String = "AccountName"

        ''' <summary>
        ''' Holds the same column list, in the same order, as GetOpenRecordSelect, so a column added
        ''' to one must be added to the other.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " & _
                    " OnlineBankingCodeId" & _
                    ", BankingCode" & _
                    ", OnlineBankingDescription" & _
                    ", OriginatorName" & _
                    ", OriginatorPartyParticulars" & _
                    ", OriginatorPartyCode" & _
                    ", OriginatorPartyReference" & _
                    ", OtherPartyParticulars" & _
                    ", OtherPartyCode" & _
                    ", OtherPartyReference" & _
                    ", OriginatorPartyParticularsEnumId" & _
                    ", OriginatorPartyCodeEnumId" & _
                    ", OriginatorPartyReferenceEnumId" & _
                    ", OtherPartyParticularsEnumId" & _
                    ", OtherPartyCodeEnumId" & _
                    ", OtherPartyReferenceEnumId" & _
                    ", DeletedDate" & _
                    ", CreatedDateTime" & _
                    ", ConcurTimeStamp" & _
                    ", Bank" & _
                    ", Branch" & _
                    ", AccountNo" & _
                    ", Suffix" & _
                    ", AccountName" & _
                    " FROM [dbo].[OnlineBankingCode]"
    End Class
#End Region ' FilterArguments Class 

End Class
