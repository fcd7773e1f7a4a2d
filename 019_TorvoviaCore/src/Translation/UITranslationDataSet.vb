' Defines the translation cache as a typed DataSet of four tables. Each table is a TypedTableBase
' with its own row class, so rows come back already cast. The constructor creates the tables once
' and adds them to the DataSet, so the read-only table properties and Tables refer to the same
' objects. Lookups go by primary key: ControlType for control types, the pair FindText and
' TranslationTypeID for texts, and EnumKey for enum messages, while TranslationType has no key.
' Rows are added by position, so the column order set in each table constructor must match every
' Add...Row call. ITranslationWalkerLink exposes this cache and a trace switch to its consumer.
Imports System.Data

Namespace Translation
    ''' <summary>
    ''' Typed DataSet of the translation cache: translatable control types, translation texts,
    ''' translation types and the registered enum messages (TranslationUtil, ObjectWalker).
    ''' </summary>
    <Serializable()> Partial Public Class UITranslationDataSet
        Inherits DataSet

        ''' <summary>
        ''' Read-only auto-properties with no setter, so the constructor assigns them through their
        ''' underscore-prefixed backing fields.
        ''' </summary>
        Public ReadOnly Property TranslateableControl As TranslateableControlDataTable
        Public ReadOnly Property TranslationText As TranslationTextDataTable
        Public ReadOnly Property TranslationType As TranslationTypeDataTable
        Public ReadOnly Property EnumMessages As EnumMessagesDataTable

        Public Sub New()
            ' Gives the DataSet its name, which is used as the root element when it is written as
            ' XML.
            MyBase.New("UITranslationDataSet")
            _TranslateableControl = New TranslateableControlDataTable
            _TranslationText = New TranslationTextDataTable
            _TranslationType = New TranslationTypeDataTable
            _EnumMessages = New EnumMessagesDataTable
            ' Adding the four tables to Tables ties them to this DataSet, and a DataTable can
            ' belong to only one DataSet.
            Tables.AddRange({TranslateableControl, TranslationText, TranslationType, EnumMessages})
        End Sub

#Region "Tables"
        Public Class TranslateableControlDataTable
            Inherits TypedTableBase(Of TranslateableControlRow)
            Public Sub New()
                ' After the table name string come name and type pairs in column order, and
                ' Rows.Add and the row accessors depend on that order.
                TypedDataSetSupport.AddColumns(Me, "TranslateableControl", "ControlType", GetType(String), "ChildControlsProperty", GetType(String),
                    "TextProperty", GetType(String), "EnabledProperty", GetType(String), "VisibleProperty", GetType(String),
                    "NameProperty", GetType(String), "KeyValueMember", GetType(String), "IsUserControl", GetType(Boolean))
                ' ControlType alone is the key, so each control type has at most one row and
                ' Rows.Find can look it up by that string.
                PrimaryKey = {Columns("ControlType")}
            End Sub
            Public Function FindByControlType(controlType As String) As TranslateableControlRow
                ' Rows.Find returns Nothing when no row has this control type, and the cast passes
                ' Nothing through, so callers must check for it.
                Return CType(Rows.Find(controlType), TranslateableControlRow)
            End Function
            Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
                ' Overriding NewRowFromBuilder and GetRowType makes the table create
                ' TranslateableControlRow objects, so the CType casts on its rows succeed.
                Return New TranslateableControlRow(builder)
            End Function
            Protected Overrides Function GetRowType() As Type
                Return GetType(TranslateableControlRow)
            End Function
        End Class

        Public Class TranslationTextDataTable
            Inherits TypedTableBase(Of TranslationTextRow)
            Public Sub New()
                TypedDataSetSupport.AddColumns(Me, "TranslationText", "FindText", GetType(String), "ReplaceText", GetType(String),
                    "TranslationTypeID", GetType(Integer), "IsEnumMessage", GetType(Boolean), "TranslationTypeDescription", GetType(String),
                    "TranslatePivotReports", GetType(Boolean))
                ' Composite key: the same FindText may appear once for each TranslationTypeID, for
                ' example once for type 1 and once for type 2. Adding a second row with both
                ' values equal raises a ConstraintException.
                PrimaryKey = {Columns("FindText"), Columns("TranslationTypeID")}
            End Sub
            Public ReadOnly Property FindTextColumn As DataColumn
                Get
                    Return Columns("FindText")
                End Get
            End Property
            Public ReadOnly Property ReplaceTextColumn As DataColumn
                Get
                    Return Columns("ReplaceText")
                End Get
            End Property
            Public Function FindByFindTextTranslationTypeID(findText As String, translationTypeID As Integer) As TranslationTextRow
                ' Key values must be given in PrimaryKey order, the text first and then the type
                ' ID; Nothing comes back when no row matches.
                Return CType(Rows.Find(New Object() {findText, translationTypeID}), TranslationTextRow)
            End Function
            Public Function AddTranslationTextRow(findText As String, replaceText As String, translationTypeID As Integer, isEnumMessage As Boolean, translationTypeDescription As String, translatePivotReports As Boolean) As TranslationTextRow
                ' Values go in by position, so this argument order must stay aligned with the
                ' column order set in the constructor.
                Return CType(Rows.Add(findText, replaceText, translationTypeID, isEnumMessage, translationTypeDescription, translatePivotReports), TranslationTextRow)
            End Function
            Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
                Return New TranslationTextRow(builder)
            End Function
            Protected Overrides Function GetRowType() As Type
                Return GetType(TranslationTextRow)
            End Function
        End Class

        Public Class TranslationTypeDataTable
            Inherits TypedTableBase(Of TranslationTypeRow)
            Public Sub New()
                ' No primary key is set, so duplicate TranslationTypeID values are allowed and
                ' there is no Find by key for this table.
                TypedDataSetSupport.AddColumns(Me, "TranslationType", "TranslationTypeID", GetType(Integer), "TranslationTypeDescription", GetType(String),
                    "CultureName", GetType(String), "TranslatePivotReports", GetType(Boolean))
            End Sub
            Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
                Return New TranslationTypeRow(builder)
            End Function
            Protected Overrides Function GetRowType() As Type
                Return GetType(TranslationTypeRow)
            End Function
        End Class

        Public Class EnumMessagesDataTable
            Inherits TypedTableBase(Of EnumMessagesRow)
            Public Sub New()
                TypedDataSetSupport.AddColumns(Me, "EnumMessages", "EnumKey", GetType(String), "EnglishText", GetType(String), "TranslatedText", GetType(String))
                ' EnumKey is the key, so each enum key is held once, and AddEnumMessagesRow with a
                ' key that is already present raises a ConstraintException.
                PrimaryKey = {Columns("EnumKey")}
            End Sub
            Public ReadOnly Property EnumKeyColumn As DataColumn
                Get
                    Return Columns("EnumKey")
                End Get
            End Property
            Public ReadOnly Property TranslatedTextColumn As DataColumn
                Get
                    Return Columns("TranslatedText")
                End Get
            End Property
            Public Function AddEnumMessagesRow(enumKey As String, englishText As String, translatedText As String) As EnumMessagesRow
                Return CType(Rows.Add(enumKey, englishText, translatedText), EnumMessagesRow)
            End Function
            Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
                Return New EnumMessagesRow(builder)
            End Function
            Protected Overrides Function GetRowType() As Type
                Return GetType(EnumMessagesRow)
            End Function
        End Class
#End Region

#Region "Rows"
        Public Class TranslateableControlRow
            Inherits DataRow
            Friend Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub
            Public ReadOnly Property ControlType As String
                Get
                    ' Each accessor hands the raw column value to TypedDataSetSupport.Nz and
                    ' returns its result as the property type.
                    Return TypedDataSetSupport.Nz(Me("ControlType"))
                End Get
            End Property
            Public ReadOnly Property ChildControlsProperty As String
                Get
                    Return TypedDataSetSupport.Nz(Me("ChildControlsProperty"))
                End Get
            End Property
            Public ReadOnly Property TextProperty As String
                Get
                    Return TypedDataSetSupport.Nz(Me("TextProperty"))
                End Get
            End Property
            Public ReadOnly Property EnabledProperty As String
                Get
                    Return TypedDataSetSupport.Nz(Me("EnabledProperty"))
                End Get
            End Property
            Public ReadOnly Property VisibleProperty As String
                Get
                    Return TypedDataSetSupport.Nz(Me("VisibleProperty"))
                End Get
            End Property
            Public ReadOnly Property NameProperty As String
                Get
                    Return TypedDataSetSupport.Nz(Me("NameProperty"))
                End Get
            End Property
            Public ReadOnly Property KeyValueMember As String
                Get
                    Return TypedDataSetSupport.Nz(Me("KeyValueMember"))
                End Get
            End Property
            Public ReadOnly Property IsUserControl As Boolean
                Get
                    Return TypedDataSetSupport.Nz(Me("IsUserControl"))
                End Get
            End Property
        End Class

        Public Class TranslationTextRow
            Inherits DataRow
            Friend Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub
            Public ReadOnly Property FindText As String
                Get
                    Return TypedDataSetSupport.Nz(Me("FindText"))
                End Get
            End Property
            Public ReadOnly Property ReplaceText As String
                Get
                    Return TypedDataSetSupport.Nz(Me("ReplaceText"))
                End Get
            End Property
            Public ReadOnly Property TranslationTypeID As Integer
                Get
                    Return TypedDataSetSupport.Nz(Me("TranslationTypeID"))
                End Get
            End Property
            Public ReadOnly Property IsEnumMessage As Boolean
                Get
                    Return TypedDataSetSupport.Nz(Me("IsEnumMessage"))
                End Get
            End Property
            Public Function IsIsEnumMessageNull() As Boolean
                ' Checks the stored value for DBNull directly, which callers cannot tell from what
                ' the IsEnumMessage getter returns after Nz.
                Return IsNull("IsEnumMessage")
            End Function
            Public ReadOnly Property TranslationTypeDescription As String
                Get
                    Return TypedDataSetSupport.Nz(Me("TranslationTypeDescription"))
                End Get
            End Property
            Public ReadOnly Property TranslatePivotReports As Boolean
                Get
                    Return TypedDataSetSupport.Nz(Me("TranslatePivotReports"))
                End Get
            End Property
        End Class

        Public Class TranslationTypeRow
            Inherits DataRow
            Friend Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub
            ''' <summary>
            ''' Only the description and the culture name have accessors here; the other columns are
            ''' reached through the row's indexer.
            ''' </summary>
            Public ReadOnly Property TranslationTypeDescription As String
                Get
                    Return TypedDataSetSupport.Nz(Me("TranslationTypeDescription"))
                End Get
            End Property
            Public ReadOnly Property CultureName As String
                Get
                    Return TypedDataSetSupport.Nz(Me("CultureName"))
                End Get
            End Property
            Public Function IsCultureNameNull() As Boolean
                ' Lets callers tell a DBNull culture apart from whatever the CultureName getter
                ' returns for it.
                Return IsNull("CultureName")
            End Function
        End Class

        Public Class EnumMessagesRow
            Inherits DataRow
            Friend Sub New(builder As DataRowBuilder)
                MyBase.New(builder)
            End Sub
            Public ReadOnly Property EnumKey As String
                Get
                    Return TypedDataSetSupport.Nz(Me("EnumKey"))
                End Get
            End Property
            Public ReadOnly Property EnglishText As String
                Get
                    Return TypedDataSetSupport.Nz(Me("EnglishText"))
                End Get
            End Property
            ''' <summary>
            ''' The only writable row property. Setting it changes the row in place, which marks an
            ''' Unchanged row as Modified.
            ''' </summary>
            Public Property TranslatedText As String
                Get
                    Return TypedDataSetSupport.Nz(Me("TranslatedText"))
                End Get
                Set(value As String)
                    Me("TranslatedText") = value
                End Set
            End Property
        End Class
#End Region
    End Class

    ''' <summary>
    ''' What the translator needs from the object walker: the translation cache and its trace switch.
    ''' </summary>
    Public Interface ITranslationWalkerLink
        ''' <summary>
        ''' Implementers supply both members as read-only values, so the interface gives no way to
        ''' replace the cache.
        ''' </summary>
        ReadOnly Property Cache As UITranslationDataSet
        ReadOnly Property WriteMissingControlTypesToTrace As Boolean
    End Interface
End Namespace
