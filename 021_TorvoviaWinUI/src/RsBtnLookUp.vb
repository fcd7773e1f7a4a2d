''' <summary>
''' Provides a lookup editor that shows a caption, a find box, lookup, all and clear buttons, and a
''' label holding the display text of the current value read from a SQL Server table or a data
''' object. Assigning EditValue queries the table by ValueMember, or opens the data object's record,
''' to fill the label and, when FindMember is set, the find box. Typing in the find box runs the
''' reverse query by FindMember, updates the stored value and reports the change. The
''' mQueryInProgress flag keeps these two paths from triggering each other. SysArgs must be set
''' before any query, or lookups return empty text. ControlLocationsRefresh lays out the parts
''' whenever a visibility or indent setting changes and on Load.
''' </summary>
Public Class RsBtnLookUp
    Inherits rsBaseEdit

    ''' <summary>
    ''' LookUpClick is raised by the lookup button and by F4 in the find box; the control opens no
    ''' lookup itself, so a host handler must do it.
    ''' </summary>
    Public Delegate Sub LookUpClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event LookUpClick As LookUpClickEventHandler

    ''' <summary>
    ''' AllClick is raised by the All button and by F5 in the find box.
    ''' </summary>
    Public Delegate Sub AllClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event AllClick As AllClickEventHandler

    Dim mTableName As String
    Dim mDisplayMember As String
    Dim mValueMember As String
    ''' <summary>
    ''' mValue holds EditValue; the find box handler overwrites it with text, so after a typed find
    ''' it holds a String even when the key column is numeric.
    ''' </summary>
    Dim mValue As Object
    Dim mFindMember As String     'If set FindMember is looked in db to find DisplayMember text
    Dim mQueryInProgress As Boolean  'When changing value via Code, eg, find
    Dim mAllowFind As Boolean = True
    Dim mAllowLookUp As Boolean = True
    Dim mAllowAll As Boolean = True
    Dim mAllowClear As Boolean = False
    ''' <summary>
    ''' mLeftIndent is the x position where the find box starts; the caption label is sized to end
    ''' there.
    ''' </summary>
    Dim mLeftIndent As Integer = 100
    ''' <summary>
    ''' mFindWidth is applied to TxFind only when FindWidth is assigned.
    ''' </summary>
    Dim mFindWidth As Integer = 68
    Dim mBlankIfZero As Boolean = True
    Dim mFindText As String
    Dim mConnection As SqlClient.SqlConnection

    ''' <summary>
    ''' ButtonGap pixels separate the last button from the display label and the label from the
    ''' control's right edge.
    ''' </summary>
    Const ButtonGap As Integer = 5
    Private _DataObject As Torvovia.Interfaces.WelteLix.IRGDataObject
    ''' <summary>
    ''' When true, the EditValue setter ignores the table and field settings and shows the data
    ''' object's UniqueDescription instead.
    ''' </summary>
    Private _UseDataObjectUniqueDescriptionAsDisplay As Boolean

    <System.ComponentModel.Browsable(False), _
      System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property DataObject() As Torvovia.Interfaces.WelteLix.IRGDataObject
        Get
            Return _DataObject
        End Get
        Set(ByVal value As Torvovia.Interfaces.WelteLix.IRGDataObject)
            ' A non-Nothing object supplies SysArgs, table, value field and display field from its
            ' module table data; assigning Nothing only clears the reference and leaves those
            ' settings as they were.
            _DataObject = value
            If Not value Is Nothing Then
                Dim tm As Torvovia.Interfaces.ModuleTableDataValues = value.GetModuleTableData
                SysArgs = value.SysArgs
                TableName = tm.TableName
                ValueMember = tm.ValueFieldName
                DisplayMember = tm.DisplayFieldName
                ' With no display field, the label can only come from the object's
                ' UniqueDescription, so that mode is switched on.
                If DisplayMember.Length = 0 Then
                    UseDataObjectUniqueDescriptionAsDisplay = True
                End If
            End If
        End Set
    End Property

    <ComponentModel.DefaultValue(False)> _
    Public Property UseDataObjectUniqueDescriptionAsDisplay() As Boolean
        Get
            Return _UseDataObjectUniqueDescriptionAsDisplay
        End Get
        Set(ByVal value As Boolean)
            _UseDataObjectUniqueDescriptionAsDisplay = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows the base property so that casing applies to the find box's typed text.
    ''' </summary>
    Public Shadows Property CharacterCasing() As Windows.Forms.CharacterCasing
        Get
            Return Me.TxFind.Properties.CharacterCasing
        End Get
        Set(ByVal Value As Windows.Forms.CharacterCasing)
            Me.TxFind.Properties.CharacterCasing = value
        End Set
    End Property

    ''' <summary>
    ''' DisplayText reads and writes the label directly; the find box handler updates the label
    ''' through it.
    ''' </summary>
    Public Property DisplayText() As String
        Get
            Return Me.LblDisplayText.Text
        End Get
        Set(ByVal Value As String)
            Me.LblDisplayText.Text = Value
        End Set
    End Property

    Public Property CaptionText() As String
        Get
            Return Me.LblCaption.Text
        End Get
        Set(ByVal Value As String)
            Me.LblCaption.Text = Value
        End Set
    End Property

    <ComponentModel.DefaultValue(True)> _
    Public Property CaptionVisible() As Boolean
        Get
            Return LblCaption.Visible
        End Get
        Set(ByVal Value As Boolean)
            LblCaption.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' All database queries in this control take their connection string from these arguments;
    ''' while Nothing, they return empty results without connecting.
    ''' </summary>
    Private _SysArgs As Torvovia.Interfaces.ISystemArguments


    ''' <summary>
    ''' Description: The user control on the form will not have access to the System arguments, they must be passed when creating/assigning the control.
    ''' For Form -
    ''' Control.SysArgs = basDataConnections.SysArgs
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.DefaultValue(""), _
      System.ComponentModel.Browsable(False), _
      System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property SysArgs() As Torvovia.Interfaces.ISystemArguments
        Get
            Return Me._SysArgs
        End Get
        Set(ByVal Value As Torvovia.Interfaces.ISystemArguments)
            Me._SysArgs = Value
        End Set
    End Property

    Private _Enabled As Boolean = True

    ''' <summary>
    ''' Only the four input parts are switched; the labels stay enabled, and the getter returns the
    ''' stored flag, not the base control's state.
    ''' </summary>
    <System.ComponentModel.DefaultValue(True)> _
    Public Shadows Property Enabled() As System.Boolean
        Get
            Return _Enabled
        End Get
        Set(ByVal value As System.Boolean)
            _Enabled = value
            Me.TxFind.Enabled = value
            Me.BtnLookUp.Enabled = value
            Me.btnClear.Enabled = value
            Me.BtnAll.Enabled = value
        End Set
    End Property

    <System.ComponentModel.TypeConverter(GetType(TableNameTypeConverter))> _
    Public Property TableName() As String
        Get
            Return mTableName
        End Get
        Set(ByVal Value As String)
            ' Names are trimmed on assignment so that padded text still matches the column and
            ' table names used in queries; the other member names are trimmed in the same way.
            mTableName = Trim(Value)
        End Set
    End Property

    <System.ComponentModel.TypeConverter(GetType(FieldNameTypeConverter))> _
    Public Property DisplayMember() As String
        Get
            Return mDisplayMember
        End Get
        Set(ByVal Value As String)
            mDisplayMember = Trim(Value)
        End Set
    End Property

    <System.ComponentModel.TypeConverter(GetType(FieldNameTypeConverter))> _
    Public Property ValueMember() As String
        Get
            Return mValueMember
        End Get
        Set(ByVal Value As String)
            mValueMember = Trim(Value)
        End Set
    End Property

    <System.ComponentModel.Browsable(False), _
        System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Overrides Property EditValue() As Object
        Get
            Return mValue
        End Get
        Set(ByVal Value As Object)
            Dim nszFindText As String = ""
            Dim nszDisplayText As String = ""
            ' The value is stored first, then the flag is set, so that writing FindText below
            ' changes TxFind without its handler running a find that would overwrite mValue.
            mValue = Value
            mQueryInProgress = True
            Try
            With Me.LblDisplayText
                ' In data object mode the label shows the UniqueDescription of the record opened
                ' with Value, or empty text when Value is Nothing or the open result is not OK;
                ' the find box is left untouched.
                If Me.UseDataObjectUniqueDescriptionAsDisplay Then
                    If Value Is Nothing Then
                        .Text = String.Empty
                    Else
                        If Me.DataObject.OpenRecord(Value).Result = Interfaces.IMethodResult.MethodResultStatus.OK Then
                            .Text = Me.DataObject.UniqueDescription
                        Else
                            .Text = String.Empty
                        End If
                    End If
                Else
                    ' Without FindMember only the display text is looked up, and only when
                    ' DisplayMember is set.
                    If Len(FindMember) = 0 Then
                        If Len(DisplayMember) > 0 Then
                            nszDisplayText = FindName(TableName, DisplayMember, ValueMember, Value)
                        End If
                    Else
                        ' One query returns the display text and, by reference, the FindMember
                        ' column. For example, with ValueMember Index, DisplayMember ClientName
                        ' and FindMember ClientID, value 17 shows that row's ClientName in the
                        ' label and its ClientID in the find box.
                        nszDisplayText = FindName(TableName, DisplayMember, ValueMember, Value, FindMember, nszFindText)
                        If Len(FindMember) > 0 Then
                            FindText = nszFindText
                        End If
                    End If
                    ' The label is overwritten only when DisplayMember is set, so it otherwise
                    ' keeps its earlier text.
                    If Len(DisplayMember) > 0 Then
                        .Text = nszDisplayText
                    End If
                End If
            End With
            Finally
                ' The flag is reset even when a query throws, so later typing still runs finds;
                ' the exception then propagates and the change notification below is skipped.
                mQueryInProgress = False
            End Try
            ' The change notification is sent after every assignment, whether or not the value
            ' differs from before.
            evtEditValueChanged(Me, New System.EventArgs)
        End Set
    End Property

    ''Eg if ValueMember = DisplayMember = ClientID then FindMember True = ClientID
    ''Eg if ValueMember = Index (Unique numeric order) and DisplayMember = ClientID then FindMember True = ClientID
    <System.ComponentModel.TypeConverter(GetType(FieldNameTypeConverter))> _
    Public Property FindMember() As String
        Get
            Return mFindMember
        End Get
        Set(ByVal Value As String)
            mFindMember = Trim(Value)
        End Set
    End Property

    Public Property AllowFind() As Boolean
        Get
            Return mAllowFind
        End Get
        Set(ByVal Value As Boolean)
            ' When the find box is shown, F4 and F5 in it reach the same actions, so the buttons
            ' leave the tab order and their tooltips name the keys; when it is hidden, the buttons
            ' become tab stops and the tooltips are cleared.
            Dim nszLookUpHint As String
            Dim nszAllHint As String
            TxFind.Visible = Value
            ' The field must be stored before ControlLocationsRefresh, which reads it to decide
            ' whether the find box takes space; the other Allow setters keep the same order.
            mAllowFind = Value
            ControlLocationsRefresh()
            If Value Then
                nszLookUpHint = "Press [F4] for LookUp"
                nszAllHint = "Press [F5] for All"
                BtnLookUp.TabStop = False
                BtnAll.TabStop = False
            Else
                nszLookUpHint = ""
                nszAllHint = ""
                BtnLookUp.TabStop = True
                BtnAll.TabStop = True
            End If
            ToolTip1.SetToolTip(BtnLookUp, nszLookUpHint)
            ToolTip1.SetToolTip(BtnAll, nszAllHint)
        End Set
    End Property

    Public Property AllowLookUp() As Boolean
        Get
            Return mAllowLookUp
        End Get
        Set(ByVal Value As Boolean)
            BtnLookUp.Visible = Value
            mAllowLookUp = Value
            ControlLocationsRefresh()
        End Set
    End Property

    Public Property AllowAll() As Boolean
        Get
            Return mAllowAll
        End Get
        Set(ByVal Value As Boolean)
            BtnAll.Visible = Value
            mAllowAll = Value
            ControlLocationsRefresh()
        End Set
    End Property

    Public Property AllowClear() As Boolean
        Get
            Return mAllowClear
        End Get
        Set(ByVal Value As Boolean)
            Me.btnClear.Visible = Value
            mAllowClear = Value
            ControlLocationsRefresh()
        End Set
    End Property

    Public Property LeftIndent() As Integer
        Get
            Return mLeftIndent
        End Get
        Set(ByVal Value As Integer)
            ' Changing the indent moves the find box, buttons and display label at once.
            mLeftIndent = Value
            ControlLocationsRefresh()
        End Set
    End Property

    Public Property FindWidth() As Integer
        Get
            Return mFindWidth
        End Get
        Set(ByVal Value As Integer)
            mFindWidth = Value
            ' Only TxFind is resized here; the buttons and label keep their positions until the
            ' next layout pass on Load or after an Allow or LeftIndent change.
            TxFind.Width = Value
        End Set
    End Property

    Public Property BlankIfZero() As Boolean
        ''Description: For Find Integer values, when display 0 is not wanted
        Get
            Return mBlankIfZero
        End Get
        Set(ByVal Value As Boolean)
            mBlankIfZero = Value
        End Set
    End Property

    ''' <summary>
    ''' mszFindSQLCondition is added to FindName's WHERE clause as raw SQL text after an AND.
    ''' </summary>
    Dim mszFindSQLCondition As String = ""

    ''' <summary>
    ''' Description: If LookUp Db is to be filtered on a specific condition
    ''' Property is appended in the LookUpForm SQL where clause
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property FindSQLCondition() As String
        Get
            Return mszFindSQLCondition
        End Get
        Set(ByVal Value As String)
            mszFindSQLCondition = Value
        End Set
    End Property

    Public Property FindText() As String
        Get
            Return mFindText
        End Get
        Set(ByVal Value As String)
            Dim nTextBox As DevExpress.XtraEditors.TextEdit
            nTextBox = Me.TxFind
            ''Description: For Find Integer values, when display 0 is not wanted
            If mBlankIfZero Then
                ' Only the exact text "0" is blanked; "00" or "0.0" is still shown.
                If Value = "0" Then
                    nTextBox.Text = ""
                Else
                    nTextBox.Text = Value
                End If
            Else
                nTextBox.Text = Value
            End If
            nTextBox = Nothing
            ' Assigned after the box text because the box's change handler has already copied the
            ' box text into mFindText, so FindText still returns "0" while the box shows nothing.
            mFindText = Value
        End Set
    End Property
    ''' <summary>
    ''' Lists the column names of TableName with a leading blank entry; it gives only the blank
    ''' entry when SysArgs is missing and Nothing on any error.
    ''' </summary>
    Friend ReadOnly Property TableFields() As ArrayList
        Get
            Dim cCon As New SqlClient.SqlConnection
            Dim szSQL As String
            Dim drTables As SqlClient.SqlDataReader = Nothing
            Dim nArrayList As New ArrayList

            ' The blank first entry lets a picker offer no selection.
            nArrayList.Add("")  ''blank string
            If SysArgs Is Nothing Then
                Return nArrayList
            End If
            Try
                cCon.ConnectionString = SysArgs.Db.CreateConnection.ConnectionString
                With cCon
                    .Open()
                    With .CreateCommand
                        szSQL = "SELECT syscolumns.name " & _
                                "FROM sysobjects LEFT OUTER JOIN syscolumns " & _
                                "ON sysobjects.id = syscolumns.id " & _
                                "WHERE sysobjects.name = @TableName"
                        .CommandText = szSQL
                        ' An unset table name is sent as empty text, which matches no table, so
                        ' the list stays with only the blank entry.
                        .Parameters.AddWithValue("@TableName", If(mTableName, ""))
                        drTables = .ExecuteReader
                        With drTables
                            Do While .Read
                                nArrayList.Add(.GetString(0))
                            Loop
                        End With
                    End With
                End With
                Return nArrayList
            Catch
                ' Any connection or read failure yields Nothing rather than a list, so callers
                ' must handle both results.
                Return Nothing
            Finally
                If drTables IsNot Nothing Then drTables.Close()
                cCon.Close()
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Lists user tables (xtype 'U') sorted by name, with a leading blank entry, leaving out
    ''' dtproperties and names matched by the _PJOB pattern; only the first selected column is read.
    ''' </summary>
    Friend ReadOnly Property Tables() As ArrayList
        Get
            Dim cCon As New SqlClient.SqlConnection
            Dim szSQL As String
            Dim drTables As SqlClient.SqlDataReader = Nothing
            Dim nArrayList As New ArrayList

            nArrayList.Add("")  ''blank string
            If SysArgs Is Nothing Then
                Return nArrayList
            End If
            Try
                cCon.ConnectionString = SysArgs.Db.CreateConnection.ConnectionString
                With cCon
                    .Open()
                    With .CreateCommand
                        szSQL = "SELECT name AS TableName,name AS TableName2 " & _
                                    "FROM dbo.sysobjects " & _
                                    "WHERE (xtype = 'U') " & _
                                    "AND (name <> N'dtproperties') " & _
                                    "AND PATINDEX('%_PJOB%', name) = 0 " & _
                                    "ORDER BY name"
                        .CommandText = szSQL
                        drTables = .ExecuteReader
                        With drTables
                            Do While .Read
                                nArrayList.Add(.GetString(0))
                            Loop
                        End With
                    End With
                End With
                Return nArrayList
            Catch
                Return Nothing
            Finally
                If drTables IsNot Nothing Then drTables.Close()
                cCon.Close()
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Returns the named column converted to String; a missing column or a DBNull value throws
    ''' inside, and either case gives empty text.
    ''' </summary>
    Private Function ReaderGetString(ByVal drReader As SqlClient.SqlDataReader, ByVal szFieldName As String) As String
        Try
            Return drReader(szFieldName)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the key column's type name from INFORMATION_SCHEMA, such as "int" or "varchar", or
    ''' empty text when SysArgs is missing or the column is not found; query errors are rethrown and
    ''' pass out of FindName.
    ''' </summary>
    Private Function GetDataType(ByVal tableName As String, ByVal columnName As String) As String

        If SysArgs Is Nothing Then
            Return String.Empty
        End If
        Dim sql As String = "SELECT DATA_TYPE FROM INFORMATION_SCHEMA.COLUMNS AS IC WHERE (TABLE_NAME = @TableName) AND (COLUMN_NAME = @ColumnName)"
        Dim dataType As Object
        Dim conn As SqlClient.SqlConnection = Nothing
        Try
            conn = New SqlClient.SqlConnection(SysArgs.Db.CreateConnection.ConnectionString)
            conn.Open()
            Dim cmd As New SqlClient.SqlCommand(sql, conn)
            cmd.Parameters.AddWithValue("@TableName", If(tableName, ""))
            cmd.Parameters.AddWithValue("@ColumnName", If(columnName, ""))
            dataType = cmd.ExecuteScalar
            If dataType Is Nothing Then
                Return String.Empty
            Else
                Return dataType
            End If

        Catch ex As Exception
            Throw ex
        Finally
            If conn IsNot Nothing Then conn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Holds the key column type found by the latest FindName call and is read only within that
    ''' call.
    ''' </summary>
    Private IdFieldNameDataType As String = String.Empty

    Function FindName(ByVal TbleName As String, _
                      ByVal TextFieldName As String, _
                      ByVal IdFieldName As String, _
                      ByVal IdValue As Object, _
                      Optional ByVal FieldName2 As String = "", _
                      Optional ByRef ReturnValue2 As String = "") As String

        'Description: Find only acceses input value field, but can return display value
        '            plus also given FieldName2
        '            Eg, FindName("tblContacts","ContactName","ContactID",1234, "ClientID") would
        '            return the contact name and also puts the client id into ReturnValue2 as parameter passed by reference

        If SysArgs Is Nothing Then
            Return String.Empty
        End If

        Dim drResults As SqlClient.SqlDataReader = Nothing
        Dim szSQL As String
        Dim szOtherFields As String
        Dim cCon As New SqlClient.SqlConnection
        Dim szSearch As String = FindSQLCondition
        ' The select list is the bracketed display column plus FieldName2 when it differs. For
        ' example, ContactName and ClientID give "[ContactName],[ClientID]", while ClientID twice
        ' gives "[ClientID]" and both results read that column. If both names are empty the list
        ' is empty, the query fails and an empty string is returned.
        szOtherFields = If(Len(TextFieldName) > 0, "[" & TextFieldName & "]", "")
        If Len(FieldName2) > 0 AndAlso Not TextFieldName = FieldName2 Then
            '' Both same, returns only one
            If Len(szOtherFields) > 0 Then
                szOtherFields = szOtherFields & ","
            End If
            szOtherFields = szOtherFields & "[" & FieldName2 & "]"
        End If

        ' A Nothing id returns empty text before any query and leaves ReturnValue2 unchanged.
        If IdValue Is Nothing Then
            Return ""
        End If
        'Get id field data type.
        Me.IdFieldNameDataType = GetDataType(TbleName, IdFieldName)

        'Prepare the id value depending on id data type.
        Select Case Me.IdFieldNameDataType
            ' Varchar keys get the value as text, so 1234 is sent as "1234".
            Case "varchar"
                IdValue = CStr(IdValue)
            ' For int keys, text that is not numeric, such as a typed name, returns empty text
            ' without querying; numeric text like "12" is sent as a string and compared by the
            ' server.
            Case "int"
                'Protect against id values other than integers being passed as parameter.
                If Not IsNumeric(IdValue) Then Return String.Empty
            ' Other key types receive the value unchanged; a mismatch fails in the query and the
            ' Catch returns empty text.
            Case Else
                'Nothing to do

        End Select

        ' A condition such as "Active = 1" turns the WHERE clause into "[ClientID] = @IdValue  AND
        ' Active = 1".
        If Len(szSearch) > 0 Then
            szSearch = " AND " & szSearch
        End If
        ' Table and column names are placed in brackets in the text, while the id goes in as the
        ' @IdValue parameter.
        szSQL = String.Format("SELECT {0} FROM [{1}] WHERE [{2}] = @IdValue {3}", _
                              szOtherFields, _
                              TbleName, _
                              IdFieldName, _
                              szSearch)

        'The above records matching the IdValue.
        'Normally only one correspond to the id, we use the first returned.
        Try
            cCon.ConnectionString = SysArgs.Db.CreateConnection.ConnectionString
            cCon.Open()
            Dim cmd As New SqlClient.SqlCommand(szSQL, cCon)
            ' AddWithValue takes the parameter's SQL type from the .NET type of IdValue after the
            ' conversion above.
            cmd.Parameters.AddWithValue("@IdValue", IdValue)
            drResults = cmd.ExecuteReader
            ' The loop returns on the first row, so only the first match is read, and ReturnValue2
            ' is filled before returning; with no rows it returns empty text and leaves
            ' ReturnValue2 unchanged.
            While drResults.Read
                If Len(FieldName2) > 0 Then
                    ReturnValue2 = ReaderGetString(drResults, FieldName2)
                End If
                Return ReaderGetString(drResults, TextFieldName)
            End While
            Return ""
        Catch
            Return ""
        Finally
            If drResults IsNot Nothing Then drResults.Close()
            cCon.Close()
        End Try
    End Function

    ''Description: Not performed as events overlapped resulting from OpenForm, Superimpose and coding in code
    ''            Code altered to all Events being fired direct from object
    Private Sub BtnLookUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                Handles BtnLookUp.Click

        ' Raised straight from the control so the host receives one LookUpClick per click.
        RaiseEvent LookUpClick(Me, New System.EventArgs)
    End Sub
    Private Sub BtnAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                            Handles BtnAll.Click
        RaiseEvent AllClick(Me, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Find is raised on each typed change when FindMember differs from ValueMember; a handler that
    ''' sets Handled skips the built-in lookup.
    ''' </summary>
    Public Event Find(ByVal sender As Object, ByVal e As Torvovia.WinUI.WelteLix.LookUpFindEventArgs)

    Private Sub TxFind_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                Handles TxFind.EditValueChanged
        Dim szFoundValueText As String = ""

        ' mFindText tracks the box before the guard, so it stays current even when code changes
        ' the text.
        mFindText = TxFind.Text
        If mQueryInProgress Then Return                           'Then value changing from code
        ' Two cases: a separate find column is searched to recover the value, or the find column
        ' is the value column, so the typed text is the value itself.
        If FindMember <> ValueMember Then  ' same value as valuemember - data objects
            Dim myargs As New WelteLix.LookUpFindEventArgs
            RaiseEvent Find(Me, myargs)
            If Not myargs.Handled Then
                ' Searches the FindMember column for the typed text, filling the label and
                ' returning ValueMember in szFoundValueText. For example, typing C100 finds the
                ' row with Index 17, so mValue becomes the string "17"; with no match both become
                ' empty.
                Me.DisplayText = FindName(Me.TableName, Me.DisplayMember, FindMember, TxFind.Text, ValueMember, szFoundValueText)
                ' String comparison treats Nothing as empty, so an unset value followed by a
                ' failed find raises no change.
                If CStr(mValue) <> szFoundValueText Then
                    mValue = szFoundValueText
                    evtEditValueChanged(Me, New System.EventArgs)
                End If
            End If
        Else
            ' The label gets the display text for the typed key, and mValue takes the typed text
            ' even when no row matches; Find is not raised here.
            Me.DisplayText = FindName(Me.TableName, Me.DisplayMember, FindMember, TxFind.Text)
            If CStr(mValue) <> TxFind.Text Then
                mValue = TxFind.Text
                evtEditValueChanged(Me, New System.EventArgs)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Places the visible parts left to right with no gaps, in the fixed order find box, lookup,
    ''' all, clear, using the stored flags so that hidden parts take no space. For example, with
    ''' LeftIndent 100, find width 68, a 25-wide lookup button and the rest hidden, the label starts
    ''' at 198 and is Width - 203 wide.
    ''' </summary>
    Private Sub ControlLocationsRefresh()
        Dim nIndent As Integer
        With LblCaption
            ' The caption runs from its own Left up to LeftIndent.
            .Width = LeftIndent - .Left
        End With
        nIndent = LeftIndent
        If mAllowFind Then
            With TxFind
                .Left = nIndent
                nIndent = nIndent + .Width
            End With
        End If
        If mAllowLookUp Then
            With BtnLookUp
                .Left = nIndent
                nIndent = nIndent + .Width
            End With
        End If
        If mAllowAll Then
            With BtnAll
                .Left = nIndent
                nIndent = nIndent + .Width
            End With
        End If
        If mAllowClear Then
            With btnClear
                .Left = nIndent
                nIndent = nIndent + .Width
            End With
        End If
        nIndent = nIndent + ButtonGap
        With LblDisplayText
            .Left = nIndent
            .Width = Me.Width - (nIndent + ButtonGap)
        End With
    End Sub

    Private Sub ButtonLookUp_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
                                    Handles MyBase.Load
        ' Runs the layout once with the sizes loaded from the designer.
        ControlLocationsRefresh()
    End Sub

    Private Sub TxFind_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
                                Handles TxFind.KeyDown
        ' F4 and F5 reach the actions even though the buttons are not tab stops; handler
        ' exceptions are swallowed here, unlike from button clicks.
        Try
            Select Case e.KeyCode
                Case Windows.Forms.Keys.F4
                    RaiseEvent LookUpClick(Me, New System.EventArgs)
                Case Windows.Forms.Keys.F5
                    RaiseEvent AllClick(Me, New System.EventArgs)
            End Select
        Catch
            ''Do nothing
        End Try
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                            Handles btnClear.Click
        ' Clearing assigns 0, not Nothing, so the full EditValue path runs: id 0 is looked up or
        ' opened, and when no row matches, the label and find box become empty.
        EditValue = 0
    End Sub

End Class
