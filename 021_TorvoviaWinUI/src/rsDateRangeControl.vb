' A date-range editor control that combines two date editors with optional time-of-day editors, a
' dynamic-range lookup and a pair of ISO week combos. A range can come from the user typing dates,
' from a dynamic selection that DatesRefreshFromDynamic resolves through ReportDataFactory, or
' from ISO weeks that SetDateFromIsoWeek resolves. The result is read back through
' FromDateTime/ToDateTime (with time or day boundaries applied), through EditValue as a
' DateRangeArguments, or through SetFilterArgument into a FilterArguments.
' ApplyFilterArgumentIfExists and SetValues restore the control from such arguments.
' BeginInit/EndInit must bracket setup: the handlers stay quiet while mInitializing is set, and
' EndInit binds the lists and clears the control at runtime.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.Core.Data

<System.ComponentModel.ToolboxItem(True)> _
Public Class rsDateRangeControl
    Inherits rsBaseEdit
    Implements System.ComponentModel.ISupportInitialize

    ''' <summary>
    ''' True only between BeginInit and EndInit; every change handler except the popups and the time
    ''' checkboxes exits early while it is set, so values assigned during setup do not resolve
    ''' ranges, correct the other end or call evtEditValueChanged.
    ''' </summary>
    Private mInitializing As Boolean

#Region " Control Initialise"
    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        mInitializing = True
    End Sub
    ''' <summary>
    ''' mInitializing is cleared before the lists load, so binding and Clear run with the handlers
    ''' live. The lookup handler still skips the Nothing assigned during binding, because
    ''' mDynamicRangeLoaded is only set afterwards.
    ''' </summary>
    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        mInitializing = False
        ' In DesignMode no list data is loaded and the control is not cleared.
        If Not DesignMode Then
            LoadListControls()
            Clear()
        End If
    End Sub
#End Region
#Region "Dynamic Date range"
    ''' <summary>
    ''' Gets sets the Dynamic Range selection drop down
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property DynamicRangeSelectedValue() As String
        Get
            ' Convert.ToString gives an empty string for Nothing, so "no dynamic range" always
            ' reads as "", which SetFilterArgument and DatesRefreshFromDynamic test for.
            Return Convert.ToString(LkpDynamicRange.EditValue)
        End Get
        Set(ByVal Value As String)
            ' Once the lookup is bound, assigning here can run LkpDynamicRange_EditValueChanged,
            ' which replaces the dates with the resolved range for a non-empty id.
            LkpDynamicRange.EditValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets Visible property of the Dynamic Range Panel
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.DefaultValue(True)> _
    Public Property ShowDynamicRangeSelection() As Boolean
        Get
            Return mShowDynamicRangeSelection
        End Get
        Set(ByVal Value As Boolean)
            mShowDynamicRangeSelection = Value
            ' SetFilterArgument also checks this flag, so hiding the panel makes it write the
            ' typed range even if a dynamic id is still selected.
            PnlDynamicRange.Visible = Value
        End Set
    End Property
    Private mShowDynamicRangeSelection As Boolean = True
#End Region
#Region "Exposed Public properites"

    <System.ComponentModel.DefaultValue(4)> _
    Public Property LeftPadding() As Integer
        Get
            Return GroupControl1.Padding.Left
        End Get
        Set(ByVal value As Integer)
            ' Only the left side changes; top, right and bottom are copied from the current
            ' padding.
            Dim padd As Padding = GroupControl1.Padding
            GroupControl1.Padding = New Padding(value, padd.Top, padd.Right, padd.Bottom)
        End Set
    End Property


    ''' <summary>
    ''' The flag and mCaptionText are kept apart so the text survives hiding; CaptionRefresh writes
    ''' one or the other into GroupControl1.Text.
    ''' </summary>
    Private mShowCaption As Boolean = True
    <System.ComponentModel.Description("Show the Caption text in front of the directory path text box")> _
    <System.ComponentModel.DefaultValue(True)> _
    Public Property ShowCaption() As Boolean
        Get
            Return mShowCaption
        End Get
        Set(ByVal Value As Boolean)
            mShowCaption = Value
            CaptionRefresh()
        End Set
    End Property

    Private mCaptionText As String = ""
    Private Sub CaptionRefresh()
        With GroupControl1
            If mShowCaption Then
                .Text = mCaptionText
            Else
                .Text = String.Empty
            End If
        End With
    End Sub

    <System.ComponentModel.DefaultValue("")> _
    Public Property CaptionText() As String
        Get
            Return mCaptionText
        End Get
        Set(ByVal Value As String)
            mCaptionText = Value
            CaptionRefresh()
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the From Date of the Date Range Control
    ''' </summary>
    ''' <value>Date Value</value>
    ''' <returns>Date Value</returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
     <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property FromValue() As Object
        Get
            ' Object wrappers over FromDateTime and ToDateTime; SetValues assigns filter
            ' FieldValue objects here, which VB converts to DateTime on the way in.
            Return FromDateTime
        End Get
        Set(ByVal Value As Object)
            FromDateTime = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the To Date of the Date Range Control
    ''' </summary>
    ''' <value>Date Value</value>
    ''' <returns>Date Value</returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
     <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property ToValue() As Object
        Get
            Return ToDateTime
        End Get
        Set(ByVal Value As Object)
            ToDateTime = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the From Date of the Date Range Control
    ''' </summary>
    ''' <value>Date Value</value>
    ''' <returns>Date Value</returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
     <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
       Public Property FromDateTime() As DateTime
        Get
            ' And binds tighter than Or, so the raw picker date is returned when EditValue is
            ' DBNull, or when null input is allowed and the picker holds NullDate. Keeping the
            ' null marker unadjusted lets HasValues, GetCriteria and SetFilterArgsFromUserRange
            ' recognise an empty end.
            If IsDBNull(dtpFrom.EditValue) Or mAllowNullInput = DevExpress.Utils.DefaultBoolean.True And dtpFrom.DateTime = mNullDate Then
                Return dtpFrom.DateTime
            Else
                If FromTimeChecked Then
                    ' Takes the day from the picker and the hour, minute and second from FromTime,
                    ' dropping milliseconds; a FromTime of 14:30:15 gives that picker day at
                    ' 14:30:15.
                    Return New DateTime(dtpFrom.DateTime.Year, dtpFrom.DateTime.Month, dtpFrom.DateTime.Day, FromTime.Hour, FromTime.Minute, FromTime.Second)
                Else
                    Return dtpFrom.DateTime.StartOfDay
                End If
            End If
        End Get
        Set(ByVal Value As DateTime)
            If Value = DateTime.MinValue Then
                dtpFrom.DateTime = DateTime.MinValue
            Else
                dtpFrom.DateTime = Value
            End If
            ' The time box is only switched on, never off: a value equal to its StartOfDay leaves
            ' FromTimeChecked and FromTime as they were.
            If ShowTimes Then
                If Value <> Value.StartOfDay Then
                    FromTimeChecked = True
                    FromTime = Value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the To Date of the Date Range Control
    ''' </summary>
    ''' <value>Date Value</value>
    ''' <returns>Date Value</returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
     <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property ToDateTime() As DateTime
        Get
            ' Same null rule as FromDateTime; without a checked time the end is the EndOfDay of
            ' the picker date rather than its StartOfDay.
            If IsDBNull(dtpTo.EditValue) Or mAllowNullInput = DevExpress.Utils.DefaultBoolean.True And dtpTo.DateTime = mNullDate Then
                Return dtpTo.DateTime
            Else
                If ToTimeChecked Then
                    Return New DateTime(dtpTo.DateTime.Year, dtpTo.DateTime.Month, dtpTo.DateTime.Day, ToTime.Hour, ToTime.Minute, ToTime.Second)
                Else
                    Return dtpTo.DateTime.EndOfDay
                End If
            End If
        End Get
        Set(ByVal Value As DateTime)
            If Value = DateTime.MinValue Then
                dtpTo.DateTime = DateTime.MinValue
            Else
                dtpTo.DateTime = Value
            End If
            If ShowTimes Then
                ' A value at either day boundary does not check the time box, so values produced
                ' by this getter or by a dynamic range can be written back without switching the
                ' time editor on.
                If (Value <> Value.EndOfDay) And (Value <> Value.StartOfDay) Then
                    ToTimeChecked = True
                    ToTime = Value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets the date range
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overrides Property EditValue() As Object
        Get
            ' A new object is built on every read from the computed ends and the current lookup
            ' id.
            Return New DateRangeArguments(FromDateTime, ToDateTime, DynamicRangeSelectedValue)
        End Get
        Set(ByVal value As Object)
            If TypeOf value Is DateRangeArguments Then
                Dim range As DateRangeArguments = DirectCast(value, DateRangeArguments)
                ' Dates are set before the id, so a non-empty id can then overwrite them with its
                ' resolved range through the lookup handler.
                FromDateTime = range.FromDateTime
                ToDateTime = range.ToDateTime
                DynamicRangeSelectedValue = range.DynamicParameterTypeID
            Else
                ' Any other value, Nothing included, resets the whole control.
                Clear()
            End If
        End Set
    End Property


    ''' <summary>
    ''' Gets or Sets whether or not to allow null values on Date Entry
    ''' </summary>
    ''' <value>Data Entry allow null values</value>
    ''' <returns>
    ''' False - Dates must be entered
    ''' True - Dates can be left blank 
    ''' </returns>
    ''' <remarks>Default is True</remarks>
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.DefaultValue(DevExpress.Utils.DefaultBoolean.True)> _
    Public Property AllowNullInput() As DevExpress.Utils.DefaultBoolean
        Get
            Return mAllowNullInput
        End Get
        Set(ByVal value As DevExpress.Utils.DefaultBoolean)
            ' Pushed to both editors and also stored, because the date getters compare
            ' mAllowNullInput when deciding whether to return the raw null date.
            dtpFrom.Properties.AllowNullInput = value
            dtpTo.Properties.AllowNullInput = value
            mAllowNullInput = value
        End Set
    End Property

    Private mAllowNullInput As DevExpress.Utils.DefaultBoolean = DevExpress.Utils.DefaultBoolean.True

    Private Property mShowTimes() As Boolean
        Get
            Return _mShowTimes
        End Get
        Set(ByVal Value As Boolean)
            _mShowTimes = Value
        End Set
    End Property
    Private _mShowTimes As Boolean = False

    <System.ComponentModel.Browsable(True)> _
    Public Property ShowTimes() As Boolean
        Get
            Return mShowTimes
        End Get
        Set(ByVal value As Boolean)
            mShowTimes = value
            ' Showing times hides the ISO panel, and ShowIso does the reverse, so whichever of the
            ' two was set last wins.
            ShowHideTimes(value)
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the Date value treated as null
    ''' </summary>
    ''' <value>Null Date Value</value>
    ''' <returns>Null Date Value</returns>
    ''' <remarks>Will/should be defaulted to MinValue.  Set to MaxValue to Default to filter lists to Today's activities.</remarks>
    <System.ComponentModel.Browsable(True)> _
  <System.ComponentModel.DefaultValue(GetType(DateTime), "12/31/2099")> _
    Public Property NullDate() As DateTime
        Get
            Return mNullDate
        End Get
        Set(ByVal Value As DateTime)
            ' Kept here for the comparisons in HasValues, HasValue, GetCriteria and the user-range
            ' filter, and pushed to both editors.
            mNullDate = Value
            dtpFrom.Properties.NullDate = Value
            dtpTo.Properties.NullDate = Value
        End Set
    End Property
    Private mNullDate As DateTime = Constants.EmptyDateValue
    <System.ComponentModel.DefaultValue(False)> _
    Public Overrides Property [ReadOnly]() As Boolean
        Get
            Return mReadOnly
        End Get
        Set(ByVal value As Boolean)
            mReadOnly = value
            ' Covers the lookup and the two date editors; the time editors, checkboxes and ISO
            ' combos are left as they are.
            LkpDynamicRange.Properties.ReadOnly = value
            dtpFrom.Properties.ReadOnly = value
            dtpTo.Properties.ReadOnly = value
        End Set
    End Property
    Private mReadOnly As Boolean = False
    Private Property mShowIso() As Boolean
        Get
            Return _mShowIso
        End Get
        Set(ByVal value As Boolean)
            _mShowIso = value
        End Set
    End Property
    Private _mShowIso As Boolean = False
    <System.ComponentModel.Browsable(True)> _
    Public Property ShowIso() As Boolean
        Get
            Return mShowIso
        End Get
        Set(ByVal value As Boolean)
            mShowIso = value
            ShowHideIsoRange(value)
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> _
        <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property FromIsoWeek() As Integer
        Get
            ' EditValue is converted to Integer on read, so an empty combo reads as 0, the value
            ' the ISO handlers treat as "no week".
            Return cmbIsoFrom.EditValue
        End Get
        Set(value As Integer)
            cmbIsoFrom.EditValue = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> _
         <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property ToIsoWeek() As Integer
        Get
            Return cmbIsoTo.EditValue
        End Get
        Set(value As Integer)
            cmbIsoTo.EditValue = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> _
Public ReadOnly Property EnableIsoTimeToggle() As Boolean
        Get
            ' Both modes must be on for the ISO/time toggle to be shown or for its handler to act.
            Return ShowIso And ShowTimes
        End Get
    End Property
#End Region
#Region "public methods"
    Public Sub ApplyFilterArgumentIfExists(args As FilterArguments, fieldName As String)
        ' Uses the arguments' own ViewOrTableName as the table.
        ApplyFilterArgumentIfExists(args, args.ViewOrTableName, fieldName)
    End Sub
    Public Sub ApplyFilterArgumentIfExists(args As FilterArguments, tableName As String, fieldName As String)
        ' A dynamic parameter takes precedence: only its id is applied, and explicit From/To
        ' parameters for the field are then ignored.
        If args.HasDynamicParameter(tableName, fieldName) Then
            Dim parameter As DynamicFilterParameter = args.GetDynamicFilterParameter(tableName, fieldName)
            If parameter IsNot Nothing Then DynamicRangeSelectedValue = parameter.DynamicParameterTypeID
        Else
            ' Each end is read independently, so an argument set holding only a From or only a To
            ' value changes only that end.
            If args.FilterParameterExists(tableName, args.GetFromParameterName(fieldName)) Then
                FromDateTime = args.GetFilterValue(Of DateTime)(tableName, fieldName, args.GetFromParameterName(fieldName), NullDate)
            End If
            If args.FilterParameterExists(tableName, args.GetToParameterName(fieldName)) Then
                ToDateTime = args.GetFilterValue(Of DateTime)(tableName, fieldName, args.GetToParameterName(fieldName), NullDate)
            End If
        End If
    End Sub

    Public Sub SetFilterArgument(args As FilterArguments, ByVal fieldName As String, ByVal descriptiveName As String)
        SetFilterArgument(args, args.ViewOrTableName, fieldName, descriptiveName)
    End Sub

    Public Sub SetFilterArgument(args As FilterArguments, tableName As String, ByVal fieldName As String, ByVal descriptiveName As String)
        ' The dynamic form is written only while the lookup panel is shown and an id is selected;
        ' otherwise the typed dates are written as comparison filters.
        If ShowDynamicRangeSelection AndAlso DynamicRangeSelectedValue <> "" Then
            SetFilterArgsFromDynamic(args, tableName, fieldName, descriptiveName)
        Else
            SetFilterArgsFromUserRange(args, tableName, fieldName, descriptiveName)
        End If
    End Sub

    Private Sub SetFilterArgsFromDynamic(args As FilterArguments, tableName As String, ByVal fieldName As String, ByVal descriptiveName As String)
        ' The description joins the caption, the lookup text and both resolved ends as short
        ' dates, e.g. "Created = <lookup text> (<from> to <to>)".
        Dim desc As String = descriptiveName & " = " & LkpDynamicRange.Text
        desc &= " (" & FromDateTime.ToShortDateString & " to " & ToDateTime.ToShortDateString & ")"
        args.SetDynamicFilter(tableName, fieldName, DbType.DateTime, DynamicRangeSelectedValue, desc)
    End Sub

    Private Sub SetFilterArgsFromUserRange(args As FilterArguments, tableName As String, ByVal fieldName As String, ByVal descriptiveName As String)
        Dim fromDate As DateTime = FromDateTime
        Dim toDate As DateTime = ToDateTime
        ' An empty descriptive name falls back to the field name.
        If descriptiveName = "" Then descriptiveName = fieldName
        ' Each end is added only when it differs from EmptyDateValue and NullDate. One end alone
        ' gives an open-ended filter, and two empty ends add nothing.
        If fromDate <> Constants.EmptyDateValue AndAlso fromDate <> NullDate Then
            ' The time is shown in the description only when the matching time box is checked.
            Dim desc As String = DateTimeDescription(fromDate, FromTimeChecked)
            ' The parameter name comes from CreateFromParameterName, the same builder that
            ' SetValues searches for when restoring.
            args.SetFilter(tableName, fieldName, DbType.DateTime, fromDate, ">=", descriptiveName & " >= " & desc, FilterArguments.CreateFromParameterName(fieldName))
        End If
        If toDate <> Constants.EmptyDateValue AndAlso toDate <> NullDate Then
            Dim desc As String = DateTimeDescription(toDate, ToTimeChecked)
            args.SetFilter(tableName, fieldName, DbType.DateTime, toDate, "<=", descriptiveName & " <= " & desc, FilterArguments.CreateToParameterName(fieldName))
        End If
    End Sub
    ''' <summary>
    ''' Returns a boolean indicating if values have been set for the From and To dates.
    ''' </summary>
    ''' <returns>True or False</returns>
    ''' <remarks>From and To dates have values</remarks>
    Public Function HasValues() As Boolean

        ' Compares the computed ends, so the result is False only when both getters return
        ' NullDate unchanged.
        If FromDateTime = NullDate And ToDateTime = NullDate Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function HasFromValue() As Boolean
        ' Unlike HasValues, this checks the raw picker value, before any time or day boundary is
        ' applied.
        Return HasValue(dtpFrom.DateTime)
    End Function

    Public Function HasToValue() As Boolean
        Return HasValue(dtpTo.DateTime)
    End Function

    Private Function HasValue(value As DateTime) As Boolean
        If value = NullDate Then
            Return False
        Else
            Return True
        End If
    End Function


    Public Overridable Property CriteriaFormatString() As String = "d"
    Public Function GetCriteria() As String
        If Not HasValues() Then Return String.Empty
        ' If both ends format the same, one value is returned; with the default "d" format a range
        ' starting and ending on the same day prints as that single day.
        If FromDateTime.ToString(CriteriaFormatString) = ToDateTime.ToString(CriteriaFormatString) Then
            Return FromDateTime.ToString(CriteriaFormatString)
        Else
            If FromDateTime = NullDate Then
                ' An open start gives a leading space, e.g. " to <date>"; an open end gives " from
                ' <date>".
                Return String.Format(" to {0}", ToDateTime.ToString(CriteriaFormatString))
            Else
                If ToDateTime = NullDate Then
                    Return String.Format(" from {0}", FromDateTime.ToString(CriteriaFormatString))
                Else
                    Return String.Format("{0} to {1}", FromDateTime.ToString(CriteriaFormatString), ToDateTime.ToString(CriteriaFormatString))
                End If
            End If
        End If
    End Function


#End Region

#Region " Private Methods & Functions"

    Private Sub ShowErr(ByVal message As String)
        ShowErr(message, Nothing)
    End Sub

    Private Sub ShowErr(ByVal message As String, ByVal ex As Exception)
        ' Without an exception the caption is empty; with one, the message becomes the caption and
        ' the exception text is added on a new line. Handlers pass the type and method name as the
        ' message.
        If ex Is Nothing Then
            MessageBoxShow(message, "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            MessageBoxShow(message & vbCrLf & ex.Message, message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

#End Region

    Private Sub dtpFrom_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpFrom.EditValueChanged
        Try
            If mInitializing Then Exit Sub
            If dtpTo Is Nothing Or dtpFrom Is Nothing Then Exit Sub
            ' A Nothing or default DateTime value is skipped, so clearing the editor neither
            ' corrects the other end nor notifies.
            If dtpFrom.EditValue Is Nothing OrElse CType(dtpFrom.EditValue, DateTime) = Nothing Then Exit Sub
            ' When To falls before From it is moved up to From and no notification happens here;
            ' that assignment fires dtpTo_EditValueChanged, which then finds the ends in order and
            ' notifies, so one correction gives one notification.
            If dtpTo.DateTime < dtpFrom.DateTime Then
                dtpTo.DateTime = dtpFrom.DateTime
            Else
                evtEditValueChanged(Me, e)
            End If
        Catch ex As Exception
            ShowErr(Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub dtpTo_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpTo.EditValueChanged
        Try
            If mInitializing Then Exit Sub
            If dtpFrom Is Nothing Then Exit Sub
            If dtpTo.EditValue Is Nothing OrElse CType(dtpTo.EditValue, DateTime) = Nothing Then Exit Sub
            ' Mirror of the From handler: an earlier To pulls From down, and the From handler then
            ' calls evtEditValueChanged.
            If dtpFrom.DateTime > dtpTo.DateTime Then
                dtpFrom.DateTime = dtpTo.DateTime
            Else
                evtEditValueChanged(Me, e)
            End If
        Catch ex As Exception
            ShowErr(Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub


    Private Sub dtpFrom_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpFrom.Popup
        UIHelper.DateEditPopUpConvertNullDateToNow(sender, e)
    End Sub

    Private Sub dtpTo_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpTo.Popup
        UIHelper.DateEditPopUpConvertNullDateToNow(sender, e)
    End Sub

    Private Sub LkpDynamicRange_EditValueChanged(sender As Object, e As EventArgs) Handles LkpDynamicRange.EditValueChanged
        If Not mInitializing Then
            ' Requires the lookup to be bound, so the Nothing assigned during binding does not
            ' trigger a range request.
            If mDynamicRangeLoaded Then
                DatesRefreshFromDynamic()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Scratch table and field keys used only to post the dynamic request and read its result back
    ''' through GetDateRange.
    ''' </summary>
    Private Const DYNAMIC_TABLE_NAME As String = "DynamicTable"
    Private Const DYNAMIC_FIELD_NAME As String = "DateRange"

#Region "dynamic range selection"
    Private mDynamicRangeLoaded As Boolean = False
    Public Sub DatesRefreshFromDynamic()
        If DynamicRangeSelectedValue = "" Then
            ' With no id the manual group and toggle are re-enabled and the dates and times reset.
            GroupControl2.Enabled = True
            rgIsoTimeToggle.Enabled = True
            FromDateTime = Constants.EmptyDateValue
            ToDateTime = Constants.EmptyDateValue
            ClearTimes()
        Else
            GroupControl2.Enabled = False
            rgIsoTimeToggle.Enabled = False
            ' Times are cleared before the resolved dates are assigned; the setters may then check
            ' a time box again when ShowTimes is on and an end is not on a day boundary.
            ClearTimes()
            Try
                Dim args As New FilterArguments()
                ' The request runs against a fresh FilterArguments, so nothing from the caller's
                ' filters takes part; element 0 of the result is the start and element 1 the end.
                Dim req As New SetDynamicFilterParameterValueArgs(Nothing, New DynamicFilterParameter(DynamicRangeSelectedValue, DYNAMIC_TABLE_NAME, DYNAMIC_FIELD_NAME, DbType.DateTime, Nothing))
                ReportDataFactory.RequestSetDynamicFilterParameterValue(args, req)
                Dim result As DateTime() = args.GetDateRange(DYNAMIC_TABLE_NAME, DYNAMIC_FIELD_NAME)
                FromDateTime = result(0)
                ToDateTime = result(1)
            Catch ex As Exception
                ' On failure the manual group stays disabled and the times already cleared; the
                ' dates keep their previous values.
                ShowErr("Error Getting Date Range", ex)
            End Try
        End If
    End Sub

    Private Sub LoadListControls()
        LoadDynamicDateRangeControl()
        LoadIsoWeekControls()
        ' Selecting the first toggle item can run rgIsoTimeToggle_EditValueChanged, because
        ' mInitializing is already False here.
        If EnableIsoTimeToggle Then rgIsoTimeToggle.SelectedIndex = 0
    End Sub

    Private Sub LoadDynamicDateRangeControl()
        Try
            Dim dt As DataTable = DynamicDateParameterInfo.ToDataTable()
            AddItemToDataTable(dt, Constants.addItemIndex.ddlCaptionAllOption)
            ' The lookup is bound to a table with an extra caption row added by
            ' AddItemToDataTable.
            UIHelper.ComboBoxBindDataTable(dt, LkpDynamicRange)
            ' Cleared before mDynamicRangeLoaded is set, so this does not run
            ' DatesRefreshFromDynamic.
            DynamicRangeSelectedValue = Nothing
            mDynamicRangeLoaded = True
        Catch ex As Exception
            ShowErr("Error Loading Dynamic Range List", ex)
        End Try
    End Sub
    Private Sub LoadIsoWeekControls()
        Try
            Dim dt As DataTable = DynamicDateIsoWeekParameter.IsoComboDataTable
            AddItemToDataTable(dt, 0)
            ' Each combo is bound to its own copy of the table, so the two lists do not share one
            ' DataTable instance.
            UIHelper.ComboBoxBindDataTable(dt.Copy(), cmbIsoFrom)
            UIHelper.ComboBoxBindDataTable(dt.Copy(), cmbIsoTo)
        Catch ex As Exception
            ShowErr("Error Loading Iso Week List", ex)
        End Try
    End Sub

#End Region

    Public Sub Clear()
        ' The dynamic id is cleared first; the dates are then reset explicitly in case the lookup
        ' handler did not run.
        DynamicRangeSelectedValue = ""
        FromDateTime = Constants.EmptyDateValue
        ToDateTime = Constants.EmptyDateValue
        ClearTimes()
        ' Setting the weeks to 0 may run the ISO handlers, which re-enable the date editors and
        ' the lookup through SetDateFromIsoWeek.
        ClearIsoWeeks()
    End Sub

#Region "Times"

    Private Sub ShowHideTimes(showTimes As Boolean)
        TimesPanel.Visible = showTimes
        ' Hiding times does not bring the ISO panel back; only showing times hides it.
        If showTimes Then pnlIsoRange.Visible = False
        rgIsoTimeToggle.Visible = EnableIsoTimeToggle
    End Sub
    Private Sub ShowHideIsoRange(showIso As Boolean)
        pnlIsoRange.Visible = showIso
        If showIso Then TimesPanel.Visible = False
        rgIsoTimeToggle.Visible = EnableIsoTimeToggle
    End Sub
    Public Property ToTimeChecked() As Boolean
        Get
            Return ToTimeCheckEdit.Checked
        End Get
        Set(ByVal value As Boolean)
            ToTimeCheckEdit.Checked = value
        End Set
    End Property
    Private Sub ToTimeCheckbox_CheckedChanged(sender As Object, e As EventArgs) Handles ToTimeCheckEdit.CheckedChanged
        ' Runs on any change of the checkbox, including ones made by the date setters and
        ' ClearTimes.
        ToTimeEnableDisable(ToTimeChecked)
    End Sub
    Private Sub ToTimeEnableDisable(checked As Boolean)
        TimeToTextEdit.Enabled = checked
        If Not checked Then
            ' The box is already unchecked here, so ToDateTime is the EndOfDay of the picker date,
            ' and the time editor is reset to that.
            ToTime = ToDateTime.EndOfDay
        End If
    End Sub
    Private Property ToTime() As Date
        Get
            ' A Nothing EditValue converts to the default Date.
            Return TimeToTextEdit.EditValue
        End Get
        Set(value As Date)
            TimeToTextEdit.EditValue = value
        End Set
    End Property

    Public Property FromTimeChecked() As Boolean
        Get
            Return FromTimeCheckbox.Checked
        End Get
        Set(ByVal value As Boolean)
            FromTimeCheckbox.Checked = value
        End Set
    End Property
    Private Sub FromTimeCheckbox_CheckedChanged(sender As Object, e As EventArgs) Handles FromTimeCheckbox.CheckedChanged
        FromTimeEnableDisable(FromTimeChecked)
    End Sub
    Private Sub FromTimeEnableDisable(checked As Boolean)
        FromTimeEditBox.Enabled = checked
        If Not checked Then
            ' The box is already unchecked here, so FromDateTime is the StartOfDay of the picker
            ' date.
            FromTime = FromDateTime.StartOfDay
        End If
    End Sub
    Private Property FromTime() As Date
        Get
            Return FromTimeEditBox.EditValue
        End Get
        Set(value As Date)
            FromTimeEditBox.EditValue = value
        End Set
    End Property

    Private Sub ClearTimes()
        ' The times are written before the boxes are unchecked; if a box was checked, its
        ' CheckedChanged handler then overwrites the time again from the current date.
        FromTime = Constants.EmptyDateValue
        ToTime = Constants.EmptyDateValue.EndOfDay
        FromTimeChecked = False
        ToTimeChecked = False
    End Sub
    Private Sub ClearIsoWeeks()
        FromIsoWeek = 0
        ToIsoWeek = 0
    End Sub
    Private Sub TimeToTextEdit_EditValueChanged(sender As Object, e As EventArgs) Handles TimeToTextEdit.EditValueChanged
        Try
            ' Time edits only notify; they do not reorder the ends as the date handlers do.
            If mInitializing Then Exit Sub
            If dtpTo Is Nothing Then Exit Sub
            evtEditValueChanged(Me, e)
        Catch ex As Exception
            ShowErr(Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub
    Private Sub FromTimeEditBox_EditValueChanged(sender As Object, e As EventArgs) Handles FromTimeEditBox.EditValueChanged
        Try
            If mInitializing Then Exit Sub
            If dtpTo Is Nothing Then Exit Sub
            evtEditValueChanged(Me, e)
        Catch ex As Exception
            ShowErr(Me.GetType().Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub
    Private Function DateTimeDescription(dateValue As DateTime, showTime As Boolean) As String
        If showTime Then
            ' Fixed day/month/year order with a 12-hour clock, so 14:05 shows as 02:05 PM under an
            ' English culture; the short-date branch follows the current culture.
            Return dateValue.ToString("dd/MM/yyyy hh:mm tt")
        Else
            Return dateValue.ToShortDateString
        End If
    End Function

#End Region

#Region "WhereClauseInfo"
    ''' <summary>
    ''' USE ME !!!!!!!!  WHen these filters come from Dropdowns etc, they should auto set themselves when they load, the form designer should never have to have intimate knowledge abiut this control.
    ''' </summary>
    ''' <param name="args"></param>
    ''' <param name="tableName"></param>
    ''' <param name="fieldName"></param>
    ''' <remarks></remarks>
    Public Sub SetValues(args As FilterArguments, ByVal tableName As String, ByVal fieldName As String)
        ' Dynamic parameters are matched on both table and field, and only the first match's id is
        ' used.
        Dim params = args.DynamicParameters.Where(Function(_params) _params.TableName = tableName And _params.FieldName = fieldName)
        If params.Count > 0 Then
            DynamicRangeSelectedValue = params(0).DynamicParameterTypeID
        End If
        ' From and To are matched on this table and parameter name. Explicit values are applied
        ' after the dynamic id and overwrite its dates.
        Dim fromParams = args.FilterParameters.Where(Function(_params) _params.TableName = tableName AndAlso _params.ParameterName = BaseFilterArguments.CreateFromParameterName(fieldName))
        If fromParams.Count > 0 Then
            ' FieldValue is passed as an Object and converted to DateTime by the FromDateTime
            ' setter.
            FromValue = fromParams(0).FieldValue
        End If
        Dim toParams = args.FilterParameters.Where(Function(_params) _params.TableName = tableName AndAlso _params.ParameterName = BaseFilterArguments.CreateToParameterName(fieldName))
        If toParams.Count > 0 Then
            ToValue = toParams(0).FieldValue
        End If
    End Sub

#End Region

    Private Sub rgIsoTimeToggle_EditValueChanged(sender As Object, e As EventArgs) Handles rgIsoTimeToggle.EditValueChanged
        ' Does nothing unless both ShowIso and ShowTimes are on.
        If EnableIsoTimeToggle Then
            Select Case CInt(rgIsoTimeToggle.EditValue)
                Case 0
                    ' The hidden mode's values are cleared so they cannot keep shaping the range
                    ' after its panel is gone; value 0 keeps ISO, 1 keeps times, anything else
                    ' hides and clears both.
                    ClearTimes()
                    TimesPanel.Visible = False
                    pnlIsoRange.Visible = True
                Case 1
                    ClearIsoWeeks()
                    TimesPanel.Visible = True
                    pnlIsoRange.Visible = False
                Case Else
                    ClearTimes()
                    ClearIsoWeeks()
                    TimesPanel.Visible = False
                    pnlIsoRange.Visible = False
            End Select
        End If
    End Sub

#Region "ISO week Changed"
    Private Sub cmbIsoFrom_EditValueChanged(sender As Object, e As EventArgs) Handles cmbIsoFrom.EditValueChanged
        ' _updatingIsoWeek stops the other combo's handler from reacting to the adjustment made
        ' here.
        If Not mInitializing AndAlso Not _updatingIsoWeek Then
            Try
                _updatingIsoWeek = True
                ' To follows From when From is later or either is 0; e.g. From 12 and To 10 gives
                ' To 12, and From 0 makes To 0, which clears the range.
                If FromIsoWeek > ToIsoWeek OrElse ToIsoWeek = 0 OrElse FromIsoWeek = 0 Then
                    ToIsoWeek = FromIsoWeek
                End If
                ' The flag is reset before the dates are resolved, and again in the Catch so a
                ' failure does not leave both combos ignoring changes.
                _updatingIsoWeek = False
                SetDateFromIsoWeek()
            Catch ex As Exception
                ShowErr("Error seting date from ISO week.", ex)
                _updatingIsoWeek = False
            End Try
        End If
    End Sub
    Private Sub cmbIsoTo_EditValueChanged(sender As Object, e As EventArgs) Handles cmbIsoTo.EditValueChanged
        If Not mInitializing AndAlso Not _updatingIsoWeek Then
            Try
                _updatingIsoWeek = True
                ' From follows To when To is earlier or From is 0; e.g. From 0 and To 5 gives From
                ' 5, while To 0 with From 3 sets From to 0.
                If ToIsoWeek < FromIsoWeek OrElse FromIsoWeek = 0 Then
                    FromIsoWeek = ToIsoWeek
                End If
                _updatingIsoWeek = False
                SetDateFromIsoWeek()
            Catch ex As Exception
                ShowErr("Error seting date from ISO week.", ex)
                _updatingIsoWeek = False
            End Try
        End If
    End Sub
    Private _updatingIsoWeek As Boolean
    Private Sub SetDateFromIsoWeek()
        ' Week 0 means no ISO range: the dates are emptied and the manual editors and lookup are
        ' unlocked.
        If FromIsoWeek = 0 Then
            FromDateTime = Constants.EmptyDateValue
            ToDateTime = Constants.EmptyDateValue
            dtpFrom.Enabled = True
            dtpTo.Enabled = True
            LkpDynamicRange.Enabled = True
        Else
            Dim args As New FilterArguments()
            ' The weeks are resolved into a fresh FilterArguments and read back under fixed table
            ' and field keys, start at index 0 and end at index 1.
            DynamicDateIsoWeekParameter.SetIsoWeekDateValues(args, FromIsoWeek, ToIsoWeek)
            Dim result As DateTime() = args.GetDateRange("IsoDateTable", "IsoDateRange")
            FromDateTime = result(0)
            ToDateTime = result(1)
            ' The manual editors and lookup are locked while a week range is active; assigning the
            ' dates above still runs the date handlers, which order-check and notify.
            dtpFrom.Enabled = False
            dtpTo.Enabled = False
            LkpDynamicRange.Enabled = False
        End If
    End Sub

#End Region
End Class
