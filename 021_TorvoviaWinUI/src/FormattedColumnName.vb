' Works out a column's display caption, DevExpress format type, format string and pivot group
' interval. These come either from settings stored in a DataColumn's ExtendedProperties or from a
' naming convention in which the field name carries "_format_" followed by a format code. The
' constructors capture either a column or a name with an optional type. The read-only properties
' prefer the stored settings when the column has the FormatType key, then parse the field name,
' then fall back on a Decimal or Date data type. The nested ExtendedPropertyOptions class reads
' and writes those stored keys, and SetDataFieldName builds names in the same convention the
' shared parsers read back.
Imports DevExpress.Utils
Imports Torvovia.WinUI.FormattedColumnName.ExtendedPropertyOptions
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraPivotGrid
Imports DevExpress.XtraGrid.Views.Grid

Public Class FormattedColumnName

    Private mDataFieldName As String

    Private mDataType As System.Type = Nothing
    ''' <summary>
    ''' Only the DataColumn constructor sets this. When it is Nothing, HasFormatType returns False,
    ''' so formatting comes from the field name and type alone.
    ''' </summary>
    Private mColumn As DataColumn = Nothing

    Public Sub New()
        'Do nothing
    End Sub

    Public Sub New(ByVal col As DataColumn)
        mColumn = col
        mDataFieldName = col.ColumnName
        mDataType = col.DataType
        ' The editor is copied once here, so later changes to the column's stored editor are not
        ' picked up by this object.
        If ExtendedPropertyOptions.HasDevExpressColumnEditor(col) Then
            DevExpressColumnEditor = ExtendedPropertyOptions.DevExpressColumnEditor(col)
        End If
    End Sub

    Public Sub New(ByVal dataFieldName As String)
        mDataFieldName = dataFieldName
    End Sub

    Public Sub New(ByVal dataFieldName As String, ByVal dataType As System.Type)
        mDataFieldName = dataFieldName
        mDataType = dataType
    End Sub

    Public Property DataFieldName() As String
        Get
            DataFieldName = mDataFieldName
        End Get
        Set(ByVal value As String)
            mDataFieldName = value
        End Set
    End Property

    Public Property DataType() As System.Type
        Get
            DataType = mDataType
        End Get
        Set(ByVal value As System.Type)
            mDataType = value
        End Set
    End Property

    Public ReadOnly Property ColumnCaption() As String
        Get
            ' A custom caption wins only when it differs from ColumnName. Otherwise the format
            ' suffix is stripped; for example a column "AMT_format_n" whose caption equals its
            ' name shows "AMT".
            If Not mColumn Is Nothing AndAlso mColumn.ColumnName <> mColumn.Caption Then
                Return mColumn.Caption
            Else
                'Format columns sometimes have special identification added to the column name that should not appear in the caption
                Return GetColumnNameFromFieldName(Me.DataFieldName)
            End If
        End Get
    End Property

    Public ReadOnly Property FormatType() As FormatType
        Get
            ' Whether the FormatType key is present decides the source for both this property and
            ' FormatString.
            If HasFormatType(mColumn) Then
                Return ExtendedPropertyOptions.FormatType(mColumn)
            Else
                Return GetFormatTypeFromFieldName(Me.DataFieldName, Me.DataType)
            End If
        End Get
    End Property

    Public ReadOnly Property FormatString() As String
        Get
            If HasFormatType(mColumn) Then
                Return ExtendedPropertyOptions.FormatString(mColumn)
            Else
                Return GetFormatStringFromFieldName(Me.DataFieldName, Me.DataType)
            End If
        End Get
    End Property

    Public Property DevExpressColumnEditor() As RepositoryItem

    Public ReadOnly Property GroupInterval() As PivotGroupInterval
        Get
            Select Case Me.FormatType
                Case FormatType.DateTime
                    ' Only the format "d", in either case, maps to date grouping. For example
                    ' "ORDERDT_format_d" gives DateTime and "d", so the result is
                    ' PivotGroupInterval.Date, while "g" stays Default.
                    Select Case LCase(Me.FormatString)
                        Case "d" : Return PivotGroupInterval.Date
                    End Select
            End Select
            Return PivotGroupInterval.Default
        End Get
    End Property

    ''' <summary>
    ''' For example SetDataFieldName("AMT", "n") gives "AMT_format_n", which the shared functions
    ''' below split back into "AMT" and "n".
    ''' </summary>
    Public Sub SetDataFieldName(ByVal fieldName As String, ByVal format As String)
        Me.DataFieldName = fieldName & "_format_" & format
    End Sub

    Public Shared Function FromDataColumn(ByVal col As DataColumn) As FormattedColumnName
        If col Is Nothing Then Return Nothing
        Return New FormattedColumnName(col)
    End Function

    Public Shared Function GetColumnNameFromFieldName(ByVal dataFieldName As String) As String
        'Hidden in the DataFieldName is the original column name followed by the desired format i.e. MYCOL_format_x
        'where x is the identifier of a formatting requirement. (n = 2 dec places, d =dateMonths)
        Dim formatAt As Integer = dataFieldName.IndexOf("_format_")
        ' The test is > 0 rather than >= 0, so a name that starts with "_format_" has no column
        ' part and is returned whole. The two functions below use the same test.
        If formatAt > 0 Then
            Return dataFieldName.Substring(0, formatAt)
        Else
            Return dataFieldName
        End If
    End Function

    Public Shared Function GetFormatStringFromFieldName(ByVal dataFieldName As String, ByVal dataType As System.Type) As String
        'Hidden in the DataFieldName is the original column name followed by the desired format i.e. MYCOL_format_x
        'where x is the identifier of a formatting requirement. (n = 2 dec places, d =dateMonths)
        Dim formatAt As Integer = dataFieldName.IndexOf("_format_")
        If formatAt > 0 Then
            formatAt = formatAt + Len("_format_")
            ' Everything after the marker, trimmed, is the format string, so "PRICE_format_ n2 "
            ' gives "n2".
            Return Trim(dataFieldName.Substring(formatAt))
        Else
            ' Without a marker, Decimal gives "n" and Date gives "d". Any other type, or no type
            ' at all, gives an empty string.
            If dataType IsNot Nothing Then

                If dataType Is GetType(Decimal) Then
                    Return "n"
                ElseIf dataType Is GetType(Date) Then
                    Return "d"
                End If
            End If

            Return ""
        End If
    End Function

    Public Shared Function GetFormatTypeFromFieldName(ByVal dataFieldName As String, ByVal dataType As System.Type) As FormatType
        'Hidden in the DataFieldName is the original column name followed by the desired format i.e. MYCOL_format_x
        'where x is the identifier of a formatting requirement. (n = 2 dec places, d =dateMonths)
        Dim formatAt As Integer = dataFieldName.IndexOf("_format_")
        If formatAt > 0 Then
            formatAt = formatAt + Len("_format_")
            ' Only the first character of the lowercased, trimmed suffix decides the result: "n2"
            ' gives Numeric, "D" gives DateTime and "x" gives Custom.
            Select Case Trim(LCase(dataFieldName.Substring(formatAt))).Substring(0, 1)
                Case "g", "d" : Return FormatType.DateTime
                Case "c", "n" : Return FormatType.Numeric
                Case Else : Return FormatType.Custom
            End Select
        Else
            ' This uses the same type fallback as GetFormatStringFromFieldName, so an unmarked
            ' Decimal column pairs Numeric with "n".
            If dataType IsNot Nothing Then
                If dataType Is GetType(Decimal) Then
                    Return FormatType.Numeric
                ElseIf dataType Is GetType(Date) Then
                    Return FormatType.DateTime
                End If
            End If
            Return FormatType.None 'gets the default format
        End If
    End Function

#Region "Extended Properties"

    ''' <summary>
    ''' knows how to ensure that columns with identical formats can be applied to any datacolumn object
    ''' It also knows how to retrieve these settings from a FormattedColumnName Object
    ''' </summary>
    ''' <remarks></remarks>
    Public class ExtendedPropertyOptions

        ''' <summary>
        ''' These strings are the keys in DataColumn.ExtendedProperties under which formatting and
        ''' editor settings travel with the column itself.
        ''' </summary>
        Private Const KEY_FormatType As String = "DevExpress.Utils.FormatType"
        Private Const KEY_FormatString As String = "FormatString"
        Private Const KEY_DevXColumnEditor As String = "DevExpressColumnEditor"

        Public Shared Function HasDevExpressColumnEditor(ByVal col As DataColumn) As Boolean
            If col Is Nothing Then Return False
            Return col.ExtendedProperties.ContainsKey(KEY_DevXColumnEditor)
        End Function

        Public Shared Property DevExpressColumnEditor(ByVal col As DataColumn) As RepositoryItem
            Get
                Return DirectCast(col.ExtendedProperties(KEY_DevXColumnEditor), RepositoryItem)
            End Get
            Set(ByVal value As RepositoryItem)
                ' Assigning Nothing removes the key, so HasDevExpressColumnEditor then returns
                ' False instead of finding a key with a null value.
                If value Is Nothing Then
                    col.ExtendedProperties.Remove(KEY_DevXColumnEditor)
                Else
                    col.ExtendedProperties(KEY_DevXColumnEditor) = value
                End If
            End Set
        End Property

        Public Shared Function HasFormatType(ByVal col As DataColumn) As Boolean
            If col Is Nothing Then Return False
            Return col.ExtendedProperties.ContainsKey(KEY_FormatType)
        End Function

        Public Shared Property FormatType(ByVal col As DataColumn) As DevExpress.Utils.FormatType
            Get
                ' The value is stored boxed as the enum, and CInt converts it to its integer form,
                ' which is returned as the enum type.
                Return CInt(col.ExtendedProperties(KEY_FormatType))
            End Get
            Set(ByVal value As DevExpress.Utils.FormatType)
                col.ExtendedProperties(KEY_FormatType) = value
            End Set
        End Property

        Public Shared Function HasFormatString(ByVal col As DataColumn) As Boolean
            If col Is Nothing Then Return False
            Return col.ExtendedProperties.ContainsKey(KEY_FormatString)
        End Function

        Public Shared Property FormatString(ByVal col As DataColumn) As String
            Get
                ' ExtendedProperties is a Hashtable-based collection, so a missing key makes this
                ' getter return Nothing.
                Return col.ExtendedProperties(KEY_FormatString)
            End Get
            Set(ByVal value As String)
                col.ExtendedProperties(KEY_FormatString) = value
            End Set
        End Property

    End Class

#End Region


End Class
