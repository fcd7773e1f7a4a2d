Imports DorleZa.Interfaces
Imports System.Data.Common
Imports System.Collections.Generic
Imports DorleZa.Interfaces.DorleZaConstants
Imports System.Linq
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.RegistryWrappers
Imports DorleZa.BusinessObjects.DespatchHandlingUnitSummary

<System.Runtime.Serialization.DataContract()> _
Public Class DespatchHandlingUnitSummary
    Inherits Torvovia.Core.BaseBusinessClass
    Public Const DISPLAY_FIELDNAME As String = "DespatchID"

    Public Const ClassNameToText As String = "Despatch Handling Unit Summary"
    Public Const TABLE_NAME As String = "[dbo].[DespatchHandlingUnitSummary]"

    Private _despatch As BusinessObjects.Despatch
    Private _handlingUnit As BusinessObjects.HandlingUnit
    Private _creditNote As BusinessObjects.CreditNote

    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    Private Const LIST_SQL As String = "SELECT DespatchHandlingUnitSummaryID, DespatchID As [Despatch] FROM [dbo].[DespatchHandlingUnitSummary]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY DespatchID"


    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function
    ''' <summary>
    ''' Maps a property name used in a filter expression to its column. Any property not listed
    ''' throws NotSupportedException, so a new filterable property needs a case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "DespatchHandlingUnitSummaryID"
            Case "DespatchId" : Return DISPLAY_FIELDNAME
            Case "HandlingUnitId" : Return "HandlingUnitID"
            Case "Quantity" : Return "Quantity"
            Case "ChargeRate" : Return "ChargeRate"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case "Credit" : Return "Credit"
            Case "CreditNoteId" : Return "CreditNoteID"
            Case "GstApplicable" : Return "GSTApplicable"
            Case "QuantityReturned" : Return "QuantityReturned"
            Case "QuantityCharged" : Return "QuantityCharged"
        End Select
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Function

#Region "Properties"

    ''' <summary>
    ''' Read Only property which indicates whether the Generic User Interface framework is enabled for this business class. In DataService applications a value of False will be returned.
    ''' The framework may be disabled for classes that need to restrict physical delete access or have complex UI and/or validation requirements 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns the description of the record for display in record saved, record deleted and add/edit dialogs. This property value should identify the record to the end user.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The description is just the DespatchId, so every line of the same despatch shows the same
    ''' text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Me.DespatchId.ToString)
            Return sb.ToString
        End Get
    End Property


    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "DespatchHandlingUnitSummaryID"
        End Get
    End Property


    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "DespatchHandlingUnitSummaryID"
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

    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, which is how an unsaved row shows.
            If IsDBNull(mDataRow("DespatchHandlingUnitSummaryID")) Then Return 0
            Return mDataRow("DespatchHandlingUnitSummaryID")
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("DespatchHandlingUnitSummaryID") = DBNull.Value
            Else
                mDataRow("DespatchHandlingUnitSummaryID") = Value
            End If
           
        End Set
    End Property


    ''' <summary>
    '''  Get/Sets the value of the Despatch Id column for DespatchHandlingUnitSummary view.
    '''  This property represents the value of the [dbo].[DespatchHandlingUnitSummary].DespatchID column of the DespatchHandlingUnitSummary view in the FreshPack database. 
    ''' </summary>
    ''' <value>Despatch Id</value>
    ''' <returns>Despatch Id</returns>
    ''' <remarks>The [dbo].[DespatchHandlingUnitSummary].DespatchID column is currently of type int</remarks>
    <System.ComponentModel.DisplayName("Despatch")> _
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[DespatchHandlingUnitSummary]", "DespatchID")> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Despatch is required")> _
    <System.ComponentModel.DataAnnotations.UIHint("DDLDespatchs")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property DespatchId() As Integer
        Get
           Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property
    ''' <summary>
    ''' Loads the despatch lazily and caches it, reopening only when DespatchId changes. A
    ''' DespatchId of -1 gives a blank new record instead of a database read. A failed open clears
    ''' the cache and throws ApplicationException. The cached object keeps the transaction this
    ''' instance held when the object was created.
    ''' </summary>
    Public ReadOnly Property Despatch() As BusinessObjects.Despatch
        Get
            If _despatch Is Nothing Then
                _despatch = New BusinessObjects.Despatch(mSysArgs, mDbTransaction)
                _despatch.AddNew()
            End If
            With _despatch
                If CInt(.ID) <> Me.DespatchId Then

                    If Me.DespatchId = -1 Then
                        .AddNew()
                    Else
                        Dim res As IMethodResult = .OpenRecord(Me.DespatchId)
                        If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _despatch = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If
                    End If

                End If
            End With
            Return _despatch
        End Get
    End Property

    ''' <summary>
    '''  Get/Sets the value of the Handling Unit Id column for DespatchHandlingUnitSummary view.
    '''  This property represents the value of the [dbo].[DespatchHandlingUnitSummary].HandlingUnitID column of the DespatchHandlingUnitSummary view in the FreshPack database. 
    ''' </summary>
    ''' <value>Handling Unit Id</value>
    ''' <returns>Handling Unit Id</returns>
    ''' <remarks>The [dbo].[DespatchHandlingUnitSummary].HandlingUnitID column is currently of type int</remarks>
    <System.ComponentModel.DisplayName("Handling Unit")> _
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[DespatchHandlingUnitSummary]", "HandlingUnitID")> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Handling Unit is required")> _
    <System.ComponentModel.DataAnnotations.UIHint("DDLHandlingUnits")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property HandlingUnitId() As Integer
        Get
            Return mDataRow("HandlingUnitID")
        End Get
        Set(ByVal value As Integer)
            mDataRow("HandlingUnitID") = value
        End Set
    End Property
    ''' <summary>
    ''' This follows the same caching, -1 and failure rules as Despatch, keyed on HandlingUnitId.
    ''' </summary>
    Public ReadOnly Property HandlingUnit() As BusinessObjects.HandlingUnit
        Get
            If _handlingUnit Is Nothing Then
                _handlingUnit = New BusinessObjects.HandlingUnit(mSysArgs, mDbTransaction)
                _handlingUnit.AddNew()
            End If
            With _handlingUnit
                If CInt(.ID) <> Me.HandlingUnitId Then

                    If Me.HandlingUnitId = -1 Then
                        .AddNew()
                    Else
                        Dim res As IMethodResult = .OpenRecord(Me.HandlingUnitId)
                        If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _handlingUnit = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If
                    End If

                End If
            End With
            Return _handlingUnit
        End Get
    End Property

    ''' <summary>
    '''  Get/Sets the value of the Quantity column for DespatchHandlingUnitSummary view.
    '''  This property represents the value of the [dbo].[DespatchHandlingUnitSummary].Quantity column of the DespatchHandlingUnitSummary view in the FreshPack database. 
    ''' </summary>
    ''' <value>Quantity</value>
    ''' <returns>Quantity</returns>
    ''' <remarks>The [dbo].[DespatchHandlingUnitSummary].Quantity column is currently of type int</remarks>
    <System.ComponentModel.DisplayName("Quantity")> _
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[DespatchHandlingUnitSummary]", "Quantity")> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Quantity is required")> _
    Public Property Quantity() As Integer
        Get
            Return mDataRow("Quantity")
        End Get
        Set(ByVal value As Integer)
            mDataRow("Quantity") = value
        End Set
    End Property


    ''' <summary>
    '''  Get/Sets the value of the Charge Rate column for DespatchHandlingUnitSummary view.
    '''  This property represents the value of the [dbo].[DespatchHandlingUnitSummary].ChargeRate column of the DespatchHandlingUnitSummary view in the FreshPack database. 
    ''' </summary>
    ''' <value>Charge Rate</value>
    ''' <returns>Charge Rate</returns>
    ''' <remarks>The [dbo].[DespatchHandlingUnitSummary].ChargeRate column is currently of type decimal</remarks>
    <System.ComponentModel.DisplayName("Charge Rate")> _
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[DespatchHandlingUnitSummary]", "ChargeRate")> _
    <System.ComponentModel.DataAnnotations.StringLength(12)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Charge Rate is required")> _
    Public Property ChargeRate() As Decimal
        Get
            Return mDataRow("ChargeRate")
        End Get
        Set(ByVal value As Decimal)
            mDataRow("ChargeRate") = value
        End Set
    End Property

    ''' <summary>
    '''  Get/Sets the value of the Deleted Date column for DespatchHandlingUnitSummary view.
    '''  This property represents the value of the [dbo].[DespatchHandlingUnitSummary].DeletedDate column of the DespatchHandlingUnitSummary view in the FreshPack database. 
    ''' </summary>
    ''' <value>Deleted Date</value>
    ''' <returns>Deleted Date</returns>
    ''' <remarks>The [dbo].[DespatchHandlingUnitSummary].DeletedDate column is currently of type datetime</remarks>
    <System.ComponentModel.DisplayName("Deleted Date")> _
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[DespatchHandlingUnitSummary]", "DeletedDate")> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            ' An unset Date (Nothing) is stored as EmptyDateValue. The record counts as deleted
            ' exactly when the date differs from EmptyDateValue.
            If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    '''  Get/Sets the value of the Created Date Time column for DespatchHandlingUnitSummary view.
    '''  This property represents the value of the [dbo].[DespatchHandlingUnitSummary].CreatedDateTime column of the DespatchHandlingUnitSummary view in the FreshPack database. 
    ''' </summary>
    ''' <value>Created Date Time</value>
    ''' <returns>Created Date Time</returns>
    ''' <remarks>The [dbo].[DespatchHandlingUnitSummary].CreatedDateTime column is currently of type datetime</remarks>
    <System.ComponentModel.DisplayName("Created Date Time")> _
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[DespatchHandlingUnitSummary]", "CreatedDateTime")> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Date.MinValue
            End If
            Return mDataRow("CreatedDateTime")
        End Get
    End Property


    ''' <summary>
    '''  Get/Sets the value of the Concur Time Stamp column for DespatchHandlingUnitSummary view.
    '''  This property represents the value of the [dbo].[DespatchHandlingUnitSummary].ConcurTimeStamp column of the DespatchHandlingUnitSummary view in the FreshPack database. 
    ''' </summary>
    ''' <value>Concur Time Stamp</value>
    ''' <returns>Concur Time Stamp</returns>
    ''' <remarks>The [dbo].[DespatchHandlingUnitSummary].ConcurTimeStamp column is currently of type timestamp</remarks>
    <System.ComponentModel.DisplayName("Concur Time Stamp")> _
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[DespatchHandlingUnitSummary]", "ConcurTimeStamp")> _
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property
    ''' <summary>
    '''  Get/Sets the value of the Credit column for DespatchHandlingUnitSummary view.
    '''  This property represents the value of the [dbo].[DespatchHandlingUnitSummary].Credit column of the DespatchHandlingUnitSummary view in the FreshPack database. 
    ''' </summary>
    ''' <value>Credit</value>
    ''' <returns>Credit</returns>
    ''' <remarks>The [dbo].[DespatchHandlingUnitSummary].Credit column is currently of type bit</remarks>
    <System.ComponentModel.DisplayName("Credit")> _
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[DespatchHandlingUnitSummary]", "Credit")> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Credit is required")> _
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")> _
    Public Property Credit() As Boolean
        Get
            Return mDataRow("Credit")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("Credit") = value
        End Set
    End Property

    ''' <summary>
    '''  Get/Sets the value of the Credit Note Id column for DespatchHandlingUnitSummary view.
    '''  This property represents the value of the [dbo].[DespatchHandlingUnitSummary].CreditNoteID column of the DespatchHandlingUnitSummary view in the FreshPack database. 
    ''' </summary>
    ''' <value>Credit Note Id</value>
    ''' <returns>Credit Note Id</returns>
    ''' <remarks>The [dbo].[DespatchHandlingUnitSummary].CreditNoteID column is currently of type int</remarks>
    <System.ComponentModel.DisplayName("Credit Note")> _
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[DespatchHandlingUnitSummary]", "CreditNoteID")> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Credit Note is required")> _
    <System.ComponentModel.DataAnnotations.UIHint("DDLCreditNotes")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property CreditNoteId() As Integer
        Get
            Return mDataRow("CreditNoteID")
        End Get
        Set(ByVal value As Integer)
            mDataRow("CreditNoteID") = value
        End Set
    End Property
    ''' <summary>
    ''' This follows the same rules as Despatch. After AddNew, CreditNoteId is -1, so this returns a
    ''' blank credit note.
    ''' </summary>
    Public ReadOnly Property CreditNote() As BusinessObjects.CreditNote
        Get
            If _creditNote Is Nothing Then
                _creditNote = New BusinessObjects.CreditNote(mSysArgs, mDbTransaction)
                _creditNote.AddNew()
            End If
            With _creditNote
                If CInt(.ID) <> Me.CreditNoteId Then

                    If Me.CreditNoteId = -1 Then
                        .AddNew()
                    Else
                        Dim res As IMethodResult = .OpenRecord(Me.CreditNoteId)
                        If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _creditNote = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If
                    End If

                End If
            End With
            Return _creditNote
        End Get
    End Property

    ''' <summary>
    '''  Get/Sets the value of the GSTApplicable column for DespatchHandlingUnitSummary view.
    '''  This property represents the value of the [dbo].[DespatchHandlingUnitSummary].GSTApplicable column of the DespatchHandlingUnitSummary view in the FreshPack database. 
    ''' </summary>
    ''' <value>GSTApplicable</value>
    ''' <returns>GSTApplicable</returns>
    ''' <remarks>The [dbo].[DespatchHandlingUnitSummary].GSTApplicable column is currently of type bit</remarks>
    <System.ComponentModel.DisplayName("GSTApplicable")> _
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[DespatchHandlingUnitSummary]", "GSTApplicable")> _
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")> _
    Public Property GstApplicable() As Boolean
        Get
            Return mDataRow("GSTApplicable")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("GSTApplicable") = value
        End Set
    End Property
    ''' <summary>
    '''  Get/Sets the value of the Quantity Returned column for DespatchHandlingUnitSummary view.
    '''  This property represents the value of the [dbo].[DespatchHandlingUnitSummary].QuantityReturned column of the DespatchHandlingUnitSummary view in the FreshPack database. 
    ''' </summary>
    ''' <value>Quantity Returned</value>
    ''' <returns>Quantity Returned</returns>
    ''' <remarks>The [dbo].[DespatchHandlingUnitSummary].QuantityReturned column is currently of type int</remarks>
    <System.ComponentModel.DisplayName("Quantity Returned")> _
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[DespatchHandlingUnitSummary]", "QuantityReturned")> _
    Public Property QuantityReturned() As Integer
        Get
            Return mDataRow("QuantityReturned")
        End Get
        Set(ByVal value As Integer)
            mDataRow("QuantityReturned") = value
        End Set
    End Property

    ''' <summary>
    '''  Get/Sets the value of the Quantity Charged column for DespatchHandlingUnitSummary view.
    '''  This property represents the value of the [dbo].[DespatchHandlingUnitSummary].QuantityCharged column of the DespatchHandlingUnitSummary view in the FreshPack database. 
    ''' </summary>
    ''' <value>Quantity Charged</value>
    ''' <returns>Quantity Charged</returns>
    ''' <remarks>The [dbo].[DespatchHandlingUnitSummary].QuantityCharged column is currently of type int</remarks>
    <System.ComponentModel.DisplayName("Quantity Charged")> _
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[DespatchHandlingUnitSummary]", "QuantityCharged")> _
    Public Property QuantityCharged() As Integer
        Get
            Return mDataRow("QuantityCharged")
        End Get
        Set(ByVal value As Integer)
            mDataRow("QuantityCharged") = value
        End Set
    End Property

    Public Class FieldNames
        Public Const Id As String = "DespatchHandlingUnitSummaryID"
        Public Const DespatchHandlingUnitSummaryId As String = "DespatchHandlingUnitSummaryID"
        Public Const DespatchId As String = "DespatchID"
        Public Const HandlingUnitId As String = "HandlingUnitID"
        Public Const Quantity As String = "Quantity"
        Public Const ChargeRate As String = "ChargeRate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const Credit As String = "Credit"
        Public Const CreditNoteId As String = "CreditNoteID"
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const QuantityReturned As String = "QuantityReturned"
        Public Const QuantityCharged As String = "QuantityCharged"
        Public Const OpenRecordSelect As String = "SELECT  DespatchHandlingUnitSummaryID, DespatchID, HandlingUnitID, Quantity, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp, Credit, CreditNoteID, GSTApplicable, QuantityReturned, QuantityCharged FROM [dbo].[DespatchHandlingUnitSummary]"

        Public Shared Function ToArray() As String()
            Return New String() {DespatchHandlingUnitSummary.FieldNames.Id, _
                                DespatchHandlingUnitSummary.FieldNames.DespatchId, _
                                DespatchHandlingUnitSummary.FieldNames.HandlingUnitId, _
                                DespatchHandlingUnitSummary.FieldNames.Quantity, _
                                DespatchHandlingUnitSummary.FieldNames.ChargeRate, _
                                DespatchHandlingUnitSummary.FieldNames.DeletedDate, _
                                DespatchHandlingUnitSummary.FieldNames.CreatedDateTime, _
                                DespatchHandlingUnitSummary.FieldNames.ConcurTimeStamp, _
                                DespatchHandlingUnitSummary.FieldNames.Credit, _
                                DespatchHandlingUnitSummary.FieldNames.CreditNoteId, _
                                DespatchHandlingUnitSummary.FieldNames.GstApplicable, _
                                DespatchHandlingUnitSummary.FieldNames.QuantityReturned, _
                                DespatchHandlingUnitSummary.FieldNames.QuantityCharged}
        End Function
    End Class

#End Region

#Region " Filter Arguments "

    ''' <summary>
    ''' Each getter returns its fallback value (0, False, Date.MinValue or Nothing) when that filter
    ''' has not been set.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(DespatchHandlingUnitSummary.TABLE_NAME, DespatchHandlingUnitSummary.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(DespatchHandlingUnitSummary.TABLE_NAME, "DespatchHandlingUnitSummaryID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(DespatchHandlingUnitSummary.TABLE_NAME, "DespatchHandlingUnitSummaryID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(DespatchHandlingUnitSummary.TABLE_NAME, DespatchHandlingUnitSummary.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(DespatchHandlingUnitSummary.TABLE_NAME, DespatchHandlingUnitSummary.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(DespatchHandlingUnitSummary.TABLE_NAME, "HandlingUnitID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(DespatchHandlingUnitSummary.TABLE_NAME, "HandlingUnitID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(DespatchHandlingUnitSummary.TABLE_NAME, "Quantity", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(DespatchHandlingUnitSummary.TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ChargeRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(DespatchHandlingUnitSummary.TABLE_NAME, "ChargeRate", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(DespatchHandlingUnitSummary.TABLE_NAME, "ChargeRate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(DespatchHandlingUnitSummary.TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(DespatchHandlingUnitSummary.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(DespatchHandlingUnitSummary.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(DespatchHandlingUnitSummary.TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(DespatchHandlingUnitSummary.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(DespatchHandlingUnitSummary.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(DespatchHandlingUnitSummary.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(DespatchHandlingUnitSummary.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property Credit(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(DespatchHandlingUnitSummary.TABLE_NAME, "Credit", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(DespatchHandlingUnitSummary.TABLE_NAME, "Credit", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property CreditNoteId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(DespatchHandlingUnitSummary.TABLE_NAME, "CreditNoteID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(DespatchHandlingUnitSummary.TABLE_NAME, "CreditNoteID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(DespatchHandlingUnitSummary.TABLE_NAME, "GSTApplicable", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(DespatchHandlingUnitSummary.TABLE_NAME, "GSTApplicable", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property QuantityReturned(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(DespatchHandlingUnitSummary.TABLE_NAME, "QuantityReturned", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(DespatchHandlingUnitSummary.TABLE_NAME, "QuantityReturned", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property QuantityCharged(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(DespatchHandlingUnitSummary.TABLE_NAME, "QuantityCharged", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(DespatchHandlingUnitSummary.TABLE_NAME, "QuantityCharged", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new instance starts with the default DeletedDate parameter, and
        ''' ClearFilterParameters removes it.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(DespatchHandlingUnitSummary.TABLE_NAME, "DeletedDate")
        End Sub
    End Class

#End Region

#Region "Add New Methods"
    Public Overrides Sub AddNew()
        MyBase.mbIsNew = True
        MyBase.OldId = 0 'default value
        RecordIsDeleted = False
        MyBase.mDataRow = Me.CreateDataRow
        ' The insert statement leaves CreatedDateTime out, so this value exists only on the
        ' in-memory row until the record is reloaded.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue

        ' -1 is the no-credit-note value that the CreditNote property turns into a blank record.
        Me.CreditNoteId = -1
    End Sub

    ''' <summary>
    ''' Every field value is kept, but the key and the new flag are reset. The next save therefore
    ''' inserts a copy instead of updating the source row.
    ''' </summary>
    Public Overrides Sub Clone()
        MyBase.mbIsNew = True
        MyBase.OldId = 0 'default value
        mDataRow("DespatchHandlingUnitSummaryID") = 0 'default value

    End Sub

#End Region

#Region " Save/Open/New/Delete "
    'Save/Open/New/Delete etc


    ''' <summary>
    ''' Checks database to determine if sub classes row exists in the database
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function
    ''' <summary>
    ''' Checks database to determine if sub classes row exists in the database
    ''' </summary>
    ''' <param name="value">Value associated with the primary key whose existence is being checked for.</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull stands for no id, so there is no record to find.
        If IsDBNull(value) Then Return False

        Dim args As New FilterArguments
        With args
            ' Clearing the default DeletedDate parameter lets the lookup by id find rows already
            ' marked deleted.
            .ClearFilterParameters()
            .Id = value
            Return RecordExists(args)
        End With
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway instance supplies a row carrying the column defaults set in mDataTableInit.
        Dim newRow As System.Data.DataRow = New DespatchHandlingUnitSummary(mSysArgs, mDbTransaction).mDataTable.NewRow
        Me.InitDataRow(dataRow, newRow, FieldNames.ToArray())

    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function




    ''' <summary>
    ''' Populates the data object with the values for the matching database row.
    ''' </summary>
    ''' <param name="value">Value associated with the primary key whose existence is being checked for.</param>
    ''' <returns>MethodResult</returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        ' CInt turns Nothing into 0, so a missing id is refused here as well.
        If CInt(value) = 0 Then
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.InvalidMethodArguments, "Unable to open record where Id has not been specified.")
        End If

        Dim args As New FilterArguments
        With args
            ' As in RecordExists, the parameters are cleared, so a line marked deleted can still
            ' be opened by its id.
            .ClearFilterParameters()
            .Id = value
            Return OpenRecordByFilterArguments(args)
        End With
    End Function


    ''' <summary>
    '''  Opens Table record for this class modifed by the FilterArguments.
    ''' </summary>
    ''' <param name="filterArgs"> Records filter used for fetching records</param>
    ''' <returns>MethodResult</returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' On data-service and server-console clients the save goes to the data provider, and events
    ''' are broadcast only when it succeeds. None of the local validation below runs on that path.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim res As IMethodResult = New MethodResult
        Dim action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        If mbIsNew Then
            action = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.INSERT
        Else
            action = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.UPDATE
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientDataService, ISystemArguments.ClientTypeIndex.ClientServerConsole
                Dim providerResult As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(action, ID)
                    providerResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.GeneralErrorPreventedCompletion
                End If
                Return providerResult
        End Select

        ReOpenRequired = False
        ' Field checks run before the database concurrency check, and all errors are returned
        ' together. Nothing is written while any remain.
        Dim vrList As List(Of Torvovia.Interfaces.IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(vrList)
        If vrList.Count > 0 Then
            'Error in data entry
            Return New MethodResult(vrList)
        ElseIf Not HasChanges Then
            ' An unchanged record reports success without touching the database.
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        Try

            Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            Dim rowsAffected As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            ' No rows affected means the UPDATE's WHERE on id and ConcurTimeStamp found nothing,
            ' so the row was changed or removed since it was read. ReOpenRequired tells the caller
            ' to reload before trying again.
            If rowsAffected = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.MissingOrChangedRecord)
            End If
            ' New ids come back through the ReturnId output parameter, which the insert batch sets
            ' from SCOPE_IDENTITY.
            If mbIsNew Then mDataRow("DespatchHandlingUnitSummaryID") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))

            If FieldNames.ConcurTimeStamp.Length > 0 Then
                ' The row's new timestamp must be kept, or the next update from this instance
                ' would fail the concurrency check.
                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            End If

            SaveRecordAudit(action)
            mDataRow.AcceptChanges()
            If broadCastEvents Then Broadcast(action, ID)
            ' OldId must follow the saved id because the update command and IsTimeStampCurrent
            ' look the row up by OldId, not by ID.
            OldId = ID
            mbIsNew = False
            res.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
        Catch ex As Exception
            ' On failure the row's changes are not accepted and mbIsNew keeps its value, so the
            ' same save can be tried again.
            res = New MethodResult("Error Saving Despatch Handling Unit Summary", ex)
        End Try

        Return res
    End Function

    ''' <summary>
    ''' Stops at the first failing save or delete and returns that result. Rows written before the
    ''' failure are not undone here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientDataService, ISystemArguments.ClientTypeIndex.ClientServerConsole
                Dim providerResult As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, providerResult.ErrorMessage) Then
                    providerResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.GeneralErrorPreventedCompletion
                End If
                Return providerResult
        End Select

        Dim parentDespatchId As Integer = parentId
        Dim args As New FilterArguments
        With args
            For i As Integer = 0 To checkedValues.Length - 1
                Dim childId As Integer = checkedValues(i)

                .ClearFilterParameters()
                .DespatchId = parentDespatchId
                .HandlingUnitId = childId
                If Not RecordExists(args) Then
                    AddNew()
                    Me.DespatchId = parentDespatchId
                    Me.HandlingUnitId = childId
                    Dim res As Torvovia.Interfaces.IMethodResult = SaveRecord(False)
                    If res.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                        Return res
                    End If
                End If

            Next
            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim childId As Integer = unCheckedValues(i)

                .ClearFilterParameters()
                .DespatchId = parentDespatchId
                .HandlingUnitId = childId
                If RecordExists(args) Then
                    Me.EnforceDelete = True
                    Dim res As Torvovia.Interfaces.IMethodResult = DeleteRecordsByFilterArguments(args, False, True)
                    If res.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                        Return res
                    End If
                End If
            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function


    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim myDbCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand


    End Function
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sSql As New System.Text.StringBuilder

        'NOTE: The following section of sql script is GENERATED and may be subject to automatic updates.
        'Please do not change the next section of SQL.
        'ANY CHANGES MAY BE OVERWRITTEN!!!

        'START of Generated Section
        'This generated sql section for the Insert function inserts the specified field values into the table.
        sSql.Append("INSERT INTO [dbo].[DespatchHandlingUnitSummary](")
        sSql.Append(DISPLAY_FIELDNAME)
        sSql.Append(", HandlingUnitID")
        sSql.Append(", Quantity")
        sSql.Append(", ChargeRate")
        sSql.Append(", DeletedDate")
        sSql.Append(", Credit")
        sSql.Append(", CreditNoteID")
        sSql.Append(", GSTApplicable")
        sSql.Append(", QuantityReturned")
        sSql.Append(", QuantityCharged")
        sSql.Append(") VALUES(")
        sSql.Append(" @DespatchID")
        sSql.Append(", @HandlingUnitID")
        sSql.Append(", @Quantity")
        sSql.Append(", @ChargeRate")
        sSql.Append(", @DeletedDate")
        sSql.Append(", @Credit")
        sSql.Append(", @CreditNoteID")
        sSql.Append(", @GSTApplicable")
        sSql.Append(", @QuantityReturned")
        sSql.Append(", @QuantityCharged")
        ' SCOPE_IDENTITY only sees identities created in this batch's scope, so an insert made by
        ' a trigger cannot change the returned id. The new row's timestamp comes back in the same
        ' round trip.
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchHandlingUnitSummary] WHERE DespatchHandlingUnitSummaryID= SCOPE_IDENTITY()")
        'FINISH of Generated Section

        Return myDb.GetSqlStringCommand(sSql.ToString)

    End Function
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand


        Dim sSql As New System.Text.StringBuilder

        'NOTE: The following section of sql script is GENERATED and may be subject to automatic updates.
        'Please do not change the next section of SQL.
        'ANY CHANGES MAY BE OVERWRITTEN!!!

        'START of Generated Section
        'This generated sql section for the Update function retrieves and puts into a sql string the update field values currently in the Value() object properties. 
        sSql.Append("UPDATE [dbo].[DespatchHandlingUnitSummary] SET ")
        sSql.Append(SaveRecordUpdateSQLGet())
        ' The row is updated only if its stored ConcurTimeStamp still equals the one loaded. The
        ' trailing SELECT returns the new timestamp.
        sSql.Append(" WHERE DespatchHandlingUnitSummaryID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchHandlingUnitSummary] WHERE DespatchHandlingUnitSummaryID=@WhereId")
        'FINISH of Generated Section
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sSql.ToString)
        ' The key comes from OldId, the id the row was loaded or last saved under.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)


        'NOTE: The following section of sql script is GENERATED and may be subject to automatic updates.
        'Please do not change the next section of SQL.
        'ANY CHANGES MAY BE OVERWRITTEN!!!

        'START of Generated Section
        'This generated code section adds each updateable property or field values as a db parameter to the sql command.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, DespatchId)
        myDb.AddInParameter(myDbCommand, "HandlingUnitID", DbType.Int32, HandlingUnitId)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Int32, Quantity)
        myDb.AddInParameter(myDbCommand, "ChargeRate", DbType.Decimal, ChargeRate)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "Credit", DbType.Boolean, Credit)
        myDb.AddInParameter(myDbCommand, "CreditNoteID", DbType.Int32, CreditNoteId)
        myDb.AddInParameter(myDbCommand, "GSTApplicable", DbType.Boolean, GstApplicable)
        myDb.AddInParameter(myDbCommand, "QuantityReturned", DbType.Int32, QuantityReturned)
        myDb.AddInParameter(myDbCommand, "QuantityCharged", DbType.Int32, QuantityCharged)

        'Add hidden SQL Params for the concurrency check and return record id
        'TimeStamp is an output variable on insert, input/output on update.
        Dim pInfo As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        ' On insert the timestamp is output only. On update it carries the loaded value into the
        ' WHERE clause and brings the new one back.
        If bIsInsert Then
            pInfo.Direction = ParameterDirection.Output
        Else
            pInfo.Direction = ParameterDirection.InputOutput
            pInfo.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
        'FINISH of Generated Section

    End Sub

    ''' <summary>
    ''' Reports a concurrency error when the stored timestamp no longer matches the one this
    ''' instance loaded. This makes a stale edit fail validation before any write is attempted.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
        'Check database special field constraints.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        'Check that the current timestamp matches database
        Dim args As New FilterArguments
        With args
            ' Clearing drops the default DeletedDate parameter, so the check also finds a row
            ' already marked deleted.
            .ClearFilterParameters()
            .Id = OldId
            .ConcurTimeStamp = Me.ConcurTimeStamp
            Return IsTimeStampCurrent(args)
        End With
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' An id of 0 means no record was given, and it is refused before any other step.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidMethodArguments, "Unable to delete " & Me.ClassNameAsWords & " record where DespatchHandlingUnitSummaryID has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientDataService, ISystemArguments.ClientTypeIndex.ClientServerConsole
                Dim providerResult As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, providerResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
                    providerResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.GeneralErrorPreventedCompletion
                End If
                Return providerResult
        End Select

        Try
            Dim mRes As Torvovia.Interfaces.IMethodResult = OpenRecord(value)
            ' The server's clock is used, not the client's. A line whose DeletedDate is already
            ' past counts as deleted and reports success without further work, unless
            ' EnforceDelete is set.
            If mRes.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                Return mRes
            ElseIf Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            ' The steps run in order: delete checks, child deletes, then the row itself. The first
            ' failure stops the rest.
            mRes = DeleteRecordOK(value, True)
            If mRes.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                Return mRes
            End If

            mRes = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If mRes.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                Return mRes
            End If

            Dim args As New FilterArguments
            'NOTE: The following section of sql script is GENERATED and may be subject to automatic updates.
            'Please do not change the next section of SQL.
            'ANY CHANGES MAY BE OVERWRITTEN!!!

            'START of Generated Section
            With args
                .ClearFilterParameters()
                .Id = value
            End With
        
            Using myDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(args)
                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using

            'Notify other form instances that the object has been deleted.
            RecordIsDeleted = True
            DeleteRecordAudit()

            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            ' SQL errors with this code get the foreign-key constraint message. Every other
            ' failure gets the generic message.
            If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            Return New MethodResult("Error Deleting 'Despatch Handling Unit Summary' Record: " + ex.Message, ex)
        End Try


    End Function

    ''' <summary>
    ''' On data-service and server-console clients the provider decides. An error message always
    ''' blocks the delete, while a warning blocks it only when ignoreWarnings is False.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim providerResult As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.InvalidMethodArguments)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientDataService, ISystemArguments.ClientTypeIndex.ClientServerConsole

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, providerResult.ErrorMessage, providerResult.WarningMessage, ignoreWarnings) Then
                    providerResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.InvalidMethodArguments
                End If
                Return providerResult
        End Select

        Dim metaClassName As String = Me.ClassNameAsWords

        If Len(providerResult.ErrorMessage) > 0 Then
            Return providerResult
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf Len(providerResult.WarningMessage) > 0 Then
            Return providerResult
        End If

        providerResult.Result = IMethodResult.MethodResultStatus.Successful
        Return providerResult

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        Return DeleteRecordsByIds(New BusinessObjects.DespatchHandlingUnitSummary(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim args As New FilterArguments
        Return DeleteRecordsByFilterArguments(args, False, False)
    End Function

    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Despatch Handling Unit Summary", ex)
        End Try

    End Function

    ''' <summary>
    ''' A new FilterArguments carries a default DeletedDate parameter. With EnforceDelete it is
    ''' cleared, so rows already marked deleted are matched as well.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim args As New FilterArguments
        If EnforceDelete Then args.ClearFilterParameters()
        Return args
    End Function

    Public Function DeleteRecordsByDespatchId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.DespatchId = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByHandlingUnitId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.HandlingUnitId = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByCreditNoteId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.CreditNoteId = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function


    ''' <summary>
    ''' Clears the DeletedDate of the stored line on a separate instance, so this object's own row
    ''' is left as it was. A failed open or save throws ApplicationException rather than returning a
    ''' result.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If Not FieldNames.DeletedDate.Length = 0 Then


            Dim d As New DespatchHandlingUnitSummary(mSysArgs, mDbTransaction)
            Dim mRes As Torvovia.Interfaces.IMethodResult = d.OpenRecord(value)
            If mRes.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                Throw New ApplicationException(mRes.ErrorMessage)
            End If
            'System date set to original Deletion date less 1 min to ensure this child record row has time to be committed to the table before the parent record deleted date
            Dim oDate As Date = d.DeletedDate.AddMinutes(-1)
            ' Going through the setter also resets that record's deleted flag.
            d.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            mRes = d.SaveRecord
            If mRes.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                Throw New ApplicationException(mRes.ErrorMessage)
            End If

            ' For example, a line deleted at 10:30 passes 10:29 on to ReActivateChildRecords.
            ReActivateChildRecords(value, oDate)

        End If

    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub
#End Region

#Region " GetList "

    ''' <summary>
    ''' Lists DespatchHandlingUnitSummarys 
    ''' </summary>
    ''' <returns>IQueryable(Of DespatchHandlingUnitSummary)</returns>
    ''' <remarks></remarks>
    Public Function DespatchHandlingUnitSummarys() As IQueryable(Of DespatchHandlingUnitSummary)
        Return DespatchHandlingUnitSummarys(New FilterArguments)

    End Function

    ''' <summary>
    ''' Lists DespatchHandlingUnitSummarys identified by the FilterArguments
    ''' </summary>
    ''' <param name="filterArgs">Records filter for fetching records</param>
    ''' <returns>IQueryable(Of DespatchHandlingUnitSummary)</returns>
    ''' <remarks></remarks>
    Private Function DespatchHandlingUnitSummarys(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of DespatchHandlingUnitSummary)

        Dim mfgList As New List(Of DespatchHandlingUnitSummary)
        Dim mfgDataTable As System.Data.DataTable
        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, FieldNames.OpenRecordSelect, String.Empty)
            mfgDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each dRow As DataRow In mfgDataTable.Rows
            Dim summaryItem As New DespatchHandlingUnitSummary(mSysArgs, mDbTransaction)
            summaryItem.OpenRecordByDataRow(dRow)
            mfgList.Add(summaryItem)

        Next
        ' The list is fully read before AsQueryable, so further LINQ operators run in memory, not
        ' in SQL.
        Return mfgList.ToArray.AsQueryable

    End Function

    ''' <summary>
    ''' Lists DespatchHandlingUnitSummarys 
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Lists DespatchHandlingUnitSummarys identified by the FilterArguments as a datatable
    ''' </summary>
    ''' <param name="filterArgs">Records filter used for fetching records</param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientDataService, ISystemArguments.ClientTypeIndex.ClientServerConsole
                'If this instance is hosted by the BO Data Service then send the request to the Data Provider interface.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        'NOTE: The following section of sql script is GENERATED and may be subject to automatic updates.
        'Please do not change the next section of SQL.
        'ANY CHANGES MAY BE OVERWRITTEN!!!

        'START of Generated Section

        'This generated sql section creates a sql select statement incorporating the arraylist as the sql where clause and sort order.
        Dim selectSQL As String
        Dim orderBySQL As String
        Dim groupBySQL As String
        ' Only an empty OptionalStringArgument is supported, and any other value throws
        ' SystemException.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSQL = LIST_SQL
                orderBySQL = LIST_SQL_ORDER_BY
                groupBySQL = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSQL As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, whereSQL, orderBySQL, groupBySQL)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        'FINISH of Generated Section


    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim fromSQL As String
        Dim selectSQL As String
        Dim whereSQL As String
        Dim orderBySQL As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSQL = ""
                orderBySQL = ""
                ' The LEFT JOIN keeps lines whose despatch row is missing, and their Despatch text
                ' is null.
                fromSQL = "SELECT  [dbo].[DespatchHandlingUnitSummary].DespatchHandlingUnitSummaryID As [ID], [dbo].[Despatch].DespatchRef AS [Despatch] FROM [dbo].[DespatchHandlingUnitSummary]  LEFT OUTER JOIN [dbo].[Despatch] ON [dbo].[DespatchHandlingUnitSummary].DespatchID = [dbo].[Despatch].DespatchID"
                orderBySQL = " ORDER BY dbo.Despatch.DespatchRef ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSQL = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, fromSQL, whereSQL, orderBySQL, selectSQL)

    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim keyNames() As String = {}
        keyNames = GetMappedFieldNames(keyNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, keyNames)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySQL As String = String.Empty
        Return FetchList(filterArgs, orderBySQL)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        ' Listings only ever show non-credit lines. The Credit = 0 parameter is added to the
        ' filter object itself, including one passed in by the caller.
        filterArgs.FilterParameters.Add(New Torvovia.Core.FilterParameter("DespatchHandlingUnitSummary", "Credit", DbType.Int32, 0, "=", "CreditFilter"))

        Dim fromSQL As String
        Dim selectSQL As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                fromSQL = "SELECT [dbo].[DespatchHandlingUnitSummary].DespatchHandlingUnitSummaryID AS [ID], [dbo].[Despatch].DespatchID, [dbo].[Despatch].DespatchRef AS [Despatch], [dbo].[HandlingUnit].HandlingUnitId, [dbo].[HandlingUnit].HandlingUnitDescription AS [Handling Unit], [dbo].[DespatchHandlingUnitSummary].Quantity AS [Quantity], [dbo].[DespatchHandlingUnitSummary].ChargeRate AS [Charge Rate], [dbo].[DespatchHandlingUnitSummary].DeletedDate AS [Deleted Date], [dbo].[DespatchHandlingUnitSummary].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[DespatchHandlingUnitSummary].Credit AS [Credit], [dbo].[CreditNote].CreditNoteID, [dbo].[CreditNote].CreditRef AS [Credit Note], [dbo].[DespatchHandlingUnitSummary].GSTApplicable AS [GSTApplicable], [dbo].[DespatchHandlingUnitSummary].QuantityReturned AS [Quantity Returned], [dbo].[DespatchHandlingUnitSummary].QuantityCharged AS [Quantity Charged] FROM [dbo].[DespatchHandlingUnitSummary]  INNER JOIN dbo.[Despatch] ON [dbo].[DespatchHandlingUnitSummary].[DespatchID] = dbo.[Despatch].[DespatchID] INNER JOIN dbo.[HandlingUnit] ON [dbo].[DespatchHandlingUnitSummary].[HandlingUnitID] = dbo.[HandlingUnit].[HandlingUnitId] INNER JOIN dbo.[CreditNote] ON [dbo].[DespatchHandlingUnitSummary].[CreditNoteID] = dbo.[CreditNote].[CreditNoteID]"
                selectSQL = ""
                ' Total is Quantity times ChargeRate, for example 4 × 12.50 = 50.00.
                ' ManualAdjustment is always false here. The LEFT JOINs keep lines whose despatch
                ' or handling unit row is missing, with nulls in the joined columns.
                fromSQL = "SELECT [DespatchHandlingUnitSummary].DespatchHandlingUnitSummaryID AS [ID], [DespatchHandlingUnitSummary].DespatchID, [Despatch].DespatchRef AS [Despatch], [DespatchHandlingUnitSummary].HandlingUnitID, [HandlingUnit].HandlingUnitDescription AS [Handling Unit], [dbo].[DespatchHandlingUnitSummary].GSTApplicable AS [GST Applicable], [DespatchHandlingUnitSummary].Quantity AS [Quantity], [DespatchHandlingUnitSummary].ChargeRate AS [Charge Rate], [DespatchHandlingUnitSummary].DeletedDate AS [Deleted Date], [DespatchHandlingUnitSummary].ConcurTimeStamp AS [Concur Time Stamp], [DespatchHandlingUnitSummary].Quantity * [DespatchHandlingUnitSummary].ChargeRate as Total , [DespatchHandlingUnitSummary].Credit AS [Credit], [DespatchHandlingUnitSummary].CreditNoteID AS [Credit Note], [dbo].[DespatchHandlingUnitSummary].QuantityReturned AS [Quantity Returned], [dbo].[DespatchHandlingUnitSummary].QuantityCharged AS [Quantity Charged], CAST(0 AS BIT) AS ManualAdjustment FROM [DespatchHandlingUnitSummary]  LEFT OUTER JOIN [Despatch] ON [DespatchHandlingUnitSummary].[DespatchID] = [Despatch].[DespatchID] LEFT OUTER JOIN [HandlingUnit] ON [DespatchHandlingUnitSummary].[HandlingUnitID] = [HandlingUnit].[HandlingUnitId]"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSQL As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, fromSQL, whereSQL, orderBySql, selectSQL)
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientDataService, ISystemArguments.ClientTypeIndex.ClientServerConsole
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
            Case Else
                Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select


    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientDataService, ISystemArguments.ClientTypeIndex.ClientServerConsole
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select


    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientDataService, ISystemArguments.ClientTypeIndex.ClientServerConsole
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select


    End Function

    ''' <summary>
    ''' Lists DespatchHandlingUnitSummarys as a generic list of DespatchHandlingUnitSummarys
    ''' </summary>
    ''' <returns>List(Of DespatchHandlingUnitSummary)</returns>
    ''' <remarks></remarks>
    Public Function ListAsDespatchHandlingUnitSummarys() As List(Of DespatchHandlingUnitSummary)
        Return ListAsDespatchHandlingUnitSummarys(Nothing)
    End Function

    ''' <summary>
    ''' Lists DespatchHandlingUnitSummarys as a generic list of DespatchHandlingUnitSummarys identified by the FilterArguments
    ''' </summary>
    ''' <param name="filterArgs">Records filter used for fetching records</param>
    ''' <returns>List(Of DespatchHandlingUnitSummary)</returns>
    ''' <remarks></remarks>
    Private Function ListAsDespatchHandlingUnitSummarys(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of DespatchHandlingUnitSummary)

        Dim mfgList As New List(Of DespatchHandlingUnitSummary)
        Dim mfgDataTable As System.Data.DataTable
        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, FieldNames.OpenRecordSelect, String.Empty)
            mfgDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each dRow As DataRow In mfgDataTable.Rows
            Dim summaryItem As New DespatchHandlingUnitSummary(mSysArgs, mDbTransaction)
            summaryItem.OpenRecordByDataRow(dRow)
            mfgList.Add(summaryItem)

        Next
        Return mfgList

    End Function
   
#End Region

#Region " GenericListCreateFilteredView "

#Region " Despatch Generic List Methods "

    ''' <summary>
    ''' Lists DespatchHandlingUnitSummarys  filtered by the supplied Despatch Id value
    ''' </summary>
    ''' <returns>IQueryable(Of DespatchHandlingUnitSummary)</returns>
    ''' <remarks></remarks>
    Public Function DespatchHandlingUnitSummarysByDespatchId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of DespatchHandlingUnitSummary)

        Dim args As New FilterArguments
        ' A line is listed when its DeletedDate is on or after the given date. Passing now gives
        ' the live lines, while an earlier date also brings back lines deleted since then.
        args.DeletedDate(">=") = deletedDate
        args.DespatchId = value
        Return DespatchHandlingUnitSummarys(args)

    End Function

    ''' <summary>
    ''' Lists DespatchHandlingUnitSummarys  filtered by the supplied Despatch Id value
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByDespatchId(ByVal value As Integer, deletedDate As Date) As System.Data.DataTable

        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.DespatchId = value
        Return ListAsDataTable(args)

    End Function

    ''' <summary>
    ''' Lists DespatchHandlingUnitSummarys  filtered by the supplied Despatch Id value as a generic list
    ''' </summary>
    ''' <returns>List(Of DespatchHandlingUnitSummary)</returns>
    ''' <remarks></remarks>
    Public Function ListAsDespatchHandlingUnitSummarysByDespatchId(ByVal value As Integer, deletedDate As Date) As List(Of DespatchHandlingUnitSummary)

        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.DespatchId = value
        Return ListAsDespatchHandlingUnitSummarys(args)

    End Function
     

    ''' <summary>
    ''' Lists DespatchHandlingUnitSummarys  filtered by the supplied Despatch Id value for display in a combo 
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByDespatchId(ByVal value As Integer, deletedDate As Date) As System.Data.DataTable

        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.DespatchId = value
        Return FetchListForComboControl(args)

    End Function
#End Region
#Region " HandlingUnit Generic List Methods "

    ''' <summary>
    ''' Lists DespatchHandlingUnitSummarys  filtered by the supplied Handling Unit Id value
    ''' </summary>
    ''' <returns>IQueryable(Of DespatchHandlingUnitSummary)</returns>
    ''' <remarks></remarks>
    Public Function DespatchHandlingUnitSummarysByHandlingUnitId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of DespatchHandlingUnitSummary)

        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.HandlingUnitId = value
        Return DespatchHandlingUnitSummarys(args)

    End Function

    ''' <summary>
    ''' Lists DespatchHandlingUnitSummarys  filtered by the supplied Handling Unit Id value
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByHandlingUnitId(ByVal value As Integer, deletedDate As Date) As System.Data.DataTable

        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.HandlingUnitId = value
        Return ListAsDataTable(args)

    End Function

    ''' <summary>
    ''' Lists DespatchHandlingUnitSummarys  filtered by the supplied Handling Unit Id value as a generic list
    ''' </summary>
    ''' <returns>List(Of DespatchHandlingUnitSummary)</returns>
    ''' <remarks></remarks>
    Public Function ListAsDespatchHandlingUnitSummarysByHandlingUnitId(ByVal value As Integer, deletedDate As Date) As List(Of DespatchHandlingUnitSummary)

        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.HandlingUnitId = value
        Return ListAsDespatchHandlingUnitSummarys(args)

    End Function
     

    ''' <summary>
    ''' Lists DespatchHandlingUnitSummarys  filtered by the supplied Handling Unit Id value for display in a combo 
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByHandlingUnitId(ByVal value As Integer, deletedDate As Date) As System.Data.DataTable

        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.HandlingUnitId = value
        Return FetchListForComboControl(args)

    End Function
#End Region
#Region " Deleted Date Generic List Methods "

    ''' <summary>
    ''' Lists DespatchHandlingUnitSummarys  filtered by the supplied Deleted Date value
    ''' </summary>
    ''' <returns>IQueryable(Of DespatchHandlingUnitSummary)</returns>
    ''' <remarks></remarks>
    Public Function DespatchHandlingUnitSummarysByDeletedDate(ByVal value As Date) As IQueryable(Of DespatchHandlingUnitSummary)

        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return DespatchHandlingUnitSummarys(args)

    End Function

    ''' <summary>
    ''' Lists DespatchHandlingUnitSummarys  filtered by the supplied Deleted Date value
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable

        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsDataTable(args)

    End Function

    ''' <summary>
    ''' Lists DespatchHandlingUnitSummarys  filtered by the supplied Deleted Date value as a generic list
    ''' </summary>
    ''' <returns>List(Of DespatchHandlingUnitSummary)</returns>
    ''' <remarks></remarks>
    Public Function ListAsDespatchHandlingUnitSummarysByDeletedDate(ByVal value As Date) As List(Of DespatchHandlingUnitSummary)

        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsDespatchHandlingUnitSummarys(args)

    End Function
     

    ''' <summary>
    ''' Lists DespatchHandlingUnitSummarys  filtered by the supplied Deleted Date value for display in a combo 
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable

        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return FetchListForComboControl(args)

    End Function
#End Region
#Region " Credit Note Generic List Methods "

    ''' <summary>
    ''' Lists DespatchHandlingUnitSummarys  filtered by the supplied Credit Note Id value
    ''' </summary>
    ''' <returns>IQueryable(Of DespatchHandlingUnitSummary)</returns>
    ''' <remarks></remarks>
    Public Function DespatchHandlingUnitSummarysByCreditNoteId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of DespatchHandlingUnitSummary)

        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.CreditNoteId = value
        Return DespatchHandlingUnitSummarys(args)

    End Function

    ''' <summary>
    ''' Lists DespatchHandlingUnitSummarys  filtered by the supplied Credit Note Id value
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByCreditNoteId(ByVal value As Integer, deletedDate As Date) As System.Data.DataTable

        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.CreditNoteId = value
        Return ListAsDataTable(args)

    End Function

    ''' <summary>
    ''' Lists DespatchHandlingUnitSummarys  filtered by the supplied Credit Note Id value as a generic list
    ''' </summary>
    ''' <returns>List(Of DespatchHandlingUnitSummary)</returns>
    ''' <remarks></remarks>
    Public Function ListAsDespatchHandlingUnitSummarysByCreditNoteId(ByVal value As Integer, deletedDate As Date) As List(Of DespatchHandlingUnitSummary)

        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.CreditNoteId = value
        Return ListAsDespatchHandlingUnitSummarys(args)

    End Function
     

    ''' <summary>
    ''' Lists DespatchHandlingUnitSummarys  filtered by the supplied Credit Note Id value for display in a combo 
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByCreditNoteId(ByVal value As Integer, deletedDate As Date) As System.Data.DataTable

        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.CreditNoteId = value
        Return FetchListForComboControl(args)

    End Function
#End Region

#End Region

#Region "Record Count Methods"


    ''' <summary> 
    ''' Records count DespatchHandlingUnitSummarys using the supplied Despatch Id value
    ''' </summary>
    ''' <param name="value">Value used to filter the DespatchId field</param>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Public Function RecordCountByDespatchId(ByVal value As Integer, deletedDate As Date) As Integer

        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.DespatchId = value
        Return RecordCount(args)

    End Function


    ''' <summary> 
    ''' Records count DespatchHandlingUnitSummarys using the supplied Handling Unit Id value
    ''' </summary>
    ''' <param name="value">Value used to filter the HandlingUnitId field</param>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Public Function RecordCountByHandlingUnitId(ByVal value As Integer, deletedDate As Date) As Integer

        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.HandlingUnitId = value
        Return RecordCount(args)

    End Function


    ''' <summary> 
    ''' Records count DespatchHandlingUnitSummarys using the supplied Deleted Date value
    ''' </summary>
    ''' <param name="value">Value used to filter the DeletedDate field</param>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return RecordCount(args)

    End Function


    ''' <summary> 
    ''' Records count DespatchHandlingUnitSummarys using the supplied Credit Note Id value
    ''' </summary>
    ''' <param name="value">Value used to filter the CreditNoteId field</param>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Public Function RecordCountByCreditNoteId(ByVal value As Integer, deletedDate As Date) As Integer

        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.CreditNoteId = value
        Return RecordCount(args)

    End Function




#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

#Region " OpenRecordByDataRow "

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

#Region " RecordData Property "

 
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As Dictionary(Of Object, Object))
            ' A row arriving with id 0 is treated as new. OldId is taken from the incoming id so
            ' that a later update targets that row.
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(Value, mDataRow)
            MyBase.OldId = ID
            mbIsNew = CInt(mDataRow("DespatchHandlingUnitSummaryID")) = 0
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)

        End Set
    End Property
#End Region

#End Region

#Region " Me.mDataTable initialisation "

    Protected Overrides Sub mDataTableInit()
        'Initialise mDataTable to parse rows during ListAsDataTable
        Me.mDataTable = New System.Data.DataTable

        'NOTE: The following section of sql script is GENERATED and may be subject to automatic updates.
        'Please do not change the next section of SQL.
        'ANY CHANGES MAY BE OVERWRITTEN!!!

        'START of Generated Section
        With Me.mDataTable
            'This generated code section creates a column defintion for each of the fields in the selected table retrieving it's data type and maximum characters allowed (if it's a string).
            Dim myColumn As System.Data.DataColumn
            'DespatchHandlingUnitSummaryID int
            myColumn = New System.Data.DataColumn("DespatchHandlingUnitSummaryID", GetType(System.Int32))
            myColumn.DefaultValue = 0 'default value
            .Columns.Add(myColumn)
            'DespatchID int
            myColumn = New System.Data.DataColumn(DespatchHandlingUnitSummary.DISPLAY_FIELDNAME, GetType(System.Int32))
            ' -1 is the not-set value for the foreign keys, and the related-object properties
            ' return a blank record for it.
            myColumn.DefaultValue = -1 'default value
            .Columns.Add(myColumn)
            'HandlingUnitID int
            myColumn = New System.Data.DataColumn("HandlingUnitID", GetType(System.Int32))
            myColumn.DefaultValue = -1 'default value
            .Columns.Add(myColumn)
            'Quantity int
            myColumn = New System.Data.DataColumn("Quantity", GetType(System.Int32))
            myColumn.DefaultValue = 0 'default value
            .Columns.Add(myColumn)
            'ChargeRate decimal
            myColumn = New System.Data.DataColumn("ChargeRate", GetType(System.Decimal))
            myColumn.DefaultValue = 0 'default value
            .Columns.Add(myColumn)
            'DeletedDate datetime
            myColumn = New System.Data.DataColumn("DeletedDate", GetType(System.DateTime))
            myColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue 'default value
            .Columns.Add(myColumn)
            'CreatedDateTime datetime
            myColumn = New System.Data.DataColumn("CreatedDateTime", GetType(System.DateTime))
            ' This column has no default, so a new row holds DBNull here and CreatedDateTime reads
            ' as Date.MinValue until the row is loaded.
            .Columns.Add(myColumn)
            'ConcurTimeStamp timestamp
            myColumn = New System.Data.DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            myColumn.DefaultValue = Nothing 'default value
            .Columns.Add(myColumn)
            'Credit bit
            myColumn = New System.Data.DataColumn("Credit", GetType(System.Boolean))
            myColumn.DefaultValue = False 'default value
            .Columns.Add(myColumn)
            'CreditNoteID int
            myColumn = New System.Data.DataColumn("CreditNoteID", GetType(System.Int32))
            myColumn.DefaultValue = -1 'default value
            .Columns.Add(myColumn)
            'GSTApplicable bit
            myColumn = New System.Data.DataColumn("GSTApplicable", GetType(System.Boolean))
            myColumn.DefaultValue = False 'default value
            .Columns.Add(myColumn)
            'QuantityReturned int
            myColumn = New System.Data.DataColumn("QuantityReturned", GetType(System.Int32))
            myColumn.DefaultValue = 0 'default value
            .Columns.Add(myColumn)
            'QuantityCharged int
            myColumn = New System.Data.DataColumn("QuantityCharged", GetType(System.Int32))
            myColumn.DefaultValue = 0 'default value
            .Columns.Add(myColumn)
        End With
        'FINISH of Generated Section
    End Sub

#End Region

#Region " Fetch Summary Table "

    ''' <summary>
    ''' Totals the quantity per handling unit for one despatch, keeping only handling units flagged
    ''' ShowOnDespatchReport. For example, two lines of the same unit with 4 and 6 give one row of
    ''' 10. The INNER JOIN drops lines whose handling unit row is missing.
    ''' </summary>
    Public Function GetSummaryTableForReporting(despatchId As Integer) As DataTable
        Dim SQL As String
        SQL = "SELECT
                SUM(DespatchHandlingUnitSummary.Quantity) AS Quantity,
                HandlingUnit.HandlingUnitId,
                DespatchHandlingUnitSummary.DespatchID,
                HandlingUnit.HandlingUnitCode,
                HandlingUnit.HandlingUnitDescription
            FROM
                HandlingUnit
                INNER JOIN DespatchHandlingUnitSummary ON HandlingUnit.HandlingUnitId = DespatchHandlingUnitSummary.HandlingUnitID"

        Dim sSqlGroupBy As String
        Dim sSqlOrderBy As String

        ' Every column in the SELECT that is not aggregated must appear in GROUP BY. That includes
        ' DespatchId, even though the filter fixes it to one value.
        sSqlGroupBy = "
            GROUP BY
                HandlingUnit.HandlingUnitCode,
                HandlingUnit.HandlingUnitDescription,
                HandlingUnit.HandlingUnitId,
                DespatchHandlingUnitSummary.DespatchId
            "

        sSqlOrderBy = " ORDER BY HandlingUnit.HandlingUnitDescription ASC"

        Dim filter As New DespatchHandlingUnitSummary.FilterArguments
        filter.DespatchId = despatchId

        ' The handling-unit filter is merged into this one so that a single WHERE clause covers
        ' both tables.
        filter.MergeFilterParameters(New BusinessObjects.HandlingUnit.FilterArguments With {.ShowOnDespatchReport = True}.FilterParameters)

        Dim whereSQL As String = Torvovia.Core.Data.CreateWhereFromArrayList(filter)
        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filter, SQL, whereSQL, sSqlOrderBy, sSqlGroupBy)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

    End Function

#End Region

#Region " Validate Record "

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        If Me.DespatchId = 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Despatch must be specified."))
        End If

        If Me.HandlingUnitId = 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("HandlingUnitID", "Handling Unit must be specified."))
        End If
        ' Returned may equal Quantity but not exceed it. With 10 sent, 10 returned passes and 12
        ' returned fails.
        If Me.QuantityReturned > Me.Quantity Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("QuantityReturned", "Quantity Returned cannot be greater than Quantity."))
        End If
        Return errors

    End Function

#End Region

#Region "Credit Note Logic"
    ''' <summary>
    ''' Builds the credit-note grid for one despatch and order line. It starts from the credit lines
    ''' already stored for that order line, then adds or refreshes one row per handling unit found
    ''' on the despatch's non-credit lines. It returns Nothing on any failure, so callers must test
    ''' for it.
    ''' </summary>
    Public Function GetCreditNoteDS(DespatchID As Integer, OrderLineID As Integer) As DataTable
        Try
            Dim selectSQL As String
            ' For stored credit lines, CreditQuantity and CreditTotal start out equal to Quantity
            ' and its total, and AlreadyCredited is a 0 placeholder. The loop below rewrites
            ' AlreadyCredited for every handling unit that also has a non-credit line.
            selectSQL = "SELECT DespatchHandlingUnitSummary.DespatchHandlingUnitSummaryID, DespatchHandlingUnitSummary.DespatchID, DespatchHandlingUnitSummary.HandlingUnitID, HandlingUnit.HandlingUnitCode, DespatchHandlingUnitSummary.Quantity, DespatchHandlingUnitSummary.ChargeRate, DespatchHandlingUnitSummary.ChargeRate * DespatchHandlingUnitSummary.Quantity AS ChargeTotal, DespatchHandlingUnitSummary.Quantity as CreditQuantity, DespatchHandlingUnitSummary.ChargeRate * DespatchHandlingUnitSummary.Quantity AS CreditTotal, 0 as AlreadyCredited FROM  DespatchHandlingUnitSummary INNER JOIN HandlingUnit ON DespatchHandlingUnitSummary.HandlingUnitID = HandlingUnit.HandlingUnitId INNER JOIN CreditNote ON DespatchHandlingUnitSummary.CreditNoteID = CreditNote.CreditNoteID"


            Dim filterArgs As New List(Of IFilterParameter)
            filterArgs.Add(New Torvovia.Core.FilterParameter("DespatchHandlingUnitSummary", DISPLAY_FIELDNAME, DbType.Int32, DespatchID))
            filterArgs.Add(New Torvovia.Core.FilterParameter("Credit", DbType.Int32, 1))
            filterArgs.Add(New Torvovia.Core.FilterParameter("OrderLineID", DbType.Int32, OrderLineID))
            ' A plain parameter list carries no default DeletedDate filter, so it is added here by
            ' hand. Only rows whose DeletedDate is at or after now are read, the same cut-off the
            ' list methods use for live rows.
            filterArgs.Add(New Torvovia.Core.FilterParameter(TABLE_NAME, "DeletedDate", DbType.DateTime, Now, ">="))
            ' Its own parameter name keeps this CreditNote.DeletedDate filter apart from the
            ' summary's DeletedDate filter above.
            filterArgs.Add(New Torvovia.Core.FilterParameter("CreditNote", "DeletedDate", DbType.DateTime, Now, ">=", "CreditNoteDelete"))

            Dim whereSQL As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
            Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, filterArgs, selectSQL, whereSQL, "")
                Dim dsData As DataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                ' This list holds both credit and non-credit lines for the despatch. Only the
                ' non-credit ones are merged into the grid.
                Dim summary As List(Of DespatchHandlingUnitSummary) = ListAsDespatchHandlingUnitSummarysByDespatchId(DespatchID, Now)
                Dim view As DataView = New DataView(dsData)
                For Each row As DespatchHandlingUnitSummary In summary
                    If row.Credit <> True Then
                        ' Rows are matched by handling unit alone. When one handling unit has
                        ' several non-credit lines, the first adds a row and each later one
                        ' overwrites that row's Quantity and ChargeTotal.
                        view.RowFilter = String.Format("HandlingUnitID = {0}", row.HandlingUnitId)
                        If view.Count = 0 Then
                            Dim newRow As DataRow
                            newRow = dsData.NewRow
                            ' -1 marks a grid row with no stored credit line behind it.
                            newRow("DespatchHandlingUnitSummaryID") = -1
                            newRow(DISPLAY_FIELDNAME) = DespatchID
                            newRow("HandlingUnitID") = row.HandlingUnitId
                            ' Opening the handling unit throws when the record cannot be loaded.
                            ' That lands in the catch below, and the whole grid comes back as
                            ' Nothing.
                            newRow("HandlingUnitCode") = row.HandlingUnit.HandlingUnitCode
                            newRow("Quantity") = row.Quantity
                            newRow("ChargeRate") = row.ChargeRate
                            ' For example, 10 units at a rate of 2.50 give a ChargeTotal of 25.00.
                            newRow("ChargeTotal") = row.Quantity * row.ChargeRate
                            ' New rows start with nothing chosen for credit.
                            newRow("CreditQuantity") = 0
                            newRow("CreditTotal") = 0
                            newRow("AlreadyCredited") = CalculateAlreadyCredited(DespatchID, OrderLineID, row.HandlingUnitId)
                            dsData.Rows.Add(newRow)
                        Else
                            ' Existing credit rows keep their CreditQuantity and CreditTotal. Only
                            ' the despatched quantity, its total and the already-credited count
                            ' are refreshed.
                            view(0).Item("Quantity") = row.Quantity
                            view(0).Item("ChargeTotal") = row.Quantity * row.ChargeRate
                            view(0).Item("AlreadyCredited") = CalculateAlreadyCredited(DespatchID, OrderLineID, row.HandlingUnitId)
                        End If
                    End If
                Next
                Return dsData
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Sums the quantity already credited for one despatch and handling unit on order lines other
    ''' than the given one. Only live credit lines on live credit notes are counted. It returns 0
    ''' when nothing matches and also when the query fails.
    ''' </summary>
    Private Function CalculateAlreadyCredited(ByVal despatchIdValue As Integer, ByVal OrderLineID As Integer, ByVal PalletTypeID As Integer) As Integer
        Try
            Dim creditCount As Integer = 0
            Dim selectSQL As String
            ' ISNULL turns the SUM over no rows into 0 instead of NULL.
            selectSQL = "SELECT ISNull(SUM(DespatchHandlingUnitSummary.Quantity),0) as Quantity FROM DespatchHandlingUnitSummary INNER JOIN CreditNote ON DespatchHandlingUnitSummary.CreditNoteID = CreditNote.CreditNoteID"


            Dim filterArgs As New List(Of IFilterParameter)
            filterArgs.Add(New Torvovia.Core.FilterParameter("DespatchHandlingUnitSummary", DISPLAY_FIELDNAME, DbType.Int32, despatchIdValue))
            ' The current order line is left out because its own credit lines are the stored rows
            ' GetCreditNoteDS loads. For example, credits of 2 and 3 on two other order lines give
            ' 5.
            filterArgs.Add(New Torvovia.Core.FilterParameter("OrderLineID", DbType.Int32, OrderLineID, "<>"))
            filterArgs.Add(New Torvovia.Core.FilterParameter("HandlingUnitID", DbType.Int32, PalletTypeID))
            filterArgs.Add(New Torvovia.Core.FilterParameter("Credit", DbType.Int32, 1))
            ' As in GetCreditNoteDS, the plain parameter list needs its DeletedDate cut-off added
            ' by hand.
            filterArgs.Add(New Torvovia.Core.FilterParameter(TABLE_NAME, "DeletedDate", DbType.DateTime, Now, ">="))
            filterArgs.Add(New Torvovia.Core.FilterParameter("CreditNote", "DeletedDate", DbType.DateTime, Now, ">=", "CreditNoteDelete"))

            Dim whereSQL As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
            Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, filterArgs, selectSQL, whereSQL, "")
                Dim dsData As DataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                If dsData.Rows.Count > 0 Then
                    creditCount = dsData.Rows(0)("Quantity")
                End If
            End Using

            Return creditCount
        Catch ex As Exception
            Return 0
        End Try
    End Function
#End Region

#Region "Get Summary Line"
    ''' <summary>
    ''' Returns the id of one line for the despatch and handling unit that still has a positive
    ''' quantity, or 0 when there is none. With no ORDER BY, SQL Server decides which line comes
    ''' back when several match.
    ''' </summary>
    Function GetSummaryLineForReturn(nDespatchID As Integer, nUnitID As Integer) As Integer
        Dim sql As String
        sql = "Select top 1 DespatchHandlingUnitSummaryID From DespatchHandlingUnitSummary"
        Dim filters As New List(Of IFilterParameter)
        filters.Add(New Torvovia.Core.FilterParameter(DISPLAY_FIELDNAME, DbType.Int32, nDespatchID))
        filters.Add(New Torvovia.Core.FilterParameter("HandlingUnitID", DbType.Int32, nUnitID))
        filters.Add(New Torvovia.Core.FilterParameter("Quantity", DbType.Int32, 0, ">"))

        Dim whereSQL As String = Torvovia.Core.Data.CreateWhereFromArrayList(filters)
        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, filters, sql, whereSQL, "")
            Return Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, myDbCommand, 0)
        End Using
    End Function
#End Region

#Region "Update Summary Line"
    ''' <summary>
    ''' Adjusts the despatch summary quantity for the specified HandlingUnit and despatchId. If the record does not exist it is created with the current cost per item of the handling unit's PackagingMaterial as its ChargeRate. 
    ''' When quantity reaches or drops below 0, the SummaryLine is deleted.
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <param name="handlingUnitId">HandlingUnit used to retrieve the PackagingMaterial</param>
    ''' <param name="despatchId"></param>
    ''' <param name="packQty">Quantity to adjust. After adjustment total quantity may not be less than 0</param>
    ''' <param name="trans"></param>
    ''' <returns></returns>
    ''' <remarks>Adjustment uses the current cost per item value for the PackagingMaterial</remarks>
    Public Shared Function UpdateHandlingUnitSummary(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal handlingUnitId As Integer, ByVal despatchId As Integer, ByVal packQty As Integer, facilityId As Integer, Optional ByVal trans As DbTransaction = Nothing) As IMethodResult
        ' When no transaction is passed in, this method owns one. It opens its own connection,
        ' begins a transaction and starts the event cache, and it alone commits, rolls back and
        ' closes it. With a caller's transaction, commit and rollback stay with the caller.
        Dim bLocalTrans As Boolean = (trans Is Nothing)
        Dim con As DbConnection = Nothing

        Dim refDespatchRef As String = ""
        Try
            If bLocalTrans Then
                con = sysArgs.Db.CreateConnection
                con.Open()
                trans = con.BeginTransaction
                sysArgs.ObjectEvents.CacheStart()
            End If

            Dim dDsl As New DespatchHandlingUnitSummary(sysArgs, trans)

            Dim args As New DespatchHandlingUnitSummary.FilterArguments
            args.DespatchId = despatchId
            args.HandlingUnitId = handlingUnitId
            ' A failed open is taken to mean no line exists yet for this despatch and handling
            ' unit, so a new one is built with zero quantities.
            Dim res As IMethodResult = dDsl.OpenRecordByFilterArguments(args)
            If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                'Create if it does not exist
                dDsl.AddNew()
                dDsl.DespatchId = despatchId
                dDsl.HandlingUnitId = handlingUnitId
                dDsl.Quantity = 0
                dDsl.QuantityCharged = 0
                dDsl.QuantityReturned = 0
                ' The charge rate is fixed when the line is first created, from the packaging
                ' material's current cost per item. Later adjustments to an existing line keep the
                ' stored rate.
                dDsl.ChargeRate = dDsl.HandlingUnit.PackagingMaterial.CostPerItem
            End If
            ' packQty may be negative to take units back off the despatch. For example, a line
            ' holding 5 with packQty -2 is saved as 3. With packQty -5 or lower it reaches 0 or
            ' less and is removed below.
            dDsl.Quantity += packQty
            If dDsl.Quantity > 0 OrElse dDsl.mbIsNew Then
                res = dDsl.SaveRecord
                If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(res.ErrorMessage)
                End If
            End If

            ' This is read after the save and before any delete, so the despatch reference is
            ' still at hand for the inventory adjustment even when the line itself is removed.
            refDespatchRef = dDsl.Despatch.DespatchRef

            ' A stored line that falls to zero or below is removed without being saved first.
            ' EnforceDelete makes DeleteRecord skip its early return for rows whose DeletedDate is
            ' already past.
            If dDsl.Quantity <= 0 Then
                dDsl.EnforceDelete = True
                res = dDsl.DeleteRecord(dDsl.ID)
            End If
            ' This holds the delete result when a delete ran. Otherwise it is the save result
            ' already checked above.
            If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(res.ErrorMessage)
            End If

            If Registry.AppReg(sysArgs).TrackPackagingUsage Then
                ' Stock moves only when packaging usage tracking is switched on. The helper is
                ' always asked to decrement by packQty as given. So 3 units shipped decrement by
                ' 3, and a negative packQty is passed through as it is.
                res = PackagingInventoryAdjustmentHelper.AdjustPackagingMaterialInventory(sysArgs, PackagingInventoryAdjustmentHelper.AdjustmentType.DECREMENT, packQty, facilityId,
                                                                                          DorleZaConstants.TransTypeIndex.ShipUnits,
                                                                                          False, trans, refDespatchRef, dDsl.HandlingUnit.PackagingMaterialId,
                                                                                          Nothing, -1, "", -1)
                If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(res.ErrorMessage)
                End If
            End If
            dDsl = Nothing

            If bLocalTrans Then
                ' The commit comes before the cached object events are released, so listeners hear
                ' of the change only once it is stored.
                trans.Commit()
                sysArgs.ObjectEvents.CacheObjectTypeCommit()
            End If

            'Return results
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            ' A caller's transaction is never rolled back here. The exception becomes a failed
            ' result, and the caller must roll back.
            If trans IsNot Nothing Then
                If bLocalTrans Then
                    trans.Rollback()
                    sysArgs.ObjectEvents.CacheDrop()
                End If
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.GeneralErrorPreventedCompletion, ex.Message)
        Finally
            'Only close the connection if this routine opened and set up the
            'transaction handling.
            If con IsNot Nothing Then
                If bLocalTrans Then con.Close()
            End If
        End Try

    End Function
#End Region

End Class
