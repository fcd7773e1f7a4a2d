' Facility maps one row of the [dbo].[Facility] table onto typed properties that read and write
' the DataRow held in the base class's mDataRow. GetPropertysFieldName turns property names into
' column names for filter expressions, while the key, value, display and find members tell list
' and lookup code which columns to use. Several foreign-key Id properties have a read-only
' companion that lazily opens the related record with the same system arguments and transaction,
' caches it and reloads only when the Id changes. Setting DeletedDate also keeps the base class's
' RecordIsDeleted flag in step.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports DorleZa.Interfaces

<System.Runtime.Serialization.DataContract()> _
Partial Public Class Facility
    Inherits BaseBusinessClass


#Region " Object and Fieldname constants"

   ''' <summary>
   ''' Column used as list text: DisplayMember returns it, GetPropertysFieldName maps it to itself
   ''' and LIST_SQL_ORDER_BY sorts on the same column.
   ''' </summary>
   Public Const DISPLAY_FIELDNAME As String = "RepName"

    Public Const ClassNameToText As String = "Facility"
    ''' <summary>
    ''' Schema-qualified and bracketed, the same text the RadPropertyKey attributes below name, and
    ''' returned by TableName.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[Facility]"

    ''' <summary>A pallet returned at the dock door has no facility (-1), as StockReturnHelper tests.</summary>
    Public Enum DockdoorFacilityIndex
        Dockdoor = -1
    End Enum
#End Region

#Region "Custom member variables and objects "

    ''' <summary>
    ''' Backing field for HideNullRecord; it starts as False, so lists show the null record unless a
    ''' caller turns this on.
    ''' </summary>
    Dim _HideNullRecord As Boolean
#End Region

#Region "Constructors and object creation methods"

    ''' <summary>
    ''' This constructor enables an instance of this class to marshal itself over a WCF 
    ''' communications channel
    ''' </summary>
    ''' <param name="info">An instance of the SerializationInfo Type.</param>
    ''' <param name="context">An instance of the StreamingContext Type.</param>
    ''' <remarks> Note: This constructor is made protected so that if this class is inherited, the inherited class
    ''' can implement its own unique isa wcf context.</remarks>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2229:ImplementSerializationConstructors")> _
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, _
                      ByVal context As System.Runtime.Serialization.StreamingContext)
        ' The base constructor restores the row state; this constructor sets none of the cached
        ' related objects, so they start as Nothing and are rebuilt on first access.
        MyBase.New(info, context)
    End Sub


#End Region

#Region "Implementation of CreateInstanceOfFilterArguments"
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' Returns a fresh FilterArguments on each call, so callers never share filter state
        ' through this object.
        Return New FilterArguments()
    End Function
#End Region

#Region "MetaData "


    ''' <summary>
    ''' Translates a property's member name into the column name used in filter expressions. Most
    ''' names map to themselves; the cases that differ are ID, which becomes the key column
    ''' FacilityId, and a few names whose column uses different letter case. For example, a member
    ''' named GstNumber returns "GSTNumber", and one named ID returns "FacilityId".
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

        Select Case m.Name
          Case "ID"
               Return "FacilityId"
          Case "FacilityCode"
               Return "FacilityCode"
          Case "FacilityDescription"
               Return "FacilityDescription"
          Case "FacilityTypeId"
               Return "FacilityTypeId"
          Case "DeletedDate"
               Return "DeletedDate"
          Case "CreatedDateTime"
               Return "CreatedDateTime"
          Case "ConcurTimeStamp"
               Return "ConcurTimeStamp"
          Case "IpNumber"
               Return "IpNumber"
          Case "EntityId"
               Return "EntityId"
          Case "CustomerGroupId"
               Return "CustomerGroupId"
          Case "PackerId"
               Return "PackerId"
          Case "GraderId"
               Return "GraderId"
          Case "LabelAddressText"
               Return "LabelAddressText"
          Case "AutoTransfer"
               Return "AutoTransfer"
          Case "TransferToFacilityId"
               Return "TransferToFacilityId"
          Case "FreightPayeeCode"
               Return "FreightPayeeCode"
          Case "AutoLoadAndTransfer"
               Return "AutoLoadAndTransfer"
          Case "WeightOnInwardsReceipt"
               Return "WeightOnInwardsReceipt"
          Case "EnableSiteToSiteTransfers"
               Return "EnableSiteToSiteTransfers"
          Case "AccountingBranchId"
               Return "AccountingBranchId"
          Case "MarketCreditSystemCode"
               Return "MarketCreditSystemCode"
          Case "LocationRoomId"
               ' Here and in GstNumber, AbnNumber, EdiName and the TwoIc names, the column's
               ' capitals differ from the property's, so the literal must match the database
               ' spelling, not the property.
               Return "LocationRoomID"
          Case "UseDetailsForDocs"
               Return "UseDetailsForDocs"
          Case "ReportAddress"
               Return "ReportAddress"
          Case "Phone"
               Return "Phone"
          Case "Fax"
               Return "Fax"
          Case "Email"
               Return "Email"
          Case "WebAddress"
               Return "WebAddress"
          Case "GstNumber"
               Return "GSTNumber"
          Case "AbnNumber"
               Return "ABNNumber"
          Case "Logo"
               Return "Logo"
          Case "BankDetails"
               Return "BankDetails"
          ' Matches the member named RepName through the constant, so changing DISPLAY_FIELDNAME
          ' changes both the match and the result.
          Case DISPLAY_FIELDNAME
               Return DISPLAY_FIELDNAME
          Case "SpecifyTransferValidation"
               Return "SpecifyTransferValidation"
          Case "StrictTransferValidation"
               Return "StrictTransferValidation"
          Case "RegionId"
               Return "RegionId"
          Case "InwardsCustomFileFormatId"
               Return "InwardsCustomFileFormatId"
          Case "EnableInwardsReceiptEdi"
               Return "EnableInwardsReceiptEdi"
          Case "DespatchCustomFileFormatId"
               Return "DespatchCustomFileFormatId"
          Case "EnableDespatchEdi"
               Return "EnableDespatchEdi"
          Case "InwardsEdiDeliveryMethodId"
               Return "InwardsEdiDeliveryMethodId"
          Case "EnablePackrunEdi"
               Return "EnablePackrunEdi"
          Case "DespatchEdiDeliveryMethodId"
               Return "DespatchEdiDeliveryMethodId"
          Case "PackrunCustomFileFormatId"
               Return "PackrunCustomFileFormatId"
          Case "PackrunEdiDeliveryMethodId"
               Return "PackrunEdiDeliveryMethodId"
          Case "InwardsEdiReportFormatId"
               Return "InwardsEdiReportFormatId"
          Case "PackrunEdiReportFormatId"
               Return "PackrunEdiReportFormatId"
          Case "DespatchEdiReportFormatId"
               Return "DespatchEdiReportFormatId"
          Case "EdiName"
               Return "EDIName"
          Case "ExternalPackagingAccount"
               Return "ExternalPackagingAccount"
          Case "TwoIcPhone"
               Return "TwoICPhone"
          Case "TwoIcEmail"
               Return "TwoICEmail"
          Case "TwoIcAddress"
               Return "TwoICAddress"
        Case Else
            ' Any name without a case is rejected here rather than passed through, so adding a
            ' mapped property needs a matching case above.
            Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
      End Select

    End Function

   ''' <summary>
   ''' Used to indicate if a null record is to be added to list for the user (-1, "Select One")
   ''' To add a null record in SQL generated classes, the developer needs to override the 
   ''' PopulateLOV function and set this property to true in the override, then after 
   ''' calling the base class PopulateLOV function set it back to false.
   ''' </summary>
   ''' <remarks> If the record is set to -1 then do not hide it !</remarks>
   <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1044")> _
   Public Property HideNullRecord() As Boolean
      Get
         Return _HideNullRecord
      End Get
      Set(ByVal value As Boolean)
         _HideNullRecord = value
      End Set
   End Property

   Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
      Get
         Return False
      End Get
   End Property

   Public Overrides Function ToString() As String
      ' Delegates to UniqueDescription, so a bound control or a string conversion shows the
      ' facility code.
      Return Me.UniqueDescription
   End Function

   ''' <summary>
   ''' Builds a description of the record that has to be unique. E.g. a road name
   '''  in a region could be a unique description.
   ''' </summary>
   Public Overrides ReadOnly Property UniqueDescription() As String
      Get

         Dim rep As StringBuilder = New StringBuilder()
         'Try to provide some minimal information. We can make this much more sophisticated 
         'if required later.
         If rep.Length > 0 Then rep.Append(", ")
         ' The description is the facility code alone; a code of "MAIN" yields "MAIN".
         rep.Append(FacilityCode)
         Return rep.ToString
      End Get
   End Property


   Public Overrides ReadOnly Property FindMember() As String
      Get
         ' Lookups search on the same column that UniqueDescription shows.
         Return "FacilityCode"
      End Get
   End Property


   Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
      Get
         'This is used by the base method OpenRecord, which can be overrided
         'if required.
         Return "FacilityId"
      End Get
   End Property

   Public Overrides ReadOnly Property ValueMember() As String
      Get
         ' Matches PrimaryKeyFieldName, so a value picked from a bound list can be handed straight
         ' to OpenRecord.
         Return "FacilityId"
      End Get
   End Property


   Public Overrides ReadOnly Property DisplayMember() As String
      Get
         ' Lists show RepName while their selected value is FacilityId.
         Return DISPLAY_FIELDNAME
      End Get
   End Property


   Public Overrides ReadOnly Property TableName() As String
      Get
         Return TABLE_NAME
      End Get
   End Property
#End Region

#Region "Property overrides"

   Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
      Get
         Return MyBase.ObjectHasBeenUpdated()
      End Get
   End Property

#End Region

#Region "Field Properties"

   Public Overrides Property ID() As Object
      Get
         ' A DBNull key reads as 0, which is the value the related-record getters in other classes
         ' would compare against before a key is assigned.
         If IsDBNull(mDataRow("FacilityId")) Then
            Return 0
         Else
            Return mDataRow("FacilityId")
         End If
      End Get
      Set(ByVal value As Object)
         ' Nothing and DBNull are both stored as DBNull, so the getter then reports 0.
         If value Is Nothing OrElse IsDBNull(value) Then
            mDataRow("FacilityId") = DBNull.Value
         Else
            mDataRow("FacilityId") = value
         End If
      End Set
   End Property

   ''' <summary>
   ''' DataAnnotations limit the code to 10 characters and require it; RadPropertyKey ties the
   ''' property to its table column.
   ''' </summary>
   <DisplayName("Code"), _
  RadPropertyKey("[dbo].[Facility]", "FacilityCode"), _
  StringLength(10), _
 Required(ErrorMessage:="Code is required")> _
   Public Property FacilityCode() As String
      Get
         Return mDataRow("FacilityCode")
      End Get
      Set(ByVal value As String)
         ' VB Trim strips surrounding spaces before storing and turns Nothing into an empty
         ' string, which Required rejects because it does not allow empty strings by default.
         mDataRow("FacilityCode") = Trim(value)
      End Set
   End Property

   <DisplayName("Description"), _
  RadPropertyKey("[dbo].[Facility]", "FacilityDescription"), _
  StringLength(50), _
 Required(ErrorMessage:="Description is required")> _
   Public Property FacilityDescription() As String
      Get
         Return mDataRow("FacilityDescription")
      End Get
      Set(ByVal value As String)
         ' Trimmed like FacilityCode, so the 50-character limit counts only the text between the
         ' outer spaces.
         mDataRow("FacilityDescription") = Trim(value)
      End Set
   End Property

   <DisplayName("Type"), _
  RadPropertyKey("[dbo].[Facility]", "FacilityTypeId"), _
  Required(ErrorMessage:="Type is required"), _
  UIHint("DDLFacilityTypes"), _
 RadListFilterAttribute(True, 0)> _
   Public Property FacilityTypeId() As Integer
      Get
         ' The getter returns the stored integer; a value of -1 is treated by FacilityType below
         ' as no record.
         Return mDataRow("FacilityTypeId")
      End Get
      Set(ByVal value As Integer)
         mDataRow("FacilityTypeId") = value
      End Set
   End Property

   ''' <summary>
   ''' Cached FacilityType, created on first access and reused while FacilityTypeId stays the same.
   ''' </summary>
   Private _facilityType As FacilityType

   ''' <summary>
   ''' On first access creates a FacilityType with this object's system arguments and transaction
   ''' and blanks it with AddNew. Each later access compares the cached record's ID with
   ''' FacilityTypeId and touches the database only when they differ: with both equal to 5 the cache
   ''' is returned as is; after FacilityTypeId becomes 7, OpenRecord(7) reloads it.
   ''' </summary>
   Public ReadOnly Property FacilityType() As FacilityType
      Get
         If _facilityType Is Nothing Then
            _facilityType = New FacilityType(mSysArgs, mDbTransaction)
            _facilityType.AddNew()
         End If
         With _facilityType
            If .ID <> Me.FacilityTypeId Then
               ' -1 means no type, so the cache is reset to a blank new record instead of a
               ' lookup.
               If Me.FacilityTypeId = -1 Then
                  .AddNew()
               Else
                  Dim result As IMethodResult = .OpenRecord(Me.FacilityTypeId)
                  If result.Result <> IMethodResult.MethodResultStatus.OK Then
                     ' Clearing the cache makes the next access start over instead of returning a
                     ' half-loaded record; the With block still holds its own reference, so
                     ' ClassNameAsWords on the next line remains valid.
                     _facilityType = Nothing
                     Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords _
                                  & " record. " & result.ErrorMessage)
                  End If
               End If
            End If
         End With

         Return _facilityType
      End Get

   End Property


   ''' <summary>
   ''' Shown as day/month/two-digit-year; the getter returns the stored DateTime directly.
   ''' </summary>
   <DisplayName("Deleted Date"), _
   RadPropertyKey("[dbo].[Facility]", "DeletedDate"), _
   DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
   Public Property DeletedDate() As DateTime
      Get
         Return mDataRow("DeletedDate")
      End Get
      Set(ByVal value As DateTime)

         ' Nothing for a DateTime is DateTime.MinValue, so an unset date is normalised to
         ' EmptyDateValue before the flag is worked out.
         If value = Nothing Then
            value = EmptyDateValue
         End If

         ' Any date other than EmptyDateValue marks the record deleted; assigning Nothing or
         ' EmptyDateValue clears the mark.
         RecordIsDeleted = (value <> EmptyDateValue)

         ' The flag is set before the row is written, so both change in the same call.
         mDataRow("DeletedDate") = value
      End Set
   End Property

   <DisplayName("Created Date Time"), _
  RadPropertyKey("[dbo].[Facility]", "CreatedDateTime"), _
   DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
   Public ReadOnly Property CreatedDateTime() As DateTime
      Get
         ' DBNull is returned as Nothing, which for a DateTime is DateTime.MinValue; with no
         ' setter, this class never writes the column.
         If IsDBNull(mDataRow("CreatedDateTime")) Then
            Return Nothing
         Else
            Return mDataRow("CreatedDateTime")
         End If
      End Get
   End Property

   <DisplayName("Concur Time Stamp"), _
   RadPropertyKey("[dbo].[Facility]", "ConcurTimeStamp"), _
   UIHint("HiddenInput")> _
   Public Overrides Property ConcurTimeStamp() As Byte()
      Get
         ' The row-version bytes, or Nothing when the column is DBNull; the HiddenInput hint
         ' renders them as a hidden field so they survive a form round trip.
         If IsDBNull(mDataRow("ConcurTimeStamp")) Then
            Return Nothing
         Else
            Return mDataRow("ConcurTimeStamp")
         End If
      End Get
      Set(ByVal value() As Byte)
         ' The bytes are stored as given, with no DBNull conversion as the ID setter does.
         mDataRow("ConcurTimeStamp") = value
      End Set
   End Property

   <DisplayName("Ip Number"), _
  RadPropertyKey("[dbo].[Facility]", "IpNumber"), _
  StringLength(20), _
 Required(ErrorMessage:="Ip Number is required")> _
   Public Property IpNumber() As String
      Get
         Return mDataRow("IpNumber")
      End Get
      Set(ByVal value As String)
         ' Trimmed like the other text columns; the 20-character limit applies after trimming.
         mDataRow("IpNumber") = Trim(value)
      End Set
   End Property

   <DisplayName("Entity"), _
  RadPropertyKey("[dbo].[Facility]", "EntityId"), _
  Required(ErrorMessage:="Entity is required"), _
  UIHint("DDLEntitys"), _
 RadListFilterAttribute(True, 0)> _
   Public Property EntityId() As Integer
      Get
         Return mDataRow("EntityId")
      End Get
      Set(ByVal value As Integer)
         mDataRow("EntityId") = value
      End Set
   End Property

   Private _entity As Entity

   ''' <summary>
   ''' Same lazy-load pattern as FacilityType, keyed on EntityId, with -1 giving a blank record and
   ''' a failed open clearing the cache and throwing.
   ''' </summary>
   Public ReadOnly Property Entity() As Entity
      Get
         If _entity Is Nothing Then
            _entity = New Entity(mSysArgs, mDbTransaction)
            _entity.AddNew()
         End If
         With _entity
            If .ID <> Me.EntityId Then
               If Me.EntityId = -1 Then
                  .AddNew()
               Else
                  Dim result As IMethodResult = .OpenRecord(Me.EntityId)
                  If result.Result <> IMethodResult.MethodResultStatus.OK Then
                     _entity = Nothing
                     Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords _
                                  & " record. " & result.ErrorMessage)
                  End If
               End If
            End If
         End With

         Return _entity
      End Get

   End Property


   <DisplayName("Customer Group"), _
  RadPropertyKey("[dbo].[Facility]", "CustomerGroupId"), _
  Required(ErrorMessage:="Customer Group is required"), _
  UIHint("DDLCustomerGroups"), _
 RadListFilterAttribute(True, 0)> _
   Public Property CustomerGroupId() As Integer
      Get
         Return mDataRow("CustomerGroupId")
      End Get
      Set(ByVal value As Integer)
         mDataRow("CustomerGroupId") = value
      End Set
   End Property

   Private _customerGroup As CustomerGroup

   ''' <summary>
   ''' Same lazy-load pattern, keyed on CustomerGroupId.
   ''' </summary>
   Public ReadOnly Property CustomerGroup() As CustomerGroup
      Get
         If _customerGroup Is Nothing Then
            _customerGroup = New CustomerGroup(mSysArgs, mDbTransaction)
            _customerGroup.AddNew()
         End If
         With _customerGroup
            If .ID <> Me.CustomerGroupId Then
               If Me.CustomerGroupId = -1 Then
                  .AddNew()
               Else
                  Dim result As IMethodResult = .OpenRecord(Me.CustomerGroupId)
                  If result.Result <> IMethodResult.MethodResultStatus.OK Then
                     _customerGroup = Nothing
                     Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords _
                                  & " record. " & result.ErrorMessage)
                  End If
               End If
            End If
         End With

         Return _customerGroup
      End Get

   End Property


   <DisplayName("Packer"), _
  RadPropertyKey("[dbo].[Facility]", "PackerId"), _
  Required(ErrorMessage:="Packer is required"), _
  UIHint("DDLPackers"), _
 RadListFilterAttribute(True, 0)> _
   Public Property PackerId() As Integer
      Get
         Return mDataRow("PackerId")
      End Get
      Set(ByVal value As Integer)
         mDataRow("PackerId") = value
      End Set
   End Property

   Private _packer As Packer

   ''' <summary>
   ''' Same lazy-load pattern, keyed on PackerId.
   ''' </summary>
   Public ReadOnly Property Packer() As Packer
      Get
         If _packer Is Nothing Then
            _packer = New Packer(mSysArgs, mDbTransaction)
            _packer.AddNew()
         End If
         With _packer
            If .ID <> Me.PackerId Then
               If Me.PackerId = -1 Then
                  .AddNew()
               Else
                  Dim result As IMethodResult = .OpenRecord(Me.PackerId)
                  If result.Result <> IMethodResult.MethodResultStatus.OK Then
                     _packer = Nothing
                     Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords _
                                  & " record. " & result.ErrorMessage)
                  End If
               End If
            End If
         End With

         Return _packer
      End Get

   End Property


   <DisplayName("Grader"), _
  RadPropertyKey("[dbo].[Facility]", "GraderId"), _
  Required(ErrorMessage:="Grader is required"), _
  UIHint("DDLGraders"), _
 RadListFilterAttribute(True, 0)> _
   Public Property GraderId() As Integer
      Get
         Return mDataRow("GraderId")
      End Get
      Set(ByVal value As Integer)
         mDataRow("GraderId") = value
      End Set
   End Property

   Private _grader As Grader

   Private _transferToFacility As Facility
   Private _accountingBranch As AccountingBranch
   Private _locationRoom As LocationRoom
   Private _region As Region
   Private _inwardsCustomFileFormat As CustomFileFormat
   Private _despatchCustomFileFormat As CustomFileFormat
   Private _inwardsEdiDeliveryMethod As EdiDeliveryMethod
   Private _despatchEdiDeliveryMethod As EdiDeliveryMethod
   Private _packrunCustomFileFormat As CustomFileFormat
   Private _packrunEdiDeliveryMethod As EdiDeliveryMethod

#End Region

#Region " Modification tracking variables "

   ''' <summary>
   ''' This property is for use (as True) during a database migration when unique constraints
   ''' do not exist. DO NOT set this True in the app under ANY circumstances.
   ''' </summary>
   ''' <remarks></remarks>
   Public SkipDbUniquesness As Boolean

#End Region

#Region "Business methods"

    ''' <summary>
    ''' Private text for a concurrency conflict; being Private, only code of this partial class can
    ''' use it.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."


#End Region

#Region "List sql"

   ''' <summary>
   ''' Lists the key plus two columns under bracketed aliases, so grid headers read with spaces.
   ''' </summary>
   Private Const LIST_SQL As String = "SELECT FacilityId, FacilityCode As [Facility Code], RepName As [Rep Name] " & _
                                      "FROM [dbo].[Facility]"
   ''' <summary>
   ''' The leading space lets this be appended directly to LIST_SQL; it sorts on RepName, the same
   ''' column the list displays.
   ''' </summary>
   Private Const LIST_SQL_ORDER_BY As String = " ORDER BY RepName"

#End Region


End Class
