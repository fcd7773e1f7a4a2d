' Stores and edits scheduled FTP access records in [Core].[FTPAccess]. Its properties read and
' write one DataRow that DataTableInit builds, and FilterArguments turns typed values into filters
' for the open, list, count and delete helpers. SaveRecord stamps new records, runs ValidateRecord
' and then ValidateRecordUsingDatabase for duplicates and row-version conflicts, writes through
' SaveData and broadcasts only after that succeeds. ListAsFtpAccesssReadyToProcess picks active,
' undeleted records whose NextRun has passed. NextRunUpdate and UpdateLastSendOrReceive reopen a
' record by id on the calling instance to move its schedule on. The GENUI members describe the
' edit, list and report forms, and ProcessUIAction calls FtpFactory for a single selected record
' on demand.
Partial Public Class FtpAccess : Inherits WelteLix.BaseBusinessClass
#Region "Class Constants"
    ''' <summary>
    ''' FilterArguments uses this name as the key for every filter, and ListAsFtpAccesss uses it in
    ''' its SELECT * query. The FetchList, combo and count queries spell the table out in their own
    ''' SQL text, so renaming the table means editing those strings as well.
    ''' </summary>
    Public Const TABLE_NAME As String = "[Core].[FTPAccess]"
    ''' <summary>
    ''' Key column name. FieldNames.ToArray repeats it as a literal, FetchList aliases it to [ID],
    ''' and GetUIDependants passes it as the foreign key name for log rows.
    ''' </summary>
    Public Const PRIMARY_KEY_FIELDNAME As String = "FTPAccessId"
    ''' <summary>
    ''' FTPAddress is both the display column and the address column itself. The FtpAddress
    ''' property, the filters, the uniqueness check and the combo list all reach it through this
    ''' constant.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "FTPAddress"
    ''' <summary>
    ''' Column list for ListAsDataTable, with each column aliased to a spaced caption. Unlike
    ''' FetchList there is no join, so the direction appears only as its raw id, and the username
    ''' and password columns are included.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT FTPAccessId, FTPAccessDirectionId AS [FTP Access Direction Id], FTPAddress AS [FTP Address], Active AS [Active], FTPUsername AS [FTP Username], FTPPassword AS [FTP Password], FTPWildCardFetch AS [FTP Wild Card Fetch], SourceOrDestinationFolder AS [Source Or Destination Folder], RepeatEveryNDays AS [Repeat Every N Days], RepeatEveryNHours AS [Repeat Every N Hours], RepeatEveryNMinutes AS [Repeat Every N Minutes], LastSendOrReceive AS [Last Send Or Receive], NextRun AS [Next Run] FROM [Core].[FTPAccess]"
    ''' <summary>
    ''' Appended after the WHERE text built from the filter, so ListAsDataTable returns rows sorted
    ''' by address.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FTPAddress"
#End Region

    ''' <summary>
    ''' Cache behind the FtpAccessDirection property. It is reloaded whenever its Id stops matching
    ''' FtpAccessDirectionId, and it is reset to Nothing when a load fails.
    ''' </summary>
    Dim mFtpAccessDirection As FtpAccessDirection


    ''' <summary>
    ''' Lets the base class create this type's own FilterArguments. FetchList and the parameterless
    ''' FetchListForComboControl rely on it when they start without a filter.
    ''' </summary>
    Overrides Function CreateInstanceOfFilterArguments() As Interfaces.IFilterArguments
        Return New FtpAccess.FilterArguments
    End Function

    Public Overloads Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        ' Maps a property of this class to its database column so the property can be used in a
        ' filter expression. NameOf keeps each case in step with property renames. Any property
        ' not listed, such as FtpAccessDirection or EditUIFormat, raises NotSupportedException
        ' with the property name in the message.
        Select Case m.Name
            Case NameOf(ID) : Return PRIMARY_KEY_FIELDNAME
            Case NameOf(FtpAccessDirectionId) : Return FieldNames.FtpAccessDirectionId
            Case NameOf(FtpAddress) : Return DISPLAY_FIELDNAME
            Case NameOf(Active) : Return FieldNames.Active
            Case NameOf(FtpUsername) : Return FieldNames.FtpUsername
            Case NameOf(FtpPassword) : Return FieldNames.FtpPassword
            Case NameOf(FtpWildCardFetch) : Return FieldNames.FtpWildCardFetch
            Case NameOf(SourceOrDestinationFolder) : Return FieldNames.SourceOrDestinationFolder
            Case NameOf(RepeatEveryNDays) : Return FieldNames.RepeatEveryNDays
            Case NameOf(RepeatEveryNHours) : Return FieldNames.RepeatEveryNHours
            Case NameOf(RepeatEveryNMinutes) : Return FieldNames.RepeatEveryNMinutes
            Case NameOf(LastSendOrReceive) : Return FieldNames.LastSendOrReceive
            Case NameOf(NextRun) : Return FieldNames.NextRun
            Case NameOf(DeletedDate) : Return FieldNames.DeletedDate
            Case NameOf(CreatedDateTime) : Return FieldNames.CreatedDateTime
            Case NameOf(ConcurTimeStamp) : Return FieldNames.ConcurTimeStamp
            Case Else : Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Module Record Number
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    <Modules.RGIgnoreField()> <System.ComponentModel.DataAnnotations.Key()> <System.ComponentModel.Browsable(False)> Public Overloads Property Id() As Integer
        Get
            ' Converts whatever the base stores as Id to Integer through Data.ObjToInt32. The
            ' setter hands the value straight back to the base, so the key itself lives in the
            ' base class, not in this wrapper.
            Return Data.ObjToInt32(MyBase.Id)
        End Get
        Set(ByVal Value As Integer)
            MyBase.Id = Value
        End Set
    End Property

    Public Overloads Shared Function ClassAsWords() As String
        ' Shared counterpart of ClassNameAsWords that can be called without an instance;
        ' GetModuleTableData uses it as the table description. Both methods return the same text,
        ' so change them together.
        Return "Ftp Access"
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The record's display text is its FTP address, which is the column named by
            ' DISPLAY_FIELDNAME.
            Return Me.FtpAddress
        End Get
    End Property

    Public Property FtpAccessDirectionId() As Integer
        Get
            ' Reads the Object from the row and relies on implicit conversion to Integer. New rows
            ' default to 0, which ValidateRecord rejects as not specified and which makes the
            ' FtpAccessDirection property return an empty new record.
            Return mDataRow(FieldNames.FtpAccessDirectionId)
        End Get
        Set(ByVal value As Integer)
            ' Changing the id does not touch the cached direction object. The FtpAccessDirection
            ' getter notices the mismatch on its next read and reloads.
            mDataRow(FieldNames.FtpAccessDirectionId) = value
        End Set
    End Property

    Public ReadOnly Property FtpAccessDirection() As FtpAccessDirection
        Get

            ' On first access the lookup object is created on this record's transaction and
            ' started as a new, empty record, so the Id comparison below always has an object to
            ' compare against.
            If mFtpAccessDirection Is Nothing Then
                mFtpAccessDirection = New FtpAccessDirection(Me.SysArgs, mDbTransaction)
                mFtpAccessDirection.AddNew()
            End If

            With mFtpAccessDirection
                ' Reloads only when the cached record's Id differs from the stored foreign key.
                ' Example: with cached Id 2 and FtpAccessDirectionId now 3, OpenRecord(3) runs;
                ' with FtpAccessDirectionId 0, AddNew gives an empty record and no database read
                ' happens.
                If .Id <> FtpAccessDirectionId Then
                    If FtpAccessDirectionId = 0 Then
                        .AddNew()
                    Else
                        Dim retVal As Interfaces.IMethodResult
                        retVal = .OpenRecord(FtpAccessDirectionId)
                        If retVal.Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' Clearing the cache makes the next read start over instead of
                            ' returning a half-loaded object. The With block keeps its own
                            ' reference, so .ClassNameAsWords in the message below still works.
                            mFtpAccessDirection = Nothing
                            Throw New System.SystemException(String.Format("Unable To open {0} record. {1}", .ClassNameAsWords, retVal.ErrorMessage))
                        End If
                    End If
                End If

            End With
            Return mFtpAccessDirection
        End Get
    End Property


    Public Property FtpAddress() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As String)
            ' VB's Trim also turns Nothing into an empty string, so a Nothing address is stored as
            ' "" and ValidateRecord then reports it as missing. The same applies to the other
            ' trimmed text setters.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property


    Public Property Active() As Boolean
        Get
            ' The column default is True, so a new record starts active unless it is cleared. Only
            ' active records are returned by ListAsFtpAccesssReadyToProcess.
            Return mDataRow(FieldNames.Active)
        End Get
        Set(ByVal value As Boolean)
            mDataRow(FieldNames.Active) = value
        End Set
    End Property

    Public Property FtpUsername() As String
        Get
            ' Trimmed on write like the other text fields. ValidateRecord requires a non-empty
            ' value, and the edit forms mark it mandatory.
            Return mDataRow(FieldNames.FtpUsername)
        End Get
        Set(ByVal value As String)
            mDataRow(FieldNames.FtpUsername) = Trim(value)
        End Set
    End Property

    Public Property FtpPassword() As String
        Get
            ' Kept as plain text in the row and read back unchanged by GetCredentials. Because the
            ' setter trims, leading or trailing spaces in a password are dropped before storage.
            Return mDataRow(FieldNames.FtpPassword)
        End Get
        Set(ByVal value As String)
            mDataRow(FieldNames.FtpPassword) = Trim(value)
        End Set
    End Property

    Public Property FtpWildCardFetch() As String
        Get
            ' The edit caption shows it as semicolon-separated patterns. It takes part in the
            ' uniqueness check, so two records may share a direction and an address as long as
            ' their patterns differ.
            Return mDataRow(FieldNames.FtpWildCardFetch)
        End Get
        Set(ByVal value As String)
            mDataRow(FieldNames.FtpWildCardFetch) = Trim(value)
        End Set
    End Property

    Public Property SourceOrDestinationFolder() As String
        Get
            ' ValidateRecord requires it only for the UpSourceFolder and DownDestinationFolder
            ' directions; for any other direction it may stay empty.
            Return mDataRow(FieldNames.SourceOrDestinationFolder)
        End Get
        Set(ByVal value As String)
            mDataRow(FieldNames.SourceOrDestinationFolder) = Trim(value)
        End Set
    End Property

    Public Property RepeatEveryNDays() As Integer
        Get
            ' Days, hours and minutes together form the interval that NextRunUpdate adds to the
            ' current time. If all three are 0, NextRunUpdate leaves NextRun as it is.
            Return mDataRow(FieldNames.RepeatEveryNDays)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.RepeatEveryNDays) = value
        End Set
    End Property

    Public Property RepeatEveryNHours() As Integer
        Get
            ' The edit form limits hours to 0–23, but the property accepts any Integer. AddHours
            ' carries a larger value into days, so 30 hours moves the run by 1 day and 6 hours.
            Return mDataRow(FieldNames.RepeatEveryNHours)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.RepeatEveryNHours) = value
        End Set
    End Property

    Public Property RepeatEveryNMinutes() As Integer
        Get
            ' The form limits minutes to 0–59. A value of 90 passed to AddMinutes advances the run
            ' by 1 hour 30 minutes.
            Return mDataRow(FieldNames.RepeatEveryNMinutes)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.RepeatEveryNMinutes) = value
        End Set
    End Property

    Public ReadOnly Property LastSendOrReceive() As Date
        Get
            ' New rows leave this column DBNull because it has no default, so the getter returns
            ' Nothing, which for Date is Date.MinValue, the edit control's ignore value. There is
            ' no setter: SaveRecord and UpdateLastSendOrReceive write the row directly.
            If IsDBNull(mDataRow(FieldNames.LastSendOrReceive)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.LastSendOrReceive)
            End If
        End Get
    End Property

    Public Property NextRun() As Date
        Get
            ' Unlike LastSendOrReceive there is no DBNull branch here. New rows get EmptyDateValue
            ' from the column default.
            Return mDataRow(FieldNames.NextRun)
        End Get
        Set(ByVal value As Date)
            ' ListAsFtpAccesssReadyToProcess selects records whose NextRun is before the current
            ' time, so setting a past value makes the record due at once.
            mDataRow(FieldNames.NextRun) = value
        End Set
    End Property

    Public Property DeletedDate() As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal value As Date)
            ' Nothing is turned into EmptyDateValue, the value the list helpers treat as not
            ' deleted, and RecordIsDeleted is set from the comparison. Example: assigning a real
            ' date flags the record as deleted; assigning Nothing clears the flag.
            If value = Nothing Then value = Interfaces.Constants.EmptyDateValue
            Me.RecordIsDeleted = (value <> Interfaces.Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' Stays DBNull until SaveRecord stamps it with Now on the first save, and returns
            ' Nothing (Date.MinValue) before then.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    Public Property ConcurTimeStamp() As Byte()
        Get
            ' Row version for the concurrency check in IsTimeStampCurrent. A DBNull value on an
            ' unsaved row comes back as Nothing.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    'Begin GENUI 

    Public Overrides ReadOnly Property MenuAttribs As Interfaces.MenuAttributes
        Get
            ' Places the editor under the Core menu group and schema, with the class words as the
            ' caption.
            Dim ma As New Interfaces.MenuAttributes
            ma.MenuGroupName = "Core"
            ma.SchemaName = "Core"
            ma.Caption = ClassNameAsWords()
            Return ma
        End Get
    End Property

    Public Overrides Function GetUIGroupControlProperties() As List(Of Interfaces.WelteLix.ControlGroupProperties)
        ' Defines the two group headings for the edit form. The ControlGroupIndex values 1 and 2
        ' in GetEditUISchema match the first numbers passed here.
        Return New List(Of Interfaces.WelteLix.ControlGroupProperties) From {
               New Interfaces.WelteLix.ControlGroupProperties(1, 1, "FTP Credentials"),
               New Interfaces.WelteLix.ControlGroupProperties(2, 1, "Repeat")}
    End Function

    ''' <summary>
    ''' Chooses which layout GetEditUISchema builds. It is not stored in the row and starts at the
    ''' enum's zero value, so the caller sets it before asking for the schema.
    ''' </summary>
    Public Property EditUIFormat As FtpAccessDirection.FtpAccessDirectionIndex

    Public Overrides Function GetEditUISchema() As List(Of Interfaces.WelteLix.ControlProperties)
        Dim cp As Interfaces.WelteLix.ControlProperties
        Dim ctrls As New List(Of Interfaces.WelteLix.ControlProperties)

        ' UpNoSourceFolder gives a short form. It holds a hidden direction control (still carrying
        ' the current id and marked mandatory), plus the active flag, address and credentials, all
        ' in group 0, with no folder, wildcard or schedule fields. Any other value gives the full
        ' form.
        Select Case EditUIFormat
            Case FtpAccessDirection.FtpAccessDirectionIndex.UpNoSourceFolder

                cp = New Interfaces.WelteLix.ControlProperties With {.ControlGroupIndex = 0, .PropertyName = NameOf(FtpAccessDirectionId), .Caption = "FTPAccess Direction", .ControlTypeName = "LookUpEdit", .IgnoreValue = 0, .InitialValue = FtpAccessDirectionId, .LookUpDataObject = New FtpAccessDirection(SysArgs), .ValidationMethod = Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.Mandatory}
                cp.Hidden = True
                ctrls.Add(cp)

                cp = New Interfaces.WelteLix.ControlProperties With {.ControlGroupIndex = 0, .PropertyName = NameOf(Active), .Caption = "Active", .ControlTypeName = "CheckEdit", .IgnoreValue = Nothing, .InitialValue = Active}
                ctrls.Add(cp)

                ' The MaxLength values 255, 50 and 30 for address, username and password are
                ' repeated in both layouts, so keep the two branches in step.
                cp = New Interfaces.WelteLix.ControlProperties With {.ControlGroupIndex = 0, .PropertyName = NameOf(FtpAddress), .Caption = "FTP Address", .ControlTypeName = "TextEdit", .IgnoreValue = String.Empty, .InitialValue = FtpAddress, .MaxLength = 255, .ValidationMethod = Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.Mandatory}
                ctrls.Add(cp)

                cp = New Interfaces.WelteLix.ControlProperties With {.ControlGroupIndex = 0, .PropertyName = NameOf(FtpUsername), .Caption = "FTP Username", .ControlTypeName = "TextEdit", .IgnoreValue = String.Empty, .InitialValue = FtpUsername, .MaxLength = 50, .ValidationMethod = Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.Mandatory}
                ctrls.Add(cp)

                cp = New Interfaces.WelteLix.ControlProperties With {.ControlGroupIndex = 0, .PropertyName = NameOf(FtpPassword), .Caption = "FTP Password", .ControlTypeName = "PasswordEdit", .IgnoreValue = String.Empty, .InitialValue = FtpPassword, .MaxLength = 30, .ValidationMethod = Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.Mandatory}
                ctrls.Add(cp)

            Case Else

                ' Full layout: direction, address, active flag, wildcard and folder in group 0,
                ' credentials in group 1, and schedule fields in group 2.
                cp = New Interfaces.WelteLix.ControlProperties With {.ControlGroupIndex = 0, .PropertyName = NameOf(FtpAccessDirectionId), .Caption = "Direction", .ControlTypeName = "LookUpEdit", .IgnoreValue = 0, .InitialValue = FtpAccessDirectionId, .LookUpDataObject = New FtpAccessDirection(SysArgs), .ValidationMethod = Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.Mandatory}
                ctrls.Add(cp)

                cp = New Interfaces.WelteLix.ControlProperties With {.ControlGroupIndex = 0, .PropertyName = NameOf(FtpAddress), .Caption = "FTP Address", .ControlTypeName = "TextEdit", .IgnoreValue = String.Empty, .InitialValue = FtpAddress, .MaxLength = 255, .ValidationMethod = Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.Mandatory}
                ctrls.Add(cp)

                cp = New Interfaces.WelteLix.ControlProperties With {.ControlGroupIndex = 0, .PropertyName = NameOf(Active), .Caption = "Active", .ControlTypeName = "CheckEdit", .IgnoreValue = Nothing, .InitialValue = Active}
                ctrls.Add(cp)

                cp = New Interfaces.WelteLix.ControlProperties With {.ControlGroupIndex = 1, .PropertyName = NameOf(FtpUsername), .Caption = "Username", .ControlTypeName = "TextEdit", .IgnoreValue = String.Empty, .InitialValue = FtpUsername, .MaxLength = 50, .ValidationMethod = Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.Mandatory}
                ctrls.Add(cp)

                cp = New Interfaces.WelteLix.ControlProperties With {.ControlGroupIndex = 1, .PropertyName = NameOf(FtpPassword), .Caption = "Password", .ControlTypeName = "PasswordEdit", .IgnoreValue = String.Empty, .InitialValue = FtpPassword, .MaxLength = 30, .ValidationMethod = Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.Mandatory}
                ctrls.Add(cp)

                ' Not marked mandatory, so the wildcard pattern may be left empty.
                cp = New Interfaces.WelteLix.ControlProperties With {.ControlGroupIndex = 0, .PropertyName = NameOf(FtpWildCardFetch), .Caption = "Wild Cards (e.g. MTL*.DAT;DLV*.DAT;STK*.gz)", .ControlTypeName = "TextEdit", .IgnoreValue = String.Empty, .InitialValue = FtpWildCardFetch, .MaxLength = 100}
                ctrls.Add(cp)

                ' A folder picker limited to 500 characters. Whether the folder is required
                ' depends on the direction, and ValidateRecord checks that, not the control.
                cp = New Interfaces.WelteLix.ControlProperties With {.ControlGroupIndex = 0, .PropertyName = NameOf(SourceOrDestinationFolder), .Caption = "Source Or Destination Folder", .ControlTypeName = "FolderControl", .IgnoreValue = String.Empty, .InitialValue = SourceOrDestinationFolder, .MaxLength = 500}
                ctrls.Add(cp)

                ' The spin ranges of 0–365 days, 0–23 hours and 0–59 minutes bound what a user can
                ' enter for NextRunUpdate's interval.
                cp = New Interfaces.WelteLix.ControlProperties With {.ControlGroupIndex = 2, .PropertyName = NameOf(RepeatEveryNDays), .Caption = "Days", .ControlTypeName = "SpinEdit", .IgnoreValue = 0, .InitialValue = RepeatEveryNDays, .MinValue = 0, .MaxValue = 365}
                ctrls.Add(cp)

                cp = New Interfaces.WelteLix.ControlProperties With {.ControlGroupIndex = 2, .PropertyName = NameOf(RepeatEveryNHours), .Caption = "Hours", .ControlTypeName = "SpinEdit", .IgnoreValue = 0, .InitialValue = RepeatEveryNHours, .MinValue = 0, .MaxValue = 23}
                ctrls.Add(cp)

                cp = New Interfaces.WelteLix.ControlProperties With {.ControlGroupIndex = 2, .PropertyName = NameOf(RepeatEveryNMinutes), .Caption = "Minutes", .ControlTypeName = "SpinEdit", .IgnoreValue = 0, .InitialValue = RepeatEveryNMinutes, .MinValue = 0, .MaxValue = 59}
                ctrls.Add(cp)

                ' Shown read-only because only SaveRecord (on the first save) and
                ' UpdateLastSendOrReceive set it. Date.MinValue as the ignore value matches the
                ' Nothing returned while the column is DBNull.
                cp = New Interfaces.WelteLix.ControlProperties With {.ControlGroupIndex = 2, .PropertyName = NameOf(LastSendOrReceive), .Caption = "Last Send Or Receive", .ControlTypeName = "DateTimeEdit", .IgnoreValue = Date.MinValue, .InitialValue = LastSendOrReceive}
                cp.IsReadOnly = True
                ctrls.Add(cp)

                ' Stays editable, so a user can move the next run earlier or later by hand.
                cp = New Interfaces.WelteLix.ControlProperties With {.ControlGroupIndex = 2, .PropertyName = NameOf(NextRun), .Caption = "Next Run", .ControlTypeName = "DateTimeEdit", .IgnoreValue = Date.MinValue, .InitialValue = NextRun}
                ctrls.Add(cp)

        End Select

        ' Added after the Select, so the row version is part of every layout.
        ctrls.Add(New Interfaces.WelteLix.ControlProperties(NameOf(ConcurTimeStamp), NameOf(ConcurTimeStamp), "TextEdit", Nothing, ConcurTimeStamp, True))

        Return ctrls
    End Function

    Public Overrides Sub AfterDefaultPropertyValuesSet(ByVal genUI As Interfaces.IGenericUI)
        'Default property values specifically for the Generic UI can be set here

    End Sub

    Public Overrides Function GetUIDependants() As List(Of Interfaces.WelteLix.BusinessObjectDependant)
        ' Shows the record's FtpAccessLog rows in a grid linked by the FTPAccessId column. The
        ' same log table blocks deletion in DeleteRecordOK.
        Return New List(Of Interfaces.WelteLix.BusinessObjectDependant) From {
            New Interfaces.WelteLix.BusinessObjectDependant With {.DataObject = New FtpAccessLog(SysArgs), .ForeignKeyPropertyName = PRIMARY_KEY_FIELDNAME, .ListControlType = Interfaces.WelteLix.BusinessObjectDependant.ListControlTypeIndex.Grid}
            }
    End Function

    Overrides Function GetUIActions() As List(Of Interfaces.WelteLix.UIAction)
        ' Keeps the base actions and appends two more. Their keys come from UIActionKeys and are
        ' matched in ProcessUIAction.
        Dim actions As List(Of Interfaces.WelteLix.UIAction) = MyBase.GetUIActions()
        actions.Add(New Interfaces.WelteLix.UIAction With {.Key = UIActionKeys.RunNow, .Caption = "Run Now"})
        actions.Add(New Interfaces.WelteLix.UIAction With {.Key = UIActionKeys.ViewLogForSelected, .Caption = "View Log for selected"})
        Return actions
    End Function

    Public Overrides Sub ProcessUIAction(action As Interfaces.WelteLix.UIAction)
        ' Both actions run only when exactly one id is selected; with zero or several ids nothing
        ' happens.
        Select Case action.Key
            Case UIActionKeys.RunNow
                'immediatelly executes fetch or send for currently selected row
                If action.Ids.Count = 1 Then
                    Dim id As Integer = action.Ids(0)
                    ' Calls FtpFactory.Process for this id first. Once it returns, Modified is
                    ' broadcast for the id so listeners reload the record, and the UI is asked to
                    ' show its FTPAccessLog entries.
                    Dim fac As New Ftp.FtpFactory(SysArgs)
                    fac.Process(id)
                    Me.BroadCastEvents(Interfaces.IObjectEvents.zalbeRexAction.Modified, id)
                    Me.ObjEvents.UIAction(Me, "FTPAccessLog", id)
                End If
            Case UIActionKeys.ViewLogForSelected
                If action.Ids.Count = 1 Then
                    Dim id As Integer = action.Ids(0)
                    ' Opens the log view for the selected record without running anything.
                    Me.ObjEvents.UIAction(Me, "FTPAccessLog", id)
                End If
        End Select
    End Sub

    Public Overrides Function GetFetchListUISchema() As List(Of Interfaces.WelteLix.ControlProperties)
        Dim list As New List(Of Interfaces.WelteLix.ControlProperties)
        Dim cp As Interfaces.WelteLix.ControlProperties
        ' List filter controls: a direction lookup and an Active checkbox. When FetchList sees
        ' either filter set, it hides the matching column.
        cp = New Interfaces.WelteLix.ControlProperties(0, NameOf(FtpAccessDirectionId), "Direction", "LookUpEdit", 0, 0, New FtpAccessDirection(SysArgs))
        list.Add(cp)
        cp = New Interfaces.WelteLix.ControlProperties(0, NameOf(Active), "Active", "CheckEdit", Nothing, True)
        list.Add(cp)


        Return list
    End Function

    Public Overrides Function GetReportCriteriaUISchema() As List(Of Interfaces.WelteLix.ControlProperties)
        Dim list As New List(Of Interfaces.WelteLix.ControlProperties)
        Dim cp As Interfaces.WelteLix.ControlProperties
        ' Same two controls as GetFetchListUISchema, so change both methods together.
        cp = New Interfaces.WelteLix.ControlProperties(0, NameOf(FtpAccessDirectionId), "Direction", "LookUpEdit", 0, 0, New FtpAccessDirection(SysArgs))
        list.Add(cp)
        cp = New Interfaces.WelteLix.ControlProperties(0, NameOf(Active), "Active", "CheckEdit", Nothing, True)
        list.Add(cp)


        Return list
    End Function
    'END GENUI

    Overrides Function ClassNameAsWords() As String
        ' Instance form of ClassAsWords. It supplies the menu caption and the class name in
        ' SaveRecord's and DeleteRecordOK's messages.
        Return "Ftp Access"
    End Function

    Public Overrides Function GetModuleTableData() As Interfaces.ModuleTableDataValues
        ' Describes the table for module lookups through the description, table, key column and
        ' display column.
        Return New Interfaces.ModuleTableDataValues With {.Description = ClassAsWords(), .TableName = TableName, .ValueFieldName = PRIMARY_KEY_FIELDNAME, .DisplayFieldName = DISPLAY_FIELDNAME}
    End Function

    Public Overrides Sub DataTableInit()
        ' Table Construct
        MyBase.DataTableInit()
        ' The base table setup runs first. The columns below are then added in the same order as
        ' FieldNames.ToArray.
        With mDataTable

            Dim datColUnique As DataColumn

            'ID
            datColUnique = New DataColumn(PRIMARY_KEY_FIELDNAME, GetType(Integer)) : datColUnique.DefaultValue = 0
            .Columns.Add(datColUnique)

            'FTPAccessDirectionId
            datColUnique = New DataColumn(FieldNames.FtpAccessDirectionId, GetType(Integer)) : datColUnique.DefaultValue = 0
            .Columns.Add(datColUnique)

            'FTPAddress
            datColUnique = New DataColumn(DISPLAY_FIELDNAME, GetType(String)) : datColUnique.DefaultValue = ""
            .Columns.Add(datColUnique)

            'Active
            datColUnique = New DataColumn(FieldNames.Active, GetType(Boolean)) : datColUnique.DefaultValue = True
            .Columns.Add(datColUnique)

            'FTPUsername
            datColUnique = New DataColumn(FieldNames.FtpUsername, GetType(String)) : datColUnique.DefaultValue = ""
            .Columns.Add(datColUnique)

            'FTPPassword
            datColUnique = New DataColumn(FieldNames.FtpPassword, GetType(String)) : datColUnique.DefaultValue = ""
            .Columns.Add(datColUnique)

            'FTPWildCardFetch
            datColUnique = New DataColumn(FieldNames.FtpWildCardFetch, GetType(String)) : datColUnique.DefaultValue = ""
            .Columns.Add(datColUnique)

            'SourceOrDestinationFolder
            datColUnique = New DataColumn(FieldNames.SourceOrDestinationFolder, GetType(String)) : datColUnique.DefaultValue = ""
            .Columns.Add(datColUnique)

            'RepeatEveryNDays
            datColUnique = New DataColumn(FieldNames.RepeatEveryNDays, GetType(Integer)) : datColUnique.DefaultValue = 0
            .Columns.Add(datColUnique)

            'RepeatEveryNHours
            datColUnique = New DataColumn(FieldNames.RepeatEveryNHours, GetType(Integer)) : datColUnique.DefaultValue = 0
            .Columns.Add(datColUnique)

            'RepeatEveryNMinutes
            datColUnique = New DataColumn(FieldNames.RepeatEveryNMinutes, GetType(Integer)) : datColUnique.DefaultValue = 0
            .Columns.Add(datColUnique)

            'LastSendOrReceive
            datColUnique = New DataColumn(FieldNames.LastSendOrReceive, GetType(Date))
            .Columns.Add(datColUnique)

            'NextRun
            datColUnique = New DataColumn(FieldNames.NextRun, GetType(Date)) : datColUnique.DefaultValue = Interfaces.Constants.EmptyDateValue
            .Columns.Add(datColUnique)

            'DeletedDate
            datColUnique = New DataColumn(FieldNames.DeletedDate, GetType(Date)) : datColUnique.DefaultValue = Interfaces.Constants.EmptyDateValue
            .Columns.Add(datColUnique)

            'CreatedDateTime
            datColUnique = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(datColUnique)

            'ConcurTimeStamp
            datColUnique = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) : datColUnique.DefaultValue = Nothing
            .Columns.Add(datColUnique)

        End With
        ' The working row is created only after every column exists, so it carries all columns
        ' with their defaults.
        Me.mDataRow = CreateDataRow()
    End Sub

    Public Overrides Sub AddNew()
        ' Add extra code here to define any default filter values after your code
        MyBase.AddNew()
    End Sub

    Public Function OpenRecordByFtpAccessDirectionIdFtpAddress(ByVal ftpAccessDirectionId As Integer, ByVal ftpAddress As String) As Interfaces.IMethodResult
        ' Uniqueness in ValidateRecordUsingDatabase also includes FtpWildCardFetch, so more than
        ' one record can share this pair; OpenRecordByFilterArguments decides which one opens.
        Return OpenRecordByFilterArguments(New FtpAccess.FilterArguments With {.FtpAccessDirectionId = ftpAccessDirectionId, .FtpAddress = ftpAddress})
    End Function

    Public Overrides Sub OpenRecordByDataReaderRow(ByVal drReader As Common.DbDataReader)
        MyBase.OpenRecordByDataReaderRow(drReader)
        '' Add extra code here to define any filter values after your code
        ''   Typically utilised when OpenRecord() has been overriden
    End Sub

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Interfaces.IValidateRecordResult))
        ' The duplicate check is skipped only when SkipDbUniquesness is set and the record is new;
        ' records that already exist are always checked. A duplicate is another row with the same
        ' direction, address and wildcard pattern.
        If Not (SkipDbUniquesness And IsNew) Then
            Dim intCount As Integer
            Dim filter As New FtpAccess.FilterArguments With {.FtpAccessDirectionId = Me.FtpAccessDirectionId,
                                                                    .FtpAddress = Me.FtpAddress,
                                                                    .FtpWildCardFetch = Me.FtpWildCardFetch
                                                                    }
            ' Excludes the record itself from the count. Example: saving record 7 counts rows with
            ' the same three values and FTPAccessId <> 7, so re-saving an unchanged record finds
            ' 0.
            filter.Id("<>") = Me.Id

            ' The count has no DeletedDate condition, so soft-deleted rows still count as
            ' duplicates, which is why the error text mentions deleted records.
            Using cmd As Common.DbCommand = Data.CreateCommand(SysArgs.Db, mDbTransaction, filter, "SELECT COUNT(FTPAccessId) AS Tally FROM [Core].[FTPAccess]")

                intCount = Data.ExecuteScalar(SysArgs, mDbTransaction, cmd, 0)

            End Using

            If intCount > 0 Then
                errors.Add(New ValidateRecordResult(PRIMARY_KEY_FIELDNAME, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If

        ' Runs even when the uniqueness check was skipped. A stale row version adds a
        ' ConcurTimeStamp error alongside any others.
        If Me.IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult(NameOf(ConcurTimeStamp), Me.ConcurrencyErrorMessage()))
        End If

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' FieldNames.ConcurTimeStamp is a non-empty constant, so the else branch runs: it compares
        ' the stored row found by OldId against this record's ConcurTimeStamp bytes.
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        Else
            Return IsTimeStampCurrent(New FtpAccess.FilterArguments With {.Id = OldId, .ConcurTimeStamp = ConcurTimeStamp})
        End If
    End Function

    ''' <summary>
    ''' Save Record
    ''' </summary>
    ''' <param name="bBroadCastEvents">Broadcast Events OK</param>
    ''' <returns>IMethodResult.MethodResult.MethodResultStatus.UnsuccessfulwithMessage when data error or concurrency error.</returns>
    Public Overrides Function SaveRecord(ByVal bBroadCastEvents As Boolean) As Interfaces.IMethodResult
        ' Picks Added or Modified before anything else. New records get LastSendOrReceive and
        ' CreatedDateTime set to Now here, before validation, so those row values stay set even if
        ' validation then fails.
        Dim saveAction As Interfaces.IObjectEvents.zalbeRexAction


        ' Begin Validation 
        Dim errors As List(Of Interfaces.IValidateRecordResult)

        Dim mr As Interfaces.IMethodResult = New MethodResult

        If IsNew Then
            saveAction = Interfaces.IObjectEvents.zalbeRexAction.Added
            mDataRow(FieldNames.LastSendOrReceive) = Now()
            mDataRow(FieldNames.CreatedDateTime) = Now()
        Else
            saveAction = Interfaces.IObjectEvents.zalbeRexAction.Modified
        End If


        ' Field checks come first, then ValidateRecordUsingDatabase appends duplicate and
        ' concurrency errors to the same list, so the caller receives every problem in one result.
        errors = ValidateRecord()

        ValidateRecordUsingDatabase(errors)


        If errors.Count > 0 Then Return New MethodResult(errors)

        ' End Validation

        Dim msg As String = String.Empty
        Try
            ' If SaveData returns False, SaveOrDeleteFailure comes back with its message. Events
            ' are broadcast only after a successful write and only if requested, and any exception
            ' is wrapped in a MethodResult instead of being thrown.
            If SaveData(msg) = False Then Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.SaveOrDeleteFailure, msg)

            If bBroadCastEvents Then BroadCastEvents(saveAction, Id)
            mr.Result = Interfaces.IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
            mr = New MethodResult("Error Saving " & ClassNameAsWords(), ex)
        End Try


        Return mr
    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, Optional ByVal bIgnoreWarnings As Boolean = False) As Interfaces.IMethodResult

        ' value is converted to Integer implicitly. Both dependent tables are counted before
        ' deciding, so the message can list every blocking reason at once.
        Dim intId As Integer = value


        Dim tally As Integer = 0
        Dim warningMsg As New System.Text.StringBuilder
        Dim errorMsg As New System.Text.StringBuilder

        ' FTPAccessLogs ===========================================================================
        Dim obj As New FtpAccessLog(SysArgs, mDbTransaction)
        Dim filter As New FtpAccessLog.FilterArguments With {.FtpAccessId = intId}

        ' Example: 4 log rows for this id append "Ftp Access currently assigned to 4 " plus the
        ' log class words and " record(s), cannot delete" and a line break.
        tally = obj.RecordCountByFilterArguments(filter)
        If tally > 0 Then errorMsg.Append(String.Format("{0} currently assigned to {1} {2} record(s), cannot delete{3}", Me.ClassNameAsWords(), tally, obj.ClassNameAsWords(), vbCrLf))
        obj = Nothing

        ' OutputSubscriptions ===========================================================================
        Dim objOS As New OutputSubscription(SysArgs, mDbTransaction)
        Dim filterOS As New OutputSubscription.FilterArguments With {.FTPAccessId = intId}

        ' References from OutputSubscription are found through its FTPAccessId filter, and that
        ' class's ToWords supplies the wording.
        tally = objOS.RecordCountByFilterArguments(filterOS)
        If tally > 0 Then errorMsg.Append(String.Format("{0} currently assigned to {1} {2} record(s), cannot delete{3}", Me.ClassNameAsWords(), tally, objOS.ToWords(), vbCrLf))
        objOS = Nothing


        ' Any blocking reference returns TransactionRestricted with all messages. Otherwise the
        ' result is Success, and bIgnoreWarnings returns before warnings are looked at.
        If errorMsg.Length > 0 Then Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.TransactionRestricted, errorMsg.ToString)
        If bIgnoreWarnings Then Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.Success)
        If warningMsg.Length > 0 Then
            Dim mr As Interfaces.IMethodResult = New MethodResult(Interfaces.IMethodResult.MethodResultStatus.Success)
            mr.WarningMessage = warningMsg.ToString
            Return mr
        Else
            Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.Success)
        End If

    End Function

    Public Overrides Function DeleteChildren(value As Object, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean, ByRef errMsg As String) As Boolean
        Try

            ' Reports success without removing any rows; records still referenced by logs or
            ' subscriptions are refused by DeleteRecordOK instead.
            Return True
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    Public Function DeleteRecordsByFtpAccessDirectionIdFtpAddress(ByVal ftpAccessDirectionId As Integer, ByVal ftpAddress As String, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Interfaces.IMethodResult
        ' Can remove several records, because the pair need not be unique when the wildcard
        ' patterns differ.
        Return DeleteRecordsByFilterArguments(New FtpAccess.FilterArguments With {.FtpAccessDirectionId = ftpAccessDirectionId, .FtpAddress = ftpAddress}, broadCastEvents, ignoreWarnings)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Interfaces.IFilterArguments, ByVal orderBySQL As String, ByVal hideDeletedRecords As Boolean) As Object
        ' Note: Add optional strings as parameters as required

        If filterArgs Is Nothing Then filterArgs = CreateInstanceOfFilterArguments()
        ' Adds Id > 0 to the filter object that was passed in, so the caller's filter is changed.
        ' A filter of any other type fails this DirectCast.
        DirectCast(filterArgs, FtpAccess.FilterArguments).Id(">") = 0

        Dim sql As String = String.Empty, sqlTotal As String = String.Empty
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The left join keeps records with no matching direction and shows NULL in
                ' Direction. The aliases here are referred to by name below and by
                ' SaveDataTableChanges, so renaming an alias affects both.
                sql = "SELECT [Core].[FTPAccess].FTPAccessId AS [ID], [Core].[FtpAccessDirection].FTPAccessDirectionName AS [Direction], [Core].[FTPAccess].FTPAddress AS [FTP Address], [Core].[FTPAccess].Active AS [Active], [Core].[FTPAccess].FTPWildCardFetch AS [FTP Wild Card Fetch], [Core].[FTPAccess].SourceOrDestinationFolder AS [Source Or Destination Folder], [Core].[FTPAccess].LastSendOrReceive AS [Last Send Or Receive], [Core].[FTPAccess].NextRun AS [Next Run], [Core].[FTPAccess].DeletedDate AS [Deleted Date], [Core].[FTPAccess].ConcurTimeStamp FROM [Core].[FTPAccess]  LEFT OUTER JOIN [Core].[FtpAccessDirection] ON [Core].[FTPAccess].[FTPAccessDirectionId] = [Core].[FtpAccessDirection].[FTPAccessDirectionId]"
                sqlTotal = ""
            Case Else

                ' Only the default list shape is supported; any other OptionalStringArgument
                ' raises an exception.
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' Deleted rows are hidden by filtering DeletedDate to EmptyDateValue.
        If hideDeletedRecords Then DirectCast(filterArgs, FtpAccess.FilterArguments).DeletedDate("=") = Interfaces.Constants.EmptyDateValue

        Dim datTable As DataTable = GetDataTable(filterArgs, sql, orderBySQL, sqlTotal)
        ' Column 0 is the ID. It stays in the table for row lookups but is hidden from display.
        datTable.Columns(0).ColumnMapping = MappingType.Hidden
        If TypeOf filterArgs Is FtpAccess.FilterArguments Then
            With DirectCast(filterArgs, FtpAccess.FilterArguments)
                ' A direction or active filter hides the matching column. With the default "="
                ' operator, every row would show the same value there.
                If .FilterParameterExists(TableName, FieldNames.FtpAccessDirectionId) Then datTable.Columns("Direction").ColumnMapping = MappingType.Hidden
                If .FilterParameterExists(TableName, FieldNames.Active) Then datTable.Columns("Active").ColumnMapping = MappingType.Hidden


                If hideDeletedRecords Then datTable.Columns("Deleted Date").ColumnMapping = MappingType.Hidden
                datTable.Columns("ConcurTimeStamp").ColumnMapping = MappingType.Hidden
                ' Marks all rows unchanged before the table is returned.
                datTable.AcceptChanges()
            End With
        End If
        ' Tags both date columns with a "UIHint" of DateTimeEdit for whichever grid displays the
        ' table.
        datTable.Columns("Last Send Or Receive").ExtendedProperties.Add("UIHint", "DateTimeEdit")
        datTable.Columns("Next Run").ExtendedProperties.Add("UIHint", "DateTimeEdit")
        Return datTable
    End Function

    ''' <summary>
    ''' Save from DataTable
    ''' </summary>
    ''' <param name="datTable">DataTable</param>
    ''' <param name="broadCastEvents">Should object proplist be broadcast</param>
    ''' <param name="errMsg">String to contain error message</param>
    ''' <returns>True on Success</returns>
    ''' <remarks>Obsolete</remarks>
    Public Overrides Function SaveDataTableChanges(ByVal datTable As DataTable, ByVal broadCastEvents As Boolean, ByRef errMsg As String) As Boolean
        ' Writes edited grid rows back one record at a time. A single FtpAccess on the same
        ' transaction is reused for every row.
        Dim sb As New System.Text.StringBuilder

        Dim obj As New FtpAccess(SysArgs, mDbTransaction)

        ' Only a table named "dat" plus this type's name is accepted, for example "datFtpAccess".
        ' Any other name returns False with an error message.
        If datTable.TableName = String.Format("dat{0}", Me.GetType.Name) Then
            ' ROW CHANGES
            For Each datRow As DataRow In datTable.Rows
                ' Column 0 holds the ID. If that record cannot be opened, the row is treated as a
                ' new record.
                Dim id As Integer = datRow.Item(0)

                If obj.OpenRecord(id).Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then obj.AddNew()
                ' Only the grid's columns are copied; other fields keep what OpenRecord or AddNew
                ' left. A DBNull Active becomes False, while a null Next Run or Deleted Date
                ' leaves the current value alone.
                obj.FtpAddress = datRow("FTP Address").ToString()
                obj.Active = Not IsDBNull(datRow("Active")) AndAlso CBool(datRow("Active"))
                obj.FtpWildCardFetch = datRow("FTP Wild Card Fetch").ToString()
                obj.SourceOrDestinationFolder = datRow("Source Or Destination Folder").ToString()
                If Not IsDBNull(datRow("Next Run")) Then obj.NextRun = datRow("Next Run")
                If Not IsDBNull(datRow("Deleted Date")) Then obj.DeletedDate = datRow("Deleted Date")

                ' Each row is validated and saved on its own. Failures are collected and the loop
                ' carries on, so rows saved earlier stay saved when a later one fails.
                Dim mr As Interfaces.IMethodResult = obj.SaveRecord(broadCastEvents)
                If mr.Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then sb.AppendLine(mr.ErrorMessage)

            Next
        Else
            errMsg = String.Format("DataTable Name [{0}] is not supported", datTable.TableName)
            Return False
        End If
        obj = Nothing
        If sb.Length > 0 Then
            errMsg = sb.ToString
            Return False
        Else
            Return True
        End If

    End Function

    Public Function ListAsDataTable() As DataTable
        ' Passes a new filter with no values set, so no DeletedDate condition applies.
        Return ListAsDataTable(New FtpAccess.FilterArguments)
    End Function
    Public Function ListAsDataTable(ByVal filterArgs As Interfaces.IFilterArguments) As DataTable
        Dim datTable As DataTable
        Dim sql As String, sqlOrderBy As String, sqlTotals As String, sqlWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sql = LIST_SQL
                sqlOrderBy = LIST_SQL_ORDER_BY
                sqlTotals = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text comes from the filter values. CreateCommand combines it with the select,
        ' order and totals parts.
        sqlWhere = CreateWhereFromArrayList(filterArgs)

        Using cmd As Common.DbCommand = CreateCommand(SysArgs, mDbTransaction, filterArgs, sql, sqlWhere, sqlOrderBy, sqlTotals)
            datTable = Data.ExecuteDataTable(SysArgs, mDbTransaction, cmd)
        End Using
        Return datTable
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        ' Starts from an empty filter of this class.
        Return FetchListForComboControl(CreateInstanceOfFilterArguments)
    End Function
    Public Overrides Function FetchListForComboControl(filterArgs As Interfaces.IFilterArguments) As DataTable

        Dim sql As String = String.Empty, sqlorderBy As String, sqlTotals As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlTotals = String.Empty
                sqlorderBy = String.Empty
                ' Selects only ID and address. The empty sqlorderBy set above is replaced by an
                ' ascending sort on address.
                sql = "SELECT  [Core].[FTPAccess].FTPAccessId As [ID], [Core].[FTPAccess].FTPAddress AS [FTP Address]" &
                            " FROM [Core].[FTPAccess]"

                sqlorderBy = " ORDER BY [Core].[FTPAccess].FTPAddress ASC"

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sqlWhere As String = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sql, sqlWhere, sqlorderBy, sqlTotals)
    End Function

    Public Function ListAsFtpAccesss() As List(Of FtpAccess)
        Return ListAsFtpAccesss(New FtpAccess.FilterArguments)
    End Function
    Private Function ListAsFtpAccesss(ByVal filterArgs As Interfaces.IFilterArguments) As List(Of FtpAccess)
        ' Builds one FtpAccess per row, each on the same transaction and filled by
        ' OpenRecordByDataReaderRow.
        Dim list As New List(Of FtpAccess)
        Dim obj As FtpAccess


        Dim sqlO As New System.Text.StringBuilder

        Dim sqlW As String = CreateWhereFromArrayList(filterArgs)

        Dim sqlAll As String = String.Format("SELECT * FROM {0}{1}", TABLE_NAME, sqlW)

        ' The command is disposed in Finally rather than by Using, after the reader's Using block
        ' has closed it.
        Dim cmd As Common.DbCommand = FilterArgsToDbCommand(SysArgs, sqlAll, filterArgs)

        Try


            Using dr As Common.DbDataReader = Data.ExecuteReader(SysArgs, mDbTransaction, cmd)
                While dr.Read

                    obj = New FtpAccess(SysArgs, mDbTransaction)
                    obj.OpenRecordByDataReaderRow(dr)

                    list.Add(obj)
                End While
            End Using
            Return list
        Catch ex As Exception
            Throw ex
        Finally
            cmd.Dispose()
        End Try
    End Function

    Public Function FetchListByFtpAccessDirectionId(ByVal value As Integer) As DataTable
        ' Lists only undeleted records of the given direction.
        Return FetchList(New FtpAccess.FilterArguments With {.DeletedDate = Interfaces.Constants.EmptyDateValue, .FtpAccessDirectionId = value}, False)
    End Function
    Public Function ListAsDataTableByFtpAccessDirectionId(ByVal value As Integer) As DataTable

        Return ListAsDataTable(New FtpAccess.FilterArguments With {.DeletedDate = Interfaces.Constants.EmptyDateValue, .FtpAccessDirectionId = value})
    End Function
    Public Function ListAsFtpAccesssByFtpAccessDirectionId(ByVal value As Integer) As List(Of FtpAccess)

        ' Same filter as ListAsDataTableByFtpAccessDirectionId, but it returns loaded FtpAccess
        ' objects instead of a table.
        Return ListAsFtpAccesss(New FtpAccess.FilterArguments With {.DeletedDate = Interfaces.Constants.EmptyDateValue, .FtpAccessDirectionId = value})
    End Function

    Public Function ListAsFtpAccesssReadyToProcess(ByVal direction As FtpAccessDirection.FtpAccessDirectionIndex) As List(Of FtpAccess)

        ' A record is due when it is not deleted, is active, has the given direction and has a
        ' NextRun strictly before now. Example: NextRun 10:00 is included at 10:05 and not at
        ' 09:59. The enum value is used directly as the direction id.
        Dim filter As New FtpAccess.FilterArguments With {.DeletedDate = Interfaces.Constants.EmptyDateValue, .FtpAccessDirectionId = direction, .Active = True}
        filter.NextRun("<") = Now
        Return ListAsFtpAccesss(filter)
    End Function


    Public Function FetchListForComboControlByFtpAccessDirectionId(ByVal ftpaccessdirectionid As Integer) As DataTable
        ' These combo helpers set no DeletedDate filter, so deleted records are offered too.
        Return FetchListForComboControl(New FtpAccess.FilterArguments With {.FtpAccessDirectionId = ftpaccessdirectionid})
    End Function

    Public Function FetchListForComboControlByActive(ByVal active As Boolean) As DataTable
        Return FetchListForComboControl(New FtpAccess.FilterArguments With {.Active = active})
    End Function
    Public Function RecordCountByFtpAccessDirectionId(ByVal ftpAccessDirectionId As Integer) As Integer
        ' These counts include deleted records, because no DeletedDate filter is set.
        Return RecordCountByFilterArguments(New FtpAccess.FilterArguments With {.FtpAccessDirectionId = ftpAccessDirectionId})
    End Function
    Public Function RecordCountByFtpAccessDirectionIdFtpAddress(ByVal ftpAccessDirectionId As Integer, ByVal ftpAddress As String) As Integer
        Return RecordCountByFilterArguments(New FtpAccess.FilterArguments With {.FtpAccessDirectionId = ftpAccessDirectionId, .FtpAddress = ftpAddress})
    End Function


    Public Overrides ReadOnly Property TableName() As String
        Get
            ' This property and the ones after it give the base class the table name, key,
            ' deleted-date, time-stamp and display columns.
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return PRIMARY_KEY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property DeletedDateFieldName As String
        Get
            Return FieldNames.DeletedDate
        End Get
    End Property

    Public Overrides ReadOnly Property TimeStampFieldName As String
        Get
            Return FieldNames.ConcurTimeStamp
        End Get
    End Property


    Public Overrides ReadOnly Property DisplayFieldNames As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides Function ObjectType() As String
        ' Returns the runtime type name, which is also the suffix SaveDataTableChanges expects in
        ' the table name.
        Return Me.GetType.Name
    End Function

    Public Sub New(ByVal sysArgs As Interfaces.ISystemArguments, Optional ByRef dbTrans As Common.DbTransaction = Nothing)
        ' Any transaction passed in is handed to the base; the related objects this class creates
        ' are given mDbTransaction so they share it.
        MyBase.New(sysArgs, dbTrans)
    End Sub

    Public Overrides Sub NewCommon(ByVal dbTrans As System.Data.Common.DbTransaction)
        MyBase.NewCommon(dbTrans)
        ' put any common initialising code here 
    End Sub

    Public Function GetCredentials() As System.Net.NetworkCredential

        ' Builds the credential from the stored username and password after String.Normalize,
        ' which applies Unicode normalisation form C by default.
        Return New Net.NetworkCredential(FtpUsername.Normalize, FtpPassword.Normalize)

    End Function
    Public Sub UpdateLastSendOrReceive(ByVal ftpAccessId As Integer)

        ' Loads the given id into this instance, replacing any record it held, then stamps
        ' LastSendOrReceive with Now and saves without broadcasting. If the record cannot be
        ' opened, nothing is written and no result is returned.
        If OpenRecord(ftpAccessId).Result = Interfaces.IMethodResult.MethodResultStatus.Success Then
            mDataRow(FieldNames.LastSendOrReceive) = Now
            SaveRecord(False)
        End If

    End Sub

    Public Function NextRunUpdate(ByVal ftpAccessId As Integer) As Interfaces.IMethodResult

        ' Also reloads this instance with the given id. A failure to open is returned unchanged.
        Dim mr As Interfaces.IMethodResult = OpenRecord(ftpAccessId)
        If mr.Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then Return mr

        ' When all three intervals are zero, NextRun is left unchanged and Success is returned
        ' without saving. Such a record keeps its existing NextRun.
        If RepeatEveryNDays = 0 And RepeatEveryNHours = 0 And RepeatEveryNMinutes = 0 Then Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.Success)

        ' The next run is counted from the current time, not from the old NextRun. Example: 1 day,
        ' 2 hours and 30 minutes at 08:00 gives 10:30 the following day.
        Dim nextDT As Date = Now
        nextDT = nextDT.AddDays(RepeatEveryNDays)
        nextDT = nextDT.AddHours(RepeatEveryNHours)
        NextRun = nextDT.AddMinutes(RepeatEveryNMinutes)

        ' Saved without broadcasting. SaveRecord's result, including any validation errors, is
        ' returned.
        Return SaveRecord(False)

    End Function


    Public Overrides Function ValidateRecord() As List(Of Interfaces.IValidateRecordResult)
        Dim errors As New List(Of Interfaces.IValidateRecordResult)

        ' Field checks only; duplicates and concurrency are left to ValidateRecordUsingDatabase.
        ' Lengths are read from the stored values, which were trimmed on write.
        If FtpAccessDirectionId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.FtpAccessDirectionId, "FTP Access Direction must be specified."))
        If FtpAddress.Length = 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "FTP Address must be specified."))
        If FtpUsername.Length = 0 Then errors.Add(New ValidateRecordResult(FieldNames.FtpUsername, "FTP Username must be specified."))
        If FtpPassword.Length = 0 Then errors.Add(New ValidateRecordResult(FieldNames.FtpPassword, "FTP Password must be specified."))

        ' The direction id is cast to the enum. Only the two folder directions require a folder;
        ' every other id, including ones outside the enum, skips the check.
        Select Case CType(FtpAccessDirectionId, FtpAccessDirection.FtpAccessDirectionIndex)
            Case FtpAccessDirection.FtpAccessDirectionIndex.UpSourceFolder, FtpAccessDirection.FtpAccessDirectionIndex.DownDestinationFolder
                If SourceOrDestinationFolder.Length = 0 Then errors.Add(New ValidateRecordResult(FieldNames.SourceOrDestinationFolder, "Source Or Destination Folder must be specified."))
        End Select

        Return errors
    End Function

    ''' <summary>
    ''' Control constant for Filter Class and Database Field Names
    ''' </summary>
    ''' <remarks>This generated code should be updated if the table structure changes</remarks>
    Public Class FilterArguments : Inherits BaseFilterArguments
        ''' <summary>
        ''' Typed filter for this table. Each property takes an optional comparison operator,
        ''' defaulting to "=", and SetFilter stores the value under the table and column; reading
        ''' returns the stored value or the given default. Example: filter.Id("&lt;&gt;") = 7 adds
        ''' FTPAccessId &lt;&gt; 7.
        ''' </summary>
        Public Sub New()

        End Sub

        'Id
        Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter does not use arithOperator; it returns the stored value, or 0 when
                ' none is set.
                Return MyBase.GetFilterValue(TABLE_NAME, PRIMARY_KEY_FIELDNAME, 0)
            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(TABLE_NAME, PRIMARY_KEY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        'FtpAccessDirectionId
        Property FtpAccessDirectionId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.FtpAccessDirectionId, 0)
            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(TABLE_NAME, FieldNames.FtpAccessDirectionId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        'FtpAddress
        Property FtpAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, Value, arithOperator)
            End Set
        End Property

        'Active
        Property Active(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.Active, False)
            End Get
            Set(ByVal Value As Boolean)
                MyBase.SetFilter(TABLE_NAME, FieldNames.Active, DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        'FtpUsername
        Property FtpUsername(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.FtpUsername, "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, FieldNames.FtpUsername, DbType.String, Value, arithOperator)
            End Set
        End Property

        'FtpPassword
        Property FtpPassword(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.FtpPassword, "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, FieldNames.FtpPassword, DbType.String, Value, arithOperator)
            End Set
        End Property

        'FtpWildCardFetch
        Property FtpWildCardFetch(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.FtpWildCardFetch, "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, FieldNames.FtpWildCardFetch, DbType.String, Value, arithOperator)
            End Set
        End Property

        'SourceOrDestinationFolder
        Property SourceOrDestinationFolder(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.SourceOrDestinationFolder, "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, FieldNames.SourceOrDestinationFolder, DbType.String, Value, arithOperator)
            End Set
        End Property

        'RepeatEveryNDays
        Property RepeatEveryNDays(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.RepeatEveryNDays, 0)
            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(TABLE_NAME, FieldNames.RepeatEveryNDays, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        'RepeatEveryNHours
        Property RepeatEveryNHours(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.RepeatEveryNHours, 0)
            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(TABLE_NAME, FieldNames.RepeatEveryNHours, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        'RepeatEveryNMinutes
        Property RepeatEveryNMinutes(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, FieldNames.RepeatEveryNMinutes, 0)
            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(TABLE_NAME, FieldNames.RepeatEveryNMinutes, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        'LastSendOrReceive
        Property LastSendOrReceive(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date filters return Nothing when no value is set.
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.LastSendOrReceive, Nothing)
            End Get
            Set(ByVal Value As Date)
                MyBase.SetFilter(TABLE_NAME, FieldNames.LastSendOrReceive, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Sub LastSendOrReceiveRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets a from/to date pair on the column through SetDateRange.
            MyBase.SetDateRange(TABLE_NAME, FieldNames.LastSendOrReceive, fromDate, toDate)
        End Sub

        'NextRun
        Property NextRun(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.NextRun, Nothing)
            End Get
            Set(ByVal Value As Date)
                ' ListAsFtpAccesssReadyToProcess sets this with "<" and Now.
                MyBase.SetFilter(TABLE_NAME, FieldNames.NextRun, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Sub NextRunRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, FieldNames.NextRun, fromDate, toDate)
        End Sub

        'DeletedDate
        Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal Value As Date)
                ' Set to EmptyDateValue with "=" to keep only undeleted rows.
                MyBase.SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        'CreatedDateTime
        Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal Value As Date)
                MyBase.SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        'ConcurTimeStamp
        Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As Byte())
                ' IsTimeStampCurrent combines this binary filter with Id.
                MyBase.SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property

    End Class


    ''' <summary>
    ''' Column names shared by the properties, filters, DataTableInit and GetPropertysFieldName. The
    ''' key and address columns are held in PRIMARY_KEY_FIELDNAME and DISPLAY_FIELDNAME instead.
    ''' </summary>
    Public Class FieldNames

        Public Const FtpAccessDirectionId As String = "FTPAccessDirectionId"
        Public Const Active As String = "Active"
        Public Const FtpUsername As String = "FTPUsername"
        Public Const FtpPassword As String = "FTPPassword"
        Public Const FtpWildCardFetch As String = "FTPWildCardFetch"
        Public Const SourceOrDestinationFolder As String = "SourceOrDestinationFolder"
        Public Const RepeatEveryNDays As String = "RepeatEveryNDays"
        Public Const RepeatEveryNHours As String = "RepeatEveryNHours"
        Public Const RepeatEveryNMinutes As String = "RepeatEveryNMinutes"
        Public Const LastSendOrReceive As String = "LastSendOrReceive"
        Public Const NextRun As String = "NextRun"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Shared Function ToArray() As String()
            ' Lists every column in table order, with the key and address as literals equal to
            ' those two constants.
            Return New String() {"FTPAccessId", FtpAccessDirectionId, "FTPAddress", Active, FtpUsername, FtpPassword, FtpWildCardFetch, SourceOrDestinationFolder, RepeatEveryNDays, RepeatEveryNHours, RepeatEveryNMinutes, LastSendOrReceive, NextRun, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class

    ''' <summary>
    ''' Keys for the two custom actions: GetUIActions hands them out and ProcessUIAction matches
    ''' them.
    ''' </summary>
    Private Class UIActionKeys
        Friend Const RunNow As String = "RunNow"
        Friend Const ViewLogForSelected As String = "ViewLogForSelected"
    End Class
End Class
