Imports Torvovia.Core

Partial Public Class ShipmentType

    ''' <summary>
    ''' Contains the filter parameters to be used for filtering record(s).  Note that the default filters
    ''' are the operations filters, Id and Deleted Date.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' PK property overrides the default to not return deleted records.
        ''' </summary>
        ''' <value>ShipmentTypeId to be filtered on.</value>
        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no Id filter has been set.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ShipmentTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                ' The comparison operator is stored with the value, as used by Id("<>") in
                ' ValidateRecordUsingDatabase and Id(">") in FetchList.
                SetFilter(TABLE_NAME, "ShipmentTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Description of the shipment type to be filtered on.
        ''' </summary>
        ''' <value>Description of the shipment type to be filtered on.</value>
        Public Property ShipmentTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DeletedDate to be filtered on.
        ''' </summary>
        ''' <value>DeletedDate date to be filtered on.</value>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' An unset filter reads as Nothing, which is DateTime.MinValue.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Used to filter on any date field in a date range
        ''' </summary>
        ''' <param name="fromDate">Inclusive start of the date range</param>
        ''' <param name="toDate">Inclusive end of the date range</param>
        ''' <remarks>Dates should be given WITHOUT times. Then the to date will include up to 23:59:59 on the given end date.</remarks>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' CreatedDateTime to be filtered on.
        ''' </summary>
        ''' <value>CreatedDateTime date to be filtered on.</value>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Used to filter on any date field in a date range
        ''' </summary>
        ''' <param name="fromDate">Inclusive start of the date range</param>
        ''' <param name="toDate">Inclusive end of the date range</param>
        ''' <remarks>Dates should be given WITHOUT times. Then the to date will include up to 23:59:59 on the given end date.</remarks>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' ConcurTimeStamp to be filtered on.
        ''' </summary>
        ''' <value>ConcurTimeStamp to be filtered on.</value>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                ' IsTimeStampCurrent compares this with "=", so the stamp must match byte for
                ' byte.
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Shipment Type Code to be filtered on.
        ''' </summary>
        ''' <value>Code of the shipment type to be filtered on.</value>
        Public Property ShipmentTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ShipmentTypeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ShipmentTypeCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new instance starts with the default deleted-date parameter.
        ''' ClearFilterParameters is the call used elsewhere to drop it.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class

    ''' <summary>
    ''' Id and ShipmentTypeId name the same column. ToArray lists columns in the same order as
    ''' OpenRecordSelect and mDataTableInit, so keep all three aligned.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "ShipmentTypeId"
        Public Const ShipmentTypeId As String = "ShipmentTypeId"
        Public Const ShipmentTypeDescription As String = "ShipmentTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const ShipmentTypeCode As String = "ShipmentTypeCode"

        Public Const OpenRecordSelect As String = "SELECT  ShipmentTypeId, ShipmentTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, ShipmentTypeCode FROM [dbo].[ShipmentType]"

        Public Shared Function ToArray() As String()

            Return New String() {ShipmentTypeId, ShipmentTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, ShipmentTypeCode}

        End Function
    End Class

    ''' <summary>
    ''' Maps property names used in filter expressions to columns, with "ID" mapping to
    ''' ShipmentTypeId. Any property not listed throws NotSupportedException, and the
    ''' DISPLAY_FIELDNAME case matches only because its value equals the property name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Dim fieldName As String
        Select Case m.Name
            Case "ID"
                fieldName = "ShipmentTypeId"
            Case DISPLAY_FIELDNAME
                fieldName = DISPLAY_FIELDNAME
            Case "DeletedDate"
                fieldName = "DeletedDate"
            Case "CreatedDateTime"
                fieldName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                fieldName = "ConcurTimeStamp"
            Case "ShipmentTypeCode"
                fieldName = "ShipmentTypeCode"

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select


        Return fieldName

    End Function

End Class
