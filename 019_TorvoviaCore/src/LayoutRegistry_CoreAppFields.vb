' Exposes the LayoutRegistry columns as typed, annotated properties that read and write the
' current mDataRow built by mDataTableInit. String setters trim their input, and nullable columns
' are mapped on read to String.Empty, Date.MinValue or Nothing. The two AppUser properties lazily
' create and cache a related AppUser object and reopen it only when the stored ID no longer
' matches. GetPropertysFieldName and FieldNames.ToArray each list the same twelve columns as the
' DataTable schema, so adding a column means updating all three.
Option Explicit On
Option Strict On
Option Infer Off

Imports System.Data.SqlClient
Imports System.Reflection
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Interfaces

Partial Public Class LayoutRegistry
  Inherits BaseBusinessClass


#Region "Data Fields, Constants and Enums etc..."
  ''' <summary>
  ''' Maps a property member to its column for filter expressions: ID maps to LayoutRegistryID and
  ''' every other listed name maps to itself. Anything else throws; DeletedDate, for example, raises
  ''' NotSupportedException because it has no column.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
    Select Case m.Name
      Case "ID" : Return "LayoutRegistryID"
      Case "AppUserID" : Return "AppUserID"
      Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
      Case "LayoutKey" : Return "LayoutKey"
      Case "LayoutName" : Return "LayoutName"
      Case "LayoutXML" : Return "LayoutXML"
      Case "IsPrivate" : Return "IsPrivate"
      Case "IsLockedToUser" : Return "IsLockedToUser"
      Case "LastUpdatedDateTime" : Return "LastUpdatedDateTime"
      Case "LastUpdatedByAppUserID" : Return "LastUpdatedByAppUserID"
      Case "CreatedDateTime" : Return "CreatedDateTime"
      Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
      Case Else
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function
#End Region

#Region "CoreApplication Field"
  <Required(ErrorMessage:="App User is required")>
  <DisplayName("App User")>
  <RadPropertyKey("[Core].[LayoutRegistry]", "AppUserID")>
  <RadListFilter(True, 0)>
  <UIHint("DDLAppUsers")>
  Public Property AppUserID() As Integer
    Get
      Return CType(mDataRow.Item("AppUserID"), Integer)
    End Get
    Set(ByVal Value As Integer)
      mDataRow.Item("AppUserID") = Value
    End Set
  End Property

  ''' <summary>
  ''' Cached related record, reused between reads of AppUser.
  ''' </summary>
  Private mAppUser As AppUser

  ''' <summary>
  ''' On first read it creates a blank AppUser via AddNew, then syncs it to AppUserID: -1 resets it
  ''' to blank, and any other value opens that record. For example, with AppUserID 7 and a blank
  ''' cache the first read opens 7, and later reads while the ID is still 7 return the cache without
  ''' a query.
  ''' </summary>
  Public ReadOnly Property AppUser() As AppUser
    Get
      If mAppUser Is Nothing Then
        mAppUser = New AppUser(mSysArgs, mDbTransaction)
        mAppUser.AddNew()
      End If

      With mAppUser
        If CInt(.ID) <> AppUserID Then
          If AppUserID = -1 Then
            .AddNew()
          Else
            Dim mr As IMethodResult = .OpenRecord(AppUserID)
            If mr.Result <> IMethodResult.MethodResultStatus.Success Then
              ' The cache is cleared before throwing so the next read builds a fresh object
              ' instead of reusing a half-loaded one.
              mAppUser = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
            End If
          End If
        End If
      End With

      Return mAppUser
    End Get
  End Property

  <Required(ErrorMessage:="Branch is required")>
  <StringLength(100)>
  <DisplayName("Branch")>
  <RadPropertyKey("[Core].[LayoutRegistry]", "LayoutBranchName")>
  Public Property LayoutBranchName() As String
    Get
      Return CStr(mDataRow.Item(DISPLAY_FIELDNAME))
    End Get
    Set(ByVal Value As String)
      ' VB's Trim returns "" for Nothing, so " Main " is stored as "Main" and Nothing is stored as
      ' "".
      mDataRow.Item(DISPLAY_FIELDNAME) = Trim(Value)

    End Set
  End Property

  <Required(ErrorMessage:="Key is required")>
  <StringLength(100)>
  <DisplayName("Key")>
  <RadPropertyKey("[Core].[LayoutRegistry]", "LayoutKey")>
  Public Property LayoutKey() As String
    Get
      Return CStr(mDataRow.Item("LayoutKey"))
    End Get
    Set(ByVal Value As String)
      mDataRow.Item("LayoutKey") = Trim(Value)

    End Set
  End Property

  <Required(ErrorMessage:="Layout Name is required")>
  <StringLength(100)>
  <DisplayName("Layout Name")>
  <RadPropertyKey("[Core].[LayoutRegistry]", "LayoutName")>
  Public Property LayoutName() As String
    Get
      Return CStr(mDataRow.Item("LayoutName"))
    End Get
    Set(ByVal Value As String)
      mDataRow.Item("LayoutName") = Trim(Value)

    End Set
  End Property

  <DisplayName("Layout XML")>
  <RadPropertyKey("[Core].[LayoutRegistry]", "LayoutXML")>
  <DataType(DataType.MultilineText)>
  Public Property LayoutXML() As String
    Get
      ' The column defaults to DBNull, and that reads back as an empty string.
      If IsDBNull(mDataRow.Item("LayoutXML")) Then Return String.Empty
      Return CStr(mDataRow.Item("LayoutXML"))
    End Get
    Set(ByVal Value As String)
      ' Trimming stores whitespace-only input as "", not as DBNull.
      mDataRow.Item("LayoutXML") = Trim(Value)

    End Set
  End Property

  <DisplayName("Is Private")>
  <RadPropertyKey("[Core].[LayoutRegistry]", "IsPrivate")>
  <UIHint("CheckBox")>
  Public Property IsPrivate() As Boolean
    Get
      Return CBool(mDataRow.Item("IsPrivate"))
    End Get
    Set(ByVal Value As Boolean)
      mDataRow.Item("IsPrivate") = Value

    End Set
  End Property

  <DisplayName("Is Locked To User")>
  <RadPropertyKey("[Core].[LayoutRegistry]", "IsLockedToUser")>
  <UIHint("CheckBox")>
  Public Property IsLockedToUser() As Boolean
    Get
      Return CBool(mDataRow.Item("IsLockedToUser"))
    End Get
    Set(ByVal Value As Boolean)
      mDataRow.Item("IsLockedToUser") = Value

    End Set
  End Property

  ''' <summary>
  ''' Displays as day/month/two-digit year.
  ''' </summary>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  <DisplayName("Updated On")>
  <RadPropertyKey("[Core].[LayoutRegistry]", "LastUpdatedDateTime")>
  Public Property LastUpdatedDateTime() As Date
    Get
      Return CDate(mDataRow.Item("LastUpdatedDateTime"))
    End Get
    Set(ByVal Value As Date)
      mDataRow.Item("LastUpdatedDateTime") = Value

    End Set
  End Property

  <DisplayName("Updated By")>
  <RadPropertyKey("[Core].[LayoutRegistry]", "LastUpdatedByAppUserID")>
  <UIHint("DDLAppUsers")>
  Public Property LastUpdatedByAppUserID() As Integer
    Get
      Return CType(mDataRow.Item("LastUpdatedByAppUserID"), Integer)
    End Get
    Set(ByVal Value As Integer)
      mDataRow.Item("LastUpdatedByAppUserID") = Value
    End Set
  End Property

  ''' <summary>
  ''' Kept separate from mAppUser so both related users can be loaded at once with different IDs.
  ''' </summary>
  Private mLastUpdatedByAppUser As AppUser

  ''' <summary>
  ''' Follows the same lazy create-then-sync pattern as AppUser, keyed on LastUpdatedByAppUserID,
  ''' including clearing the cache before throwing on a failed open.
  ''' </summary>
  Public ReadOnly Property LastUpdatedByAppUser() As AppUser
    Get
      If mLastUpdatedByAppUser Is Nothing Then
        mLastUpdatedByAppUser = New AppUser(mSysArgs, mDbTransaction)
        mLastUpdatedByAppUser.AddNew()
      End If

      With mLastUpdatedByAppUser
        If CInt(.ID) <> LastUpdatedByAppUserID Then
          If LastUpdatedByAppUserID = -1 Then
            .AddNew()
          Else
            Dim mr As IMethodResult = .OpenRecord(LastUpdatedByAppUserID)
            If mr.Result <> IMethodResult.MethodResultStatus.Success Then
              mLastUpdatedByAppUser = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
            End If
          End If
        End If
      End With

      Return mLastUpdatedByAppUser
    End Get
  End Property

  ''' <summary>
  ''' There is no setter; the value enters the row only through bulk loads such as RecordData, and
  ''' UpdateBaseDataRow leaves it untouched.
  ''' </summary>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  <DisplayName("Created Date Time")>
  <RadPropertyKey("[Core].[LayoutRegistry]", "CreatedDateTime")>
  Public ReadOnly Property CreatedDateTime() As Date
    Get
      ' A new row holds DBNull here, so it reads as Date.MinValue.
      If IsDBNull(mDataRow.Item("CreatedDateTime")) Then Return Date.MinValue
      Return CDate(mDataRow.Item("CreatedDateTime"))
    End Get
  End Property

  '''  Try to used optimistic concurrency
  <DisplayName("Concur Time Stamp")>
  <UIHint("HiddenInput")>
  <RadPropertyKey("[Core].[LayoutRegistry]", "ConcurTimeStamp")>
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      ' DBNull is returned as Nothing so callers can test for a missing row version.
      If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then Return Nothing
      Return CType(mDataRow.Item("ConcurTimeStamp"), Byte())
    End Get
    Set(ByVal Value As Byte())
      mDataRow.Item("ConcurTimeStamp") = Value
    End Set
  End Property

  ''' <summary>
  '''  All object have a DeletedDate, but to improve 
  '''  consistancy it is defined against the class.
  '''  Layout registry records are not soft deleted, so a value assigned
  '''  to this property is not kept.
  ''' </summary> 
  ''' <returns>Always returns DateTime.MinValue</returns>
  Public Property DeletedDate() As Date
    Get
      ' Nothing for a Date is Date.MinValue; the empty setter discards anything assigned.
      Return Nothing
    End Get
    Set(ByVal value As Date)
    End Set
  End Property
#End Region

#Region "Public Class FieldNames"

  ''' <summary>
  ''' This class is used to return like count constant string values
  ''' </summary>
  Public Class FieldNames

    ''' <summary>
    ''' the function is used to transfer all field names to another class
    ''' When lots of data record are created of different types then to 
    ''' maniulate them in generic business layers then methods like
    ''' initatisin the record from a datarow or initialising a datarow from 
    ''' a record are possible. This same method are use in web-services
    ''' to make dataset for to send between the web-service client and the
    ''' web-service itself.
    ''' </summary>
    Public Shared Function ToArray() As String()
      ' The order matches mDataTableInit and GetOpenRecordSelect, and each call builds a new
      ' array, so a caller that changes its copy does not affect others.
      Dim results As String() = {
                  "LayoutRegistryID",
                "AppUserID",
                DISPLAY_FIELDNAME,
                "LayoutKey",
                "LayoutName",
                "LayoutXML",
                "IsPrivate",
                "IsLockedToUser",
                "LastUpdatedDateTime",
                "LastUpdatedByAppUserID",
                "CreatedDateTime",
                "ConcurTimeStamp"
        }
      Return results
    End Function

  End Class
#End Region

End Class
