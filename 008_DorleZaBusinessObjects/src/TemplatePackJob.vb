Imports System.Text
Imports System.Data.Common
Imports System.ComponentModel
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' Represents a "TemplatePackJob" record.
''' MODIFY THIS CLASS IF YOU NEED DATA ACCESS CODE THAT IS NOT CREATABLE OR COMPATIBLE WITH THE CODESMITH TEMPLATES.
''' </summary>
''' <remarks>TemplatePackJob Business Class.  Inherits from BaseBusinessClass.</remarks>
<DataContract> _
Partial Public Class TemplatePackJob
    Inherits BaseBusinessClass

    ''' <summary>
    ''' The database table name
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[TemplatePackJob]"

    ''' <summary>
    ''' The name of the key display field in the lookup tables
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "TemplateGraderSetupId"

    ''' <summary>
    ''' Error message
    ''' </summary>
    Public Const ClassNameToText As String = "Template Pack Job"

    ''' <summary>
    ''' The retained reference to the TemplateGraderSetup record for the TemplateGraderSetupId Property
    ''' </summary>
    Private _templateGraderSetup As TemplateGraderSetup

    ''' <summary>
    ''' The retained reference to the Product record for the ProductId Property
    ''' </summary>
    Private _product As Product

    ''' <summary>
    ''' The retained reference to the LabelType record for the LabelTypeId Property
    ''' </summary>
    Private _labelType As LabelType

    ''' <summary>
    ''' The retained reference to the Grader record for the GraderId Property
    ''' </summary>
    Private _grader As Grader

    ''' <summary>
    ''' The retained reference to the PalletiseMode record for the PalletiseModeId Property
    ''' </summary>
    Private _palletiseMode As PalletiseMode

    ''' <summary>
    ''' The retained reference to the PalletType record for the PalletTypeId Property
    ''' </summary>
    Private _palletType As PalletType

    ''' <summary>
    ''' The retained reference to the CustomerGroup record for the CustomerGroupId Property
    ''' </summary>
    Private _customerGroup As CustomerGroup

    ''' <summary>
    ''' The retained reference to the PalletIndicator record for the PalletIndicatorId Property
    ''' </summary>
    Private _palletIndicator As PalletIndicator

    ''' <summary>
    ''' The retained reference to the PalletCardFormat record for the PalletCardFormatId Property
    ''' </summary>
    Private _palletCardFormat As PalletCardFormat

    ''' <summary>
    ''' The retained reference to the Market record for the MarketId Property
    ''' </summary>
    Private _market As Market

    ''' <summary>
    ''' The retained reference to the Pallet record for the PalletId Property
    ''' </summary>
    Private _pallet As Pallet

    Public SkipDbUniquesness As Boolean

#Region "Sql statements for Validate/Update/Insert"


    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region

#Region "Sql statements for List views"

    Private Const LIST_SQL As String = "SELECT TemplatePackJobId, TemplateGraderSetupId As [Template Grader Setup] FROM [dbo].[TemplatePackJob]"

    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY TemplateGraderSetupId"

#End Region

#Region "Filter class"

#Region "CreateInstanceOfFilterArguments"

    ''' <summary>
    ''' This class is used by the code-smith generated code only.  
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

#End Region

    ''' <summary>
    ''' This class is used to specify filtering when using the List functions.
    ''' Specify values for the filters required.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary> 
        ''' The primary key 
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' A filter that has not been set reads back as the default given here, such as
                ' 0, False or Date.MinValue. The operator argument does not affect what the
                ' getter reads.
                Return GetFilterValue(Of Integer)(TemplatePackJob.TABLE_NAME, FieldNames.TemplatePackJobId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TemplatePackJob.TABLE_NAME, FieldNames.TemplatePackJobId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property used to filter FK key TemplateGraderSetupId
        ''' </summary> 
        Public Property TemplateGraderSetupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TemplatePackJob.TABLE_NAME, TemplatePackJob.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TemplatePackJob.TABLE_NAME, TemplatePackJob.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property used to filter FK key ProductId
        ''' </summary> 
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TemplatePackJob.TABLE_NAME, FieldNames.ProductId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TemplatePackJob.TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property used to filter FK key LabelTypeId
        ''' </summary> 
        Public Property LabelTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TemplatePackJob.TABLE_NAME, FieldNames.LabelTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TemplatePackJob.TABLE_NAME, FieldNames.LabelTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets values measuring the deleted date.  In most case we are only interested records where the DeletedDate
        ''' is greater than today's date - the minimum that must be set in this field.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TemplatePackJob.TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TemplatePackJob.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TemplatePackJob.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Sets values measuring the created date time.  
        ''' </summary>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TemplatePackJob.TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TemplatePackJob.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TemplatePackJob.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Property specifying value to look for to compare against the ConcurTimeStamp field.
        ''' </summary> 
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TemplatePackJob.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TemplatePackJob.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property used to filter FK key GraderId
        ''' </summary> 
        Public Property GraderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TemplatePackJob.TABLE_NAME, FieldNames.GraderId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TemplatePackJob.TABLE_NAME, FieldNames.GraderId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property used to filter FK key PalletiseModeId
        ''' </summary> 
        Public Property PalletiseModeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TemplatePackJob.TABLE_NAME, FieldNames.PalletiseModeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TemplatePackJob.TABLE_NAME, FieldNames.PalletiseModeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property used to filter FK key PalletTypeId
        ''' </summary> 
        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TemplatePackJob.TABLE_NAME, FieldNames.PalletTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TemplatePackJob.TABLE_NAME, FieldNames.PalletTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property used to filter FK key CustomerGroupId
        ''' </summary> 
        Public Property CustomerGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TemplatePackJob.TABLE_NAME, FieldNames.CustomerGroupId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TemplatePackJob.TABLE_NAME, FieldNames.CustomerGroupId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property used to filter INT column TemplatePackJobColour
        ''' </summary> 
        Public Property TemplatePackJobColour(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TemplatePackJob.TABLE_NAME, FieldNames.TemplatePackJobColour, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TemplatePackJob.TABLE_NAME, FieldNames.TemplatePackJobColour, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property used to filter FK key PalletIndicatorId
        ''' </summary> 
        Public Property PalletIndicatorId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TemplatePackJob.TABLE_NAME, FieldNames.PalletIndicatorId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TemplatePackJob.TABLE_NAME, FieldNames.PalletIndicatorId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property used to filter BOOLEAN column PrintPalletCards
        ''' </summary> 
        Public Property PrintPalletCards(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TemplatePackJob.TABLE_NAME, FieldNames.PrintPalletCards, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TemplatePackJob.TABLE_NAME, FieldNames.PrintPalletCards, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property used to filter BOOLEAN column PrintPackLabels
        ''' </summary> 
        Public Property PrintPackLabels(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TemplatePackJob.TABLE_NAME, FieldNames.PrintPackLabels, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TemplatePackJob.TABLE_NAME, FieldNames.PrintPackLabels, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property used to filter FK key PalletCardFormatId
        ''' </summary> 
        Public Property PalletCardFormatId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TemplatePackJob.TABLE_NAME, FieldNames.PalletCardFormatId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TemplatePackJob.TABLE_NAME, FieldNames.PalletCardFormatId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property used to filter FK key MarketId
        ''' </summary> 
        Public Property MarketId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TemplatePackJob.TABLE_NAME, FieldNames.MarketId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TemplatePackJob.TABLE_NAME, FieldNames.MarketId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property used to filter BOOLEAN column PrintInnerLabels
        ''' </summary> 
        Public Property PrintInnerLabels(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TemplatePackJob.TABLE_NAME, FieldNames.PrintInnerLabels, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TemplatePackJob.TABLE_NAME, FieldNames.PrintInnerLabels, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property used to filter INT column InnerLabelQuantity
        ''' </summary> 
        Public Property InnerLabelQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TemplatePackJob.TABLE_NAME, FieldNames.InnerLabelQuantity, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TemplatePackJob.TABLE_NAME, FieldNames.InnerLabelQuantity, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property used to filter INT column SecondaryLabelTypeId
        ''' </summary> 
        Public Property SecondaryLabelTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TemplatePackJob.TABLE_NAME, FieldNames.SecondaryLabelTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TemplatePackJob.TABLE_NAME, FieldNames.SecondaryLabelTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property used to filter FK key PalletId
        ''' </summary> 
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TemplatePackJob.TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TemplatePackJob.TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property used to filter DECIMAL column DistancePerBin
        ''' </summary> 
        Public Property DistancePerBin(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TemplatePackJob.TABLE_NAME, FieldNames.DistancePerBin, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TemplatePackJob.TABLE_NAME, FieldNames.DistancePerBin, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property used to filter DECIMAL column Weight
        ''' </summary> 
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TemplatePackJob.TABLE_NAME, FieldNames.Weight, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TemplatePackJob.TABLE_NAME, FieldNames.Weight, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property used to filter BOOLEAN column PromptForPackQuantity
        ''' </summary> 
        Public Property PromptForPackQuantity(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TemplatePackJob.TABLE_NAME, FieldNames.PromptForPackQuantity, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TemplatePackJob.TABLE_NAME, FieldNames.PromptForPackQuantity, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property used to filter BOOLEAN column PromptForPalletType
        ''' </summary> 
        Public Property PromptForPalletType(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TemplatePackJob.TABLE_NAME, FieldNames.PromptForPalletType, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TemplatePackJob.TABLE_NAME, FieldNames.PromptForPalletType, DbType.Boolean, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' This constructor sets up any default filters.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            ' Every new FilterArguments starts with the default DeletedDate filter.
            ' ClearFilterParameters removes it when soft-deleted rows are wanted as well.
            AddDefaultDeletedDateParameter(TemplatePackJob.TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

#End Region

#Region "Field names"

    ''' <summary>
    ''' The field names of the TemplatePackJob table.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id and TemplatePackJobId name the same column. Id is for code that asks for the key
        ''' generically.
        ''' </summary>
        Public Const Id As String = "TemplatePackJobId"
        Public Const TemplatePackJobId As String = "TemplatePackJobId"
        Public Const TemplateGraderSetupId As String = "TemplateGraderSetupId"
        Public Const ProductId As String = "ProductId"
        Public Const LabelTypeId As String = "LabelTypeId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const GraderId As String = "GraderId"
        Public Const PalletiseModeId As String = "PalletiseModeId"
        Public Const PalletTypeId As String = "PalletTypeId"
        Public Const CustomerGroupId As String = "CustomerGroupId"
        Public Const TemplatePackJobColour As String = "TemplatePackJobColour"
        Public Const PalletIndicatorId As String = "PalletIndicatorId"
        Public Const PrintPalletCards As String = "PrintPalletCards"
        Public Const PrintPackLabels As String = "PrintPackLabels"
        Public Const PalletCardFormatId As String = "PalletCardFormatId"
        Public Const MarketId As String = "MarketId"
        Public Const PrintInnerLabels As String = "PrintInnerLabels"
        Public Const InnerLabelQuantity As String = "InnerLabelQuantity"
        Public Const SecondaryLabelTypeId As String = "SecondaryLabelTypeId"
        Public Const PalletId As String = "PalletId"
        Public Const DistancePerBin As String = "DistancePerBin"
        Public Const Weight As String = "Weight"
        Public Const PromptForPackQuantity As String = "PromptForPackQuantity"
        Public Const PromptForPalletType As String = "PromptForPalletType"
        ''' <summary>
        ''' The column list and order here match ToArray and GetOpenRecordSelect. Code that maps
        ''' rows by field list relies on the three staying the same.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  TemplatePackJobId, TemplateGraderSetupId, ProductId, LabelTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp, GraderId, PalletiseModeId, PalletTypeId, CustomerGroupId, TemplatePackJobColour, PalletIndicatorId, PrintPalletCards, PrintPackLabels, PalletCardFormatId, MarketId, PrintInnerLabels, InnerLabelQuantity, SecondaryLabelTypeId, PalletId, DistancePerBin, Weight, PromptForPackQuantity, PromptForPalletType FROM [dbo].[TemplatePackJob]"

        ''' <summary>
        ''' Returns all the field names as an array.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' InitDataRow and GetFieldNames use this list, so a column left out here is not
            ' initialised or selected through those paths.
            Return New String() {TemplatePackJobId, TemplateGraderSetupId, ProductId, LabelTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp, GraderId, PalletiseModeId, PalletTypeId, CustomerGroupId, TemplatePackJobColour, PalletIndicatorId, PrintPalletCards, PrintPackLabels, PalletCardFormatId, MarketId, PrintInnerLabels, InnerLabelQuantity, SecondaryLabelTypeId, PalletId, DistancePerBin, Weight, PromptForPackQuantity, PromptForPalletType}
        End Function
    End Class

#End Region


#Region "AutoComplete properties"

    ''' <summary>
    '''Return the name of any Static Select functions supported by the Object.  
    ''' </summary>
    ''' <param name="m"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        ' The "ID" case maps the generic key property to the key column. A name not listed
        ' here cannot be used in filter expressions.
        Select Case m.Name
            Case "ID" : Return FieldNames.TemplatePackJobId
            Case TemplatePackJob.DISPLAY_FIELDNAME : Return TemplatePackJob.DISPLAY_FIELDNAME
            Case "ProductId" : Return FieldNames.ProductId
            Case "LabelTypeId" : Return FieldNames.LabelTypeId
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case "GraderId" : Return FieldNames.GraderId
            Case "PalletiseModeId" : Return FieldNames.PalletiseModeId
            Case "PalletTypeId" : Return FieldNames.PalletTypeId
            Case "CustomerGroupId" : Return FieldNames.CustomerGroupId
            Case "TemplatePackJobColour" : Return FieldNames.TemplatePackJobColour
            Case "PalletIndicatorId" : Return FieldNames.PalletIndicatorId
            Case "PrintPalletCards" : Return FieldNames.PrintPalletCards
            Case "PrintPackLabels" : Return FieldNames.PrintPackLabels
            Case "PalletCardFormatId" : Return FieldNames.PalletCardFormatId
            Case "MarketId" : Return FieldNames.MarketId
            Case "PrintInnerLabels" : Return FieldNames.PrintInnerLabels
            Case "InnerLabelQuantity" : Return FieldNames.InnerLabelQuantity
            Case "SecondaryLabelTypeId" : Return FieldNames.SecondaryLabelTypeId
            Case "PalletId" : Return FieldNames.PalletId
            Case "DistancePerBin" : Return FieldNames.DistancePerBin
            Case "Weight" : Return FieldNames.Weight
            Case "PromptForPackQuantity" : Return FieldNames.PromptForPackQuantity
            Case "PromptForPalletType" : Return FieldNames.PromptForPalletType
        End Select

        ' Any property not mapped above reaches this line and throws, so a new filterable
        ' property needs a case.
        Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Function

#End Region


#Region "Overrides of BaseBusinessClass"

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property


#End Region

#Region "Class Properties"


#Region "To String"

    ''' <summary>
    ''' A String to represent a specific TemplatePackJob instance.
    ''' </summary>
    ''' <returns>A String that represents this instance.</returns>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

#End Region

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim result As New StringBuilder
            If result.Length > 0 Then result.Append(", ")
            ' The description is the grader setup key number, not its name. For example, setup
            ' 42 gives "42".
            result.Append(TemplateGraderSetupId.ToString)
            Return result.ToString
        End Get
    End Property

    ''' <summary>
    ''' TemplatePackJob objects are never found with FindMember - as it is an historic class - if we need to use FindMember in the future - then need to initialise the value in the constructor
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Returns PrimaryKeyFieldName.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.TemplatePackJobId
        End Get
    End Property

    ''' <summary>
    ''' Returns TemplatePackJobId For dropdown boxes.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.TemplatePackJobId
        End Get
    End Property

    ''' <summary>
    ''' Returns TemplatePackJob Name For dropdown boxes.
    ''' </summary>
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Returns the database table name.
    ''' </summary>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Determine if TemplatePackJob has been updated from DB. This should only be called on WinForms
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Provide clear access to the Object ID.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            ' A new or cleared row reports an ID of 0, the same value OpenRecord and
            ' RecordData treat as "no record".
            If IsDBNull(mDataRow(FieldNames.TemplatePackJobId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.TemplatePackJobId)
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull, so the getter above then returns
            ' 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.TemplatePackJobId) = DBNull.Value
            Else
                mDataRow(FieldNames.TemplatePackJobId) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' TemplateGraderSetupId identifying the template grader to which this belongs.
    ''' </summary>
    ''' <value>TemplateGraderSetupId as Integer</value>
    ''' <returns>TemplateGraderSetupId as Integer</returns>
    ''' <remarks></remarks>
    <DisplayName("Template Grader Setup"),
    Torvovia.Interfaces.RadListFilter(True, 0),
    UIHint("DDLTemplateGraderSetups"),
    Required(ErrorMessage:="Template Grader Setup is required"),
    Torvovia.Interfaces.RadPropertyKey(TemplatePackJob.TABLE_NAME, TemplatePackJob.DISPLAY_FIELDNAME)>
    Public Property TemplateGraderSetupId As Integer
        Get
            ' DISPLAY_FIELDNAME is also the TemplateGraderSetupId column name in the data row,
            ' in the SQL and in the parameters. Changing it renames the column in all of those
            ' places.
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    Public ReadOnly Property TemplateGraderSetup() As TemplateGraderSetup
        Get
            ' The referenced record is created once and then reused. It is opened again only
            ' when the key on this template no longer matches the loaded record's ID.
            If _templateGraderSetup Is Nothing Then
                _templateGraderSetup = New TemplateGraderSetup(mSysArgs, mDbTransaction)
                _templateGraderSetup.AddNew()
            End If

            With _templateGraderSetup
                If CInt(.ID) <> TemplateGraderSetupId Then
                    ' A key of -1 gives an empty new record instead of a database read,
                    ' because -1 is the "not set" value the column defaults use.
                    If TemplateGraderSetupId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult
                        result = .OpenRecord(TemplateGraderSetupId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The cache is cleared so that the next read tries again instead
                            ' of returning a half-loaded record. The With block still holds
                            ' its own reference, so ClassNameAsWords can still be read in the
                            ' message.
                            _templateGraderSetup = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _templateGraderSetup
        End Get
    End Property

    ''' <summary>
    ''' ProductId identifying the product which will be pre-populated.
    ''' </summary>
    ''' <value>ProductId as Integer</value>
    ''' <returns>ProductId as Integer</returns>
    ''' <remarks></remarks>
    <DisplayName("Product"),
    Torvovia.Interfaces.RadListFilter(True, 0),
    UIHint("DDLProducts"),
    Required(ErrorMessage:="Product is required"),
    Torvovia.Interfaces.RadPropertyKey(TemplatePackJob.TABLE_NAME, FieldNames.ProductId)>
    Public Property ProductId As Integer
        Get
            Return CInt(mDataRow(FieldNames.ProductId))
        End Get
        Set(Value As Integer)
            mDataRow(FieldNames.ProductId) = Value
        End Set
    End Property

    Public ReadOnly Property Product() As Product
        Get
            ' This uses the same caching and -1 rule as TemplateGraderSetup, keyed on
            ' ProductId.
            If _product Is Nothing Then
                _product = New Product(mSysArgs, mDbTransaction)
                _product.AddNew()
            End If

            With _product
                If CInt(.ID) <> ProductId Then
                    If ProductId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult
                        result = .OpenRecord(ProductId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _product = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _product
        End Get
    End Property

    ''' <summary>
    ''' LabelTypeId identifying the first label type to be used to label this product.
    ''' </summary>
    ''' <value>LabelTypeId as Integer</value>
    ''' <returns>LabelTypeId as Integer</returns>
    ''' <remarks></remarks>
    <DisplayName("Label Type"),
    Torvovia.Interfaces.RadListFilter(True, 0),
    UIHint("DDLLabelTypes"),
    Required(ErrorMessage:="Label Type is required"),
    Torvovia.Interfaces.RadPropertyKey(TemplatePackJob.TABLE_NAME, FieldNames.LabelTypeId)>
    Public Property LabelTypeId As Integer
        Get
            Return CInt(mDataRow(FieldNames.LabelTypeId))
        End Get
        Set(Value As Integer)
            mDataRow(FieldNames.LabelTypeId) = Value
        End Set
    End Property

    Public ReadOnly Property LabelType() As LabelType
        Get
            ' This uses the same caching and -1 rule, keyed on LabelTypeId. AddNew sets that
            ' key to 0, not -1, so a new template opens record 0 here.
            If _labelType Is Nothing Then
                _labelType = New LabelType(mSysArgs, mDbTransaction)
                _labelType.AddNew()
            End If

            With _labelType
                If CInt(.ID) <> LabelTypeId Then
                    If LabelTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult
                        result = .OpenRecord(LabelTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _labelType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _labelType
        End Get
    End Property

    ''' <summary>
    ''' DeletedDate Stores the date this object was deleted
    ''' </summary>
    ''' <value>DeletedDate as Date</value>
    ''' <returns>DeletedDate as Date</returns>
    ''' <remarks>Stores the date this object was deleted</remarks>
    <DisplayName("Deleted Date"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
    Torvovia.Interfaces.RadPropertyKey(TemplatePackJob.TABLE_NAME, FieldNames.DeletedDate)>
    Public Property DeletedDate As Date
        Get
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(Value As Date)
            ' Date.MinValue is stored as the "not deleted" value. Any other value marks the
            ' object as deleted straight away, before it is saved.
            If Value = Date.MinValue Then
                Value = Constants.EmptyDateValue
            End If
            Me.RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    ''' <summary>
    ''' CreatedDateTime Get the time this was added.
    ''' </summary>
    ''' <value>CreatedDateTime as Date</value>
    ''' <returns>CreatedDateTime as Date</returns>
    ''' <remarks>Get the time this was added.</remarks>
    <DisplayName("Created Date Time"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
    Torvovia.Interfaces.RadPropertyKey(TemplatePackJob.TABLE_NAME, FieldNames.CreatedDateTime)>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' The column has no default, so a row that has not been loaded returns
            ' Date.MinValue instead of failing the cast.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Date.MinValue
            Else
                Return CDate(mDataRow(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

    ''' <summary>
    ''' ConcurTimeStamp
    ''' </summary>
    ''' <value>ConcurTimeStamp as Byte[]</value>
    ''' <returns>ConcurTimeStamp as Byte[]</returns>
    ''' <remarks></remarks>
    <DisplayName("Concur Time Stamp"),
    UIHint("HiddenInput"), Torvovia.Interfaces.RadPropertyKey(TemplatePackJob.TABLE_NAME, FieldNames.ConcurTimeStamp)>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Nothing is returned when no timestamp has been loaded. On an update, that value
            ' is what is sent to the WHERE clause.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    ''' <summary>
    ''' GraderId identifying the grader to which this belongs.
    ''' </summary>
    ''' <value>GraderId as Integer</value>
    ''' <returns>GraderId as Integer</returns>
    ''' <remarks></remarks>
    <DisplayName("Grader"),
    Torvovia.Interfaces.RadListFilter(True, 0),
    UIHint("DDLGraders"),
    Required(ErrorMessage:="Grader is required"),
    Torvovia.Interfaces.RadPropertyKey(TemplatePackJob.TABLE_NAME, FieldNames.GraderId)>
    Public Property GraderId As Integer
        Get
            Return CInt(mDataRow(FieldNames.GraderId))
        End Get
        Set(Value As Integer)
            mDataRow(FieldNames.GraderId) = Value
        End Set
    End Property

    Public ReadOnly Property Grader() As Grader
        Get
            ' This uses the same caching and -1 rule, keyed on GraderId.
            If _grader Is Nothing Then
                _grader = New Grader(mSysArgs, mDbTransaction)
                _grader.AddNew()
            End If

            With _grader
                If CInt(.ID) <> GraderId Then
                    If GraderId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult
                        result = .OpenRecord(GraderId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _grader = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _grader
        End Get
    End Property

    ''' <summary>
    ''' PalletiseModeId identifying the palletise mode used by the grader.
    ''' </summary>
    ''' <value>PalletiseModeId as Integer</value>
    ''' <returns>PalletiseModeId as Integer</returns>
    ''' <remarks></remarks>
    <DisplayName("Palletise Mode"),
    Torvovia.Interfaces.RadListFilter(True, 0),
    UIHint("DDLPalletiseModes"),
    Required(ErrorMessage:="Palletise Mode is required"),
    Torvovia.Interfaces.RadPropertyKey(TemplatePackJob.TABLE_NAME, FieldNames.PalletiseModeId)>
    Public Property PalletiseModeId As Integer
        Get
            Return CInt(mDataRow(FieldNames.PalletiseModeId))
        End Get
        Set(Value As Integer)
            mDataRow(FieldNames.PalletiseModeId) = Value
        End Set
    End Property

    Public ReadOnly Property PalletiseMode() As PalletiseMode
        Get
            ' This uses the same caching and -1 rule, keyed on PalletiseModeId.
            If _palletiseMode Is Nothing Then
                _palletiseMode = New PalletiseMode(mSysArgs, mDbTransaction)
                _palletiseMode.AddNew()
            End If

            With _palletiseMode
                If CInt(.ID) <> PalletiseModeId Then
                    If PalletiseModeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult
                        result = .OpenRecord(PalletiseModeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _palletiseMode = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _palletiseMode
        End Get
    End Property

    ''' <summary>
    ''' PalletTypeId identifying the pallet type to be used to box the fruit.
    ''' </summary>
    ''' <value>PalletTypeId as Integer</value>
    ''' <returns>PalletTypeId as Integer</returns>
    ''' <remarks></remarks>
    <DisplayName("Pallet Type"),
    Torvovia.Interfaces.RadListFilter(True, 0),
    UIHint("DDLPalletTypes"),
    Required(ErrorMessage:="Pallet Type is required"),
    Torvovia.Interfaces.RadPropertyKey(TemplatePackJob.TABLE_NAME, FieldNames.PalletTypeId)>
    Public Property PalletTypeId As Integer
        Get
            Return CInt(mDataRow(FieldNames.PalletTypeId))
        End Get
        Set(Value As Integer)
            mDataRow(FieldNames.PalletTypeId) = Value
        End Set
    End Property

    Public ReadOnly Property PalletType() As PalletType
        Get
            ' This uses the same caching and -1 rule, keyed on PalletTypeId.
            If _palletType Is Nothing Then
                _palletType = New PalletType(mSysArgs, mDbTransaction)
                _palletType.AddNew()
            End If

            With _palletType
                If CInt(.ID) <> PalletTypeId Then
                    If PalletTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult
                        result = .OpenRecord(PalletTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _palletType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _palletType
        End Get
    End Property

    ''' <summary>
    ''' CustomerGroupId identifying the customer to which this product is to be sold.
    ''' </summary>
    ''' <value>CustomerGroupId as Integer</value>
    ''' <returns>CustomerGroupId as Integer</returns>
    ''' <remarks></remarks>
    <DisplayName("Customer Group"),
    Torvovia.Interfaces.RadListFilter(True, 0),
    UIHint("DDLCustomerGroups"),
    Required(ErrorMessage:="Customer Group is required"),
    Torvovia.Interfaces.RadPropertyKey(TemplatePackJob.TABLE_NAME, FieldNames.CustomerGroupId)>
    Public Property CustomerGroupId As Integer
        Get
            Return CInt(mDataRow(FieldNames.CustomerGroupId))
        End Get
        Set(Value As Integer)
            mDataRow(FieldNames.CustomerGroupId) = Value
        End Set
    End Property

    Public ReadOnly Property CustomerGroup() As CustomerGroup
        Get
            ' This uses the same caching and -1 rule, keyed on CustomerGroupId.
            If _customerGroup Is Nothing Then
                _customerGroup = New CustomerGroup(mSysArgs, mDbTransaction)
                _customerGroup.AddNew()
            End If

            With _customerGroup
                If CInt(.ID) <> CustomerGroupId Then
                    If CustomerGroupId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult
                        result = .OpenRecord(CustomerGroupId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _customerGroup = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _customerGroup
        End Get
    End Property

    ''' <summary>
    ''' TemplatePackJobColour
    ''' </summary>
    ''' <value>TemplatePackJobColour as Integer</value>
    ''' <returns>TemplatePackJobColour as Integer</returns>
    ''' <remarks></remarks>
    <DisplayName("Colour"),
    Required(ErrorMessage:="Colour is required"),
    Torvovia.Interfaces.RadPropertyKey(TemplatePackJob.TABLE_NAME, FieldNames.TemplatePackJobColour)>
    Public Property TemplatePackJobColour As Integer
        Get
            Return CInt(mDataRow(FieldNames.TemplatePackJobColour))
        End Get
        Set(Value As Integer)
            mDataRow(FieldNames.TemplatePackJobColour) = Value
        End Set
    End Property

    ''' <summary>
    ''' PalletIndicatorId identifying the pallet indicator.
    ''' </summary>
    ''' <value>PalletIndicatorId as Integer</value>
    ''' <returns>PalletIndicatorId as Integer</returns>
    ''' <remarks></remarks>
    <DisplayName("Pallet Indicator"),
    Torvovia.Interfaces.RadListFilter(True, 0),
    UIHint("DDLPalletIndicators"),
    Required(ErrorMessage:="Pallet Indicator is required"),
    Torvovia.Interfaces.RadPropertyKey(TemplatePackJob.TABLE_NAME, FieldNames.PalletIndicatorId)>
    Public Property PalletIndicatorId As Integer
        Get
            Return CInt(mDataRow(FieldNames.PalletIndicatorId))
        End Get
        Set(Value As Integer)
            mDataRow(FieldNames.PalletIndicatorId) = Value
        End Set
    End Property

    Public ReadOnly Property PalletIndicator() As PalletIndicator
        Get
            ' This uses the same caching and -1 rule, keyed on PalletIndicatorId.
            If _palletIndicator Is Nothing Then
                _palletIndicator = New PalletIndicator(mSysArgs, mDbTransaction)
                _palletIndicator.AddNew()
            End If

            With _palletIndicator
                If CInt(.ID) <> PalletIndicatorId Then
                    If PalletIndicatorId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult
                        result = .OpenRecord(PalletIndicatorId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _palletIndicator = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _palletIndicator
        End Get
    End Property

    ''' <summary>
    ''' PrintPalletCards
    ''' </summary>
    ''' <value>PrintPalletCards as Boolean</value>
    ''' <returns>PrintPalletCards as Boolean</returns>
    ''' <remarks></remarks>
    <DisplayName("Print Pallet Cards"),
    UIHint("CheckBox"),
    Torvovia.Interfaces.RadPropertyKey(TemplatePackJob.TABLE_NAME, FieldNames.PrintPalletCards)>
    Public Property PrintPalletCards As Boolean
        Get
            Return CBool(mDataRow(FieldNames.PrintPalletCards))
        End Get
        Set(Value As Boolean)
            mDataRow(FieldNames.PrintPalletCards) = Value
        End Set
    End Property

    ''' <summary>
    ''' PrintPackLabels
    ''' </summary>
    ''' <value>PrintPackLabels as Boolean</value>
    ''' <returns>PrintPackLabels as Boolean</returns>
    ''' <remarks></remarks>
    <DisplayName("Print Pack Labels"),
    UIHint("CheckBox"),
    Torvovia.Interfaces.RadPropertyKey(TemplatePackJob.TABLE_NAME, FieldNames.PrintPackLabels)>
    Public Property PrintPackLabels As Boolean
        Get
            Return CBool(mDataRow(FieldNames.PrintPackLabels))
        End Get
        Set(Value As Boolean)
            mDataRow(FieldNames.PrintPackLabels) = Value
        End Set
    End Property

    ''' <summary>
    ''' PalletCardFormatId identifying the format of the catering pallet cards to be used to box this template.
    ''' </summary>
    ''' <value>PalletCardFormatId as Integer</value>
    ''' <returns>PalletCardFormatId as Integer</returns>
    ''' <remarks></remarks>
    <DisplayName("Pallet Card Format"),
    Torvovia.Interfaces.RadListFilter(True, 0),
    UIHint("DDLPalletCardFormats"),
    Required(ErrorMessage:="Pallet Card Format is required"),
    Torvovia.Interfaces.RadPropertyKey(TemplatePackJob.TABLE_NAME, FieldNames.PalletCardFormatId)>
    Public Property PalletCardFormatId As Integer
        Get
            Return CInt(mDataRow(FieldNames.PalletCardFormatId))
        End Get
        Set(Value As Integer)
            mDataRow(FieldNames.PalletCardFormatId) = Value
        End Set
    End Property

    Public ReadOnly Property PalletCardFormat() As PalletCardFormat
        Get
            ' This uses the same caching and -1 rule, keyed on PalletCardFormatId.
            If _palletCardFormat Is Nothing Then
                _palletCardFormat = New PalletCardFormat(mSysArgs, mDbTransaction)
                _palletCardFormat.AddNew()
            End If

            With _palletCardFormat
                If CInt(.ID) <> PalletCardFormatId Then
                    If PalletCardFormatId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult
                        result = .OpenRecord(PalletCardFormatId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _palletCardFormat = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _palletCardFormat
        End Get
    End Property

    ''' <summary>
    ''' MarketId identifying the market to which this product is to be sold.
    ''' </summary>
    ''' <value>MarketId as Integer</value>
    ''' <returns>MarketId as Integer</returns>
    ''' <remarks></remarks>
    <DisplayName("Market"),
    Torvovia.Interfaces.RadListFilter(True, 0),
    UIHint("DDLMarkets"),
    Required(ErrorMessage:="Market is required"),
    Torvovia.Interfaces.RadPropertyKey(TemplatePackJob.TABLE_NAME, FieldNames.MarketId)>
    Public Property MarketId As Integer
        Get
            Return CInt(mDataRow(FieldNames.MarketId))
        End Get
        Set(Value As Integer)
            mDataRow(FieldNames.MarketId) = Value
        End Set
    End Property

    Public ReadOnly Property Market() As Market
        Get
            ' This uses the same caching and -1 rule, keyed on MarketId.
            If _market Is Nothing Then
                _market = New Market(mSysArgs, mDbTransaction)
                _market.AddNew()
            End If

            With _market
                If CInt(.ID) <> MarketId Then
                    If MarketId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult
                        result = .OpenRecord(MarketId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _market = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _market
        End Get
    End Property

    ''' <summary>
    ''' PrintInnerLabels
    ''' </summary>
    ''' <value>PrintInnerLabels as Boolean</value>
    ''' <returns>PrintInnerLabels as Boolean</returns>
    ''' <remarks></remarks>
    <DisplayName("Print Inner Labels"),
    UIHint("CheckBox"),
    Torvovia.Interfaces.RadPropertyKey(TemplatePackJob.TABLE_NAME, FieldNames.PrintInnerLabels)>
    Public Property PrintInnerLabels As Boolean
        Get
            Return CBool(mDataRow(FieldNames.PrintInnerLabels))
        End Get
        Set(Value As Boolean)
            mDataRow(FieldNames.PrintInnerLabels) = Value
        End Set
    End Property

    ''' <summary>
    ''' InnerLabelQuantity
    ''' </summary>
    ''' <value>InnerLabelQuantity as Integer</value>
    ''' <returns>InnerLabelQuantity as Integer</returns>
    ''' <remarks></remarks>
    <DisplayName("Inner Label Quantity"),
    Required(ErrorMessage:="Inner Label Quantity is required"),
    Torvovia.Interfaces.RadPropertyKey(TemplatePackJob.TABLE_NAME, FieldNames.InnerLabelQuantity)>
    Public Property InnerLabelQuantity As Integer
        Get
            Return CInt(mDataRow(FieldNames.InnerLabelQuantity))
        End Get
        Set(Value As Integer)
            mDataRow(FieldNames.InnerLabelQuantity) = Value
        End Set
    End Property

    ''' <summary>
    ''' SecondaryLabelTypeId
    ''' </summary>
    ''' <value>SecondaryLabelTypeId as Integer</value>
    ''' <returns>SecondaryLabelTypeId as Integer</returns>
    ''' <remarks></remarks>
    <DisplayName("Secondary Label Type"),
    Required(ErrorMessage:="Secondary Label Type is required"),
    Torvovia.Interfaces.RadPropertyKey(TemplatePackJob.TABLE_NAME, FieldNames.SecondaryLabelTypeId)>
    Public Property SecondaryLabelTypeId As Integer
        Get
            Return CInt(mDataRow(FieldNames.SecondaryLabelTypeId))
        End Get
        Set(Value As Integer)
            mDataRow(FieldNames.SecondaryLabelTypeId) = Value
        End Set
    End Property

    ''' <summary>
    ''' PalletId (optional) used to identify a pallet to palletise this product.
    ''' </summary>
    ''' <value>PalletId as Integer</value>
    ''' <returns>PalletId as Integer</returns>
    ''' <remarks></remarks>
    <DisplayName("Pallet"),
    Torvovia.Interfaces.RadListFilter(True, 0),
    UIHint("DDLPallets"),
    Required(ErrorMessage:="Pallet is required"),
    Torvovia.Interfaces.RadPropertyKey(TemplatePackJob.TABLE_NAME, FieldNames.PalletId)>
    Public Property PalletId As Integer
        Get
            Return CInt(mDataRow(FieldNames.PalletId))
        End Get
        Set(Value As Integer)
            mDataRow(FieldNames.PalletId) = Value
        End Set
    End Property

    Public ReadOnly Property Pallet() As Pallet
        Get
            ' This uses the same caching and -1 rule, keyed on PalletId.
            If _pallet Is Nothing Then
                _pallet = New Pallet(mSysArgs, mDbTransaction)
                _pallet.AddNew()
            End If

            With _pallet
                If CInt(.ID) <> PalletId Then
                    If PalletId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult
                        result = .OpenRecord(PalletId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _pallet = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _pallet
        End Get
    End Property

    ''' <summary>
    ''' DistancePerBin
    ''' </summary>
    ''' <value>DistancePerBin as Decimal</value>
    ''' <returns>DistancePerBin as Decimal</returns>
    ''' <remarks></remarks>
    <DisplayName("Distance Per Bin"),
    StringLength(12),
    Required(ErrorMessage:="Distance Per Bin is required"),
    Torvovia.Interfaces.RadPropertyKey(TemplatePackJob.TABLE_NAME, FieldNames.DistancePerBin)>
    Public Property DistancePerBin As Decimal
        Get
            Return CDec(mDataRow(FieldNames.DistancePerBin))
        End Get
        Set(Value As Decimal)
            mDataRow(FieldNames.DistancePerBin) = Value
        End Set
    End Property

    ''' <summary>
    ''' Weight
    ''' </summary>
    ''' <value>Weight as Decimal</value>
    ''' <returns>Weight as Decimal</returns>
    ''' <remarks></remarks>
    <DisplayName("Weight"),
    StringLength(12),
    Required(ErrorMessage:="Weight is required"),
    Torvovia.Interfaces.RadPropertyKey(TemplatePackJob.TABLE_NAME, FieldNames.Weight)>
    Public Property Weight As Decimal
        Get
            Return CDec(mDataRow(FieldNames.Weight))
        End Get
        Set(Value As Decimal)
            mDataRow(FieldNames.Weight) = Value
        End Set
    End Property

    ''' <summary>
    ''' PromptForPackQuantity
    ''' </summary>
    ''' <value>PromptForPackQuantity as Boolean</value>
    ''' <returns>PromptForPackQuantity as Boolean</returns>
    ''' <remarks></remarks>
    <DisplayName("Prompt For Pack Quantity"),
    UIHint("CheckBox"),
    Torvovia.Interfaces.RadPropertyKey(TemplatePackJob.TABLE_NAME, FieldNames.PromptForPackQuantity)>
    Public Property PromptForPackQuantity As Boolean
        Get
            Return CBool(mDataRow(FieldNames.PromptForPackQuantity))
        End Get
        Set(Value As Boolean)
            mDataRow(FieldNames.PromptForPackQuantity) = Value
        End Set
    End Property

    ''' <summary>
    ''' PromptForPalletType
    ''' </summary>
    ''' <value>PromptForPalletType as Boolean</value>
    ''' <returns>PromptForPalletType as Boolean</returns>
    ''' <remarks></remarks>
    <DisplayName("Prompt For Pallet Type"),
    UIHint("CheckBox"),
    Torvovia.Interfaces.RadPropertyKey(TemplatePackJob.TABLE_NAME, FieldNames.PromptForPalletType)>
    Public Property PromptForPalletType As Boolean
        Get
            Return CBool(mDataRow(FieldNames.PromptForPalletType))
        End Get
        Set(Value As Boolean)
            mDataRow(FieldNames.PromptForPalletType) = Value
        End Set
    End Property

#End Region

#Region "Class Methods"

#Region "Create"

    ''' <summary>
    ''' This method is used to create an "empty" record in the dataTable.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub AddNew()
        mbIsNew = True
        'Set all values to the default
        OldId = 0
        RecordIsDeleted = False
        ' The fresh row starts from the defaults set in mDataTableInit, and the assignments
        ' below then override some of them.
        mDataRow = CreateDataRow()
        ' The client's Now is held in the row, but CreatedDateTime is not among the INSERT
        ' columns, so this value is never written to the table.
        mDataRow(FieldNames.CreatedDateTime) = Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
        ' Product and label type are set to 0, not the column default of -1, so ValidateRecord
        ' reports them until the user picks values.
        ProductId = 0
        LabelTypeId = 0
        ' These four are set to -1 so that the lookup properties treat them as not yet chosen.
        ' For TemplatePackJobColour, -1 replaces a column default of 0.
        PalletiseModeId = -1
        PalletTypeId = -1
        TemplatePackJobColour = -1
        PalletIndicatorId = -1
    End Sub

    ''' <summary>
    ''' This method takes the current record and prepares it for inserting as a new record.
    ''' </summary>
    ''' <remarks>This is typically done after loading a 'prototype' record - and then inserting a new record based on its values.</remarks>
    Public Overrides Sub Clone()
        'Reset all values to create a clone of the original record
        mbIsNew = True
        ' With the key reset and mbIsNew set, the next SaveRecord inserts a new row that has
        ' all the other copied values. That includes DeletedDate and PalletCardFormatId.
        OldId = 0
        mDataRow(FieldNames.TemplatePackJobId) = 0
    End Sub

    ''' <summary>
    ''' Determines if a record exists based on the passed FilterArguments.
    ''' </summary>
    ''' <param name="filterArgs">This is a class whose fields define the search criteria.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Determines if a record already exists in the database.
    ''' </summary>
    ''' <param name="value">The value of the primary key.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull key is reported as not existing. Any other value goes through CInt and must
        ' be numeric.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region

#Region "DataRow and Data Manipulation Members"

    ''' <summary>
    ''' The DataRow object given to it.  
    ''' </summary>
    ''' <param name="dataRow">The DataRow object to initialise.</param>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance supplies a fresh row with this class's column defaults, and
        ' that row is the template used to fill the given row field by field.
        Dim myData As New TemplatePackJob(mSysArgs, mDbTransaction)

        Dim myTemplateDataRow As DataRow = myData.mDataTable.NewRow
        'Call the common routine
        InitDataRow(dataRow, myTemplateDataRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    '''Lookup an Id from a supplied pack job Template.  Can be used to verify existence. 
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


#End Region

#Region "Validate, Save, Open and Delete functions"

    ''' <summary>
    ''' Return array of field names for use in building select lists.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Opens the record represented by the specified ID.
    ''' </summary>
    ''' <param name="value">The ID value of the record to open.</param>
    ''' <returns>A MethodResult class containing the outcome of the operation.</returns>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' A key of 0, which CInt also returns for Nothing, fails here without a query.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    '''  Populate the Object with the data specified by the filterArgs parameters.
    ''' </summary>
    ''' <remarks>All of the defined fields can be used to search for the required record.</remarks>
    ''' <returns></returns>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' This procedure saves the current record to the database.
    ''' </summary>
    ''' <returns>A MethodResult class containing the outcome of the operation and if successful, the Id of the record saved.</returns>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' This procedure saves the current record to the database.
    ''' </summary>
    ''' <returns>A MethodResult class containing the outcome of the operation and if successful, the ID of the record saved.</returns>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim myResult As IMethodResult = New MethodResult
        Dim mySoftAction As IObjectEvents.zalbeRexAction
        Dim errors As List(Of IValidateRecordResult)

        If mbIsNew Then
            mySoftAction = IObjectEvents.zalbeRexAction.Insert
        Else
            mySoftAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' Web clients save through DalvaVanProvider and return straight away, so none of the
        ' validation, concurrency or audit steps below run for them. Any failure on that path
        ' is reported as FailedNotFound.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClientLocal, ISystemArguments.ClientTypeIndex.WebClientAzure
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, myResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(mySoftAction, ID)
                    myResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.FailedNotFound
                End If
                Return myResult
            Case Else

        End Select

        ' This is cleared first so that it is True only when the UPDATE below finds the row
        ' already changed.
        ReOpenRequired = False

        'Make sure the record is valid.  If not - return the error.      
        errors = ValidateRecord()

        'Business rules that must be validated by querying the database should be validated next, these include:
        ValidateRecordUsingDatabase(errors)

        ' Field rules and the timestamp check are both collected before anything is written.
        ' Any error at all stops the save, and nothing is sent to the database.
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' A record with no changes reports success without a database round trip. In that case
        ' no audit entry is written and no event is broadcast.
        If Me.HasChanges = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        Try

            Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' A result of zero rows means the UPDATE's WHERE on key and timestamp matched
            ' nothing. ReOpenRequired then tells the caller to reload before trying again.
            Dim i As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

            'If the update fails, then someone else has updated the dataTable, and we need to tell the user.
            If i = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.FailedDataConcurrencyError)
            End If

            'Update the ID if adding a new Order.
            If mbIsNew Then
                ' Only inserts receive a new key. Updates keep theirs, because ReturnId is
                ' simply the WhereId sent in.
                mDataRow(FieldNames.TemplatePackJobId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If

            'Get a copy of the timestamp if there is one.
            If FieldNames.ConcurTimeStamp.Length > 0 Then
                ' The timestamp the server returns replaces the old one. Without it, the next
                ' update from this same object would fail its concurrency check.
                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            End If

            ' The audit entry is written before AcceptChanges, while the row still holds both
            ' its original and its current values.
            SaveRecordAudit(mySoftAction)

            'Save the new values - as the  update is complete
            mDataRow.AcceptChanges()

            If broadCastEvents Then
                Broadcast(mySoftAction, ID)
            End If

            ' OldId is moved to the saved key so that later updates target this row. mbIsNew
            ' is cleared so that the next save becomes an UPDATE.
            OldId = ID   'Now its been written to file - need to update the OldId
            mbIsNew = False
            myResult.Result = IMethodResult.MethodResultStatus.Successful

        Catch ex As Exception
            ' On an exception mbIsNew and OldId keep their earlier values, so a retry runs the
            ' same INSERT or UPDATE again.
            myResult = New MethodResult("Error Saving Template Pack Job", ex)
        End Try

        Return myResult

    End Function

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        ' Only web clients save checked-list data through DalvaVanProvider, and they return
        ' straight away.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClientLocal, ISystemArguments.ClientTypeIndex.WebClientAzure
                Dim listResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, listResult.ErrorMessage) Then
                    listResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    listResult.Result = IMethodResult.MethodResultStatus.FailedNotFound
                End If
                Return listResult
            Case Else

        End Select

        Dim parentValue As Int32 = CInt(parentId)
        Dim filterArgs As FilterArguments

        Dim myResult As IMethodResult

        filterArgs = New FilterArguments

        Dim i As Int32

        For i = 0 To checkedValues.Length - 1
            Dim checkedValue As Int32 = CInt(checkedValues(i))
            With filterArgs
                .ClearFilterParameters()
            End With
            'Check if the combination has already been saved.
            If Not RecordExists(filterArgs) Then
                AddNew()
                myResult = SaveRecord(False)
                If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return myResult

            End If

        Next

        For i = 0 To unCheckedValues.Length - 1
            Dim uncheckedValue As Int32 = CInt(unCheckedValues(i))
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = uncheckedValue
            End With
            'Check if the combination has already been saved.
            If RecordExists(filterArgs) Then
                EnforceDelete = True
                myResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return myResult

            End If

        Next

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function


    ''' <summary>
    ''' Private class method to determine if any of the fields have been changed.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' This method calls either 'CreateInsertDbCommand', 'CreateUpdateDbCommand' depending
    ''' or uses the mDataRowState to determine which function to call.
    ''' </summary>
    ''' <param name="myDb">The Database object to contain connection required to perform the DBCommand</param>
    ''' <param name="bIsInsert">If TRUE then create a DBCommand to do an INSERT otherwise create a DBCommand to do an UPDATE.</param>
    ''' <returns>A DBCommand object that will be used to make the database update.</returns>
    ''' <remarks></remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand

        ' The choice of SQL depends on mbIsNew, while the parameter directions depend on
        ' bIsInsert. SaveRecord passes mbIsNew for bIsInsert, which keeps the two in step.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' This method creates the DBCommand to perform an INSERT in the database.
    ''' </summary>
    ''' <param name="myDb">The Database object to contain connection required to perform the DBCommand</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand

        'Build the SQL statement.
        Dim sql As New StringBuilder
        sql.Append("INSERT INTO [dbo].[TemplatePackJob](")
        ' The column name here comes from DISPLAY_FIELDNAME, while its @ parameter below is
        ' written out in full. The two must stay equal.
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", ProductId")
        sql.Append(", LabelTypeId")
        sql.Append(", DeletedDate")
        sql.Append(", GraderId")
        sql.Append(", PalletiseModeId")
        sql.Append(", PalletTypeId")
        sql.Append(", CustomerGroupId")
        sql.Append(", TemplatePackJobColour")
        sql.Append(", PalletIndicatorId")
        sql.Append(", PrintPalletCards")
        sql.Append(", PrintPackLabels")
        sql.Append(", PalletCardFormatId")
        sql.Append(", MarketId")
        sql.Append(", PrintInnerLabels")
        sql.Append(", InnerLabelQuantity")
        sql.Append(", SecondaryLabelTypeId")
        sql.Append(", PalletId")
        sql.Append(", DistancePerBin")
        sql.Append(", Weight")
        sql.Append(", PromptForPackQuantity")
        sql.Append(", PromptForPalletType")
        sql.Append(") VALUES(")
        sql.Append(" @TemplateGraderSetupId")
        sql.Append(", @ProductId")
        sql.Append(", @LabelTypeId")
        sql.Append(", @DeletedDate")
        sql.Append(", @GraderId")
        sql.Append(", @PalletiseModeId")
        sql.Append(", @PalletTypeId")
        sql.Append(", @CustomerGroupId")
        sql.Append(", @TemplatePackJobColour")
        sql.Append(", @PalletIndicatorId")
        sql.Append(", @PrintPalletCards")
        sql.Append(", @PrintPackLabels")
        sql.Append(", @PalletCardFormatId")
        sql.Append(", @MarketId")
        sql.Append(", @PrintInnerLabels")
        sql.Append(", @InnerLabelQuantity")
        sql.Append(", @SecondaryLabelTypeId")
        sql.Append(", @PalletId")
        sql.Append(", @DistancePerBin")
        sql.Append(", @Weight")
        sql.Append(", @PromptForPackQuantity")
        sql.Append(", @PromptForPalletType")
        ' SCOPE_IDENTITY returns the identity created in this same statement batch and scope,
        ' so rows inserted elsewhere cannot be picked up. The server generates the new
        ' ConcurTimeStamp, and it is read back here so that the next update can match on it.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TemplatePackJob] WHERE TemplatePackJobId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sql.ToString)

    End Function

    ''' <summary>
    ''' This method creates the DBCommand to perform an UPDATE in the database.
    ''' </summary>
    ''' <param name="myDb">The Database object to contain connection required to perform the DBCommand</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        'Build the SQL statement.
        Dim sql As New StringBuilder

        sql.Append("UPDATE [dbo].[TemplatePackJob] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        ' This is the optimistic concurrency check. The row is changed only when both its key
        ' and its ConcurTimeStamp still match what was loaded. If another user saved in
        ' between, the UPDATE touches no row and SaveRecord reports a concurrency error.
        sql.Append(" WHERE TemplatePackJobId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TemplatePackJob] WHERE TemplatePackJobId=@WhereId")

        Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString)

        ' The UPDATE targets OldId, the key the row was loaded or last saved with, and not the
        ' current ID value. This is why SaveRecord and RecordData keep OldId up to date.
        myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)

        Return dbCommand

    End Function

    ''' <summary>
    ''' This method adds the parameters to perform the DBCommand.  For CreateInsertDbCommand and CreateUpdateDbCommand - it adds parameters common to both statements
    ''' </summary>
    ''' <param name="myDb">The Database object that will be used to perform the DBCommand</param>
    ''' <param name="myDbCommand">The DBCommand object to have the parameters added to.</param>
    ''' <param name="bIsInsert">A Boolean value. If TRUE then perform an INSERT otherwise perform an UPDATE.</param>
    ''' <remarks></remarks>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' The parameter names come from the field-name constants and have to match the @names
        ' written in CreateInsertDbCommand and in SaveRecordUpdateSQLGet. DISPLAY_FIELDNAME
        ' supplies the @TemplateGraderSetupId name here.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, TemplateGraderSetupId)
        myDb.AddInParameter(myDbCommand, FieldNames.ProductId, DbType.Int32, ProductId)
        myDb.AddInParameter(myDbCommand, FieldNames.LabelTypeId, DbType.Int32, LabelTypeId)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.GraderId, DbType.Int32, GraderId)
        myDb.AddInParameter(myDbCommand, FieldNames.PalletiseModeId, DbType.Int32, PalletiseModeId)
        myDb.AddInParameter(myDbCommand, FieldNames.PalletTypeId, DbType.Int32, PalletTypeId)
        myDb.AddInParameter(myDbCommand, FieldNames.CustomerGroupId, DbType.Int32, CustomerGroupId)
        myDb.AddInParameter(myDbCommand, FieldNames.TemplatePackJobColour, DbType.Int32, TemplatePackJobColour)
        myDb.AddInParameter(myDbCommand, FieldNames.PalletIndicatorId, DbType.Int32, PalletIndicatorId)
        myDb.AddInParameter(myDbCommand, FieldNames.PrintPalletCards, DbType.Boolean, PrintPalletCards)
        myDb.AddInParameter(myDbCommand, FieldNames.PrintPackLabels, DbType.Boolean, PrintPackLabels)
        myDb.AddInParameter(myDbCommand, FieldNames.PalletCardFormatId, DbType.Int32, PalletCardFormatId)
        myDb.AddInParameter(myDbCommand, FieldNames.MarketId, DbType.Int32, MarketId)
        myDb.AddInParameter(myDbCommand, FieldNames.PrintInnerLabels, DbType.Boolean, PrintInnerLabels)
        myDb.AddInParameter(myDbCommand, FieldNames.InnerLabelQuantity, DbType.Int32, InnerLabelQuantity)
        myDb.AddInParameter(myDbCommand, FieldNames.SecondaryLabelTypeId, DbType.Int32, SecondaryLabelTypeId)
        myDb.AddInParameter(myDbCommand, FieldNames.PalletId, DbType.Int32, PalletId)
        myDb.AddInParameter(myDbCommand, FieldNames.DistancePerBin, DbType.Decimal, DistancePerBin)
        myDb.AddInParameter(myDbCommand, FieldNames.Weight, DbType.Decimal, Weight)
        myDb.AddInParameter(myDbCommand, FieldNames.PromptForPackQuantity, DbType.Boolean, PromptForPackQuantity)
        myDb.AddInParameter(myDbCommand, FieldNames.PromptForPalletType, DbType.Boolean, PromptForPalletType)

        Dim blobParameter As System.Data.SqlClient.SqlParameter

        'The ConcurTimeStamp is an output parameter on insert and an input/output parameter on update.
        blobParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert there is no timestamp to send, so the parameter only receives the new one.
        ' On update it sends the loaded timestamp for the WHERE clause and receives the one
        ' the server generates.
        If bIsInsert Then
            blobParameter.Direction = ParameterDirection.Output
        Else
            blobParameter.Direction = ParameterDirection.InputOutput
            blobParameter.Value = ConcurTimeStamp
        End If

        ' ReturnId is filled by both statements. The insert sets it from SCOPE_IDENTITY and
        ' the update copies @WhereId, and SaveRecord reads it only for new records.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Ensures that the item about to be updated is unique for the values being updated.
    ''' </summary>
    ''' <param name="errors"></param>
    ''' <remarks>Return directly an error array containing all the validation errors.</remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' FindByPrimaryKeyAreTimeStampsEqual test the time stamp is current.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' This procedure does the actual removal of a single record from the database.
    ''' </summary>
    ''' <param name="value">The value of the primary key.</param>
    ''' <param name="broadCastEvents">Indicates whether events will be sent.</param>
    ''' <returns>A MethodResult class containing the outcome of the operation.</returns>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult

        'Do not allow delete where the value is zero (or tostring = 0 )
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where TemplatePackJobId has not been specified.")
        End If

        ' Web clients delete through DalvaVanProvider. The existing-deletion check,
        ' DeleteRecordOK and the child deletes below do not run for them.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClientLocal, ISystemArguments.ClientTypeIndex.WebClientAzure
                result = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.FailedNotFound
                End If
                Return result
            Case Else

        End Select

        Try
            'Get the current values from the database.
            result = OpenRecord(value)
            ' A record whose DeletedDate is already before the server date counts as deleted
            ' and returns success with no further work, unless EnforceDelete is set. The
            ' comparison uses the server's date, not the client clock.
            If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                'Record already deleted.
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
            End If

            ' Warnings are always ignored at this point. Only hard errors returned by
            ' DeleteRecordOK stop the delete.
            result = DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
            End If

            ' The children are removed before the parent row, so that their rows no longer
            ' block the parent delete.
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
            End If

            'Delete the record
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With

            ' The delete goes through CreateDeleteDbCommand with a key-only filter. The exact
            ' statement it builds is set by EnforceDelete and by the base class.
            Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using

            ' This flag is set only after the command has run, so an exception above leaves it
            ' unchanged.
            RecordIsDeleted = True
            DeleteRecordAudit()

            'Broadcast the change so that other users receive the change
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New MethodResult("Error Deleting 'Template Pack Job' Record: " & ex.Message, ex)
            End If
        End Try

    End Function

    ''' <summary>
    ''' This procedure removes a list of records from the database.
    ''' </summary> 
    ''' <param name="ids">An array of primary keys to delete.</param>
    ''' <returns>A MethodResult class containing the outcome of the operation.</returns>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New TemplatePackJob(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' This procedure deletes all records in the table. This would be called when 
    ''' clearing down the file and should only be called with great care.
    ''' </summary>
    ''' <returns>A MethodResult class containing the outcome of the operation.</returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteAllRecords() As IMethodResult

        ' New FilterArguments carries the default DeletedDate filter that its constructor
        ' adds, so only the rows that filter lets through are targeted. Events are not
        ' broadcast and warnings are not ignored.
        Dim filterArgs As New FilterArguments()

        'Delete the data
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    ''' <summary>
    ''' This procedure handles the deletion of all records that are children of this table.
    ''' </summary>
    ''' <param name="value">The value of the Primary key.</param>
    ''' <param name="broadCastEvents">Indicates whether events will be sent.</param>
    ''' <param name="ignoreWarnings">Indicates whether to continue without asking the warning questions.</param>
    ''' <returns>A MethodResult class containing the outcome of the operation.</returns>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim Result As IMethodResult

        Try

            ' The pallet indicator children are deleted first, followed by the printing
            ' station area links. The first failure stops the sequence and is returned as the
            ' result.
            Result = New TemplatePackJobPalletIndicator(mSysArgs, mDbTransaction) With {.EnforceDelete = Me.EnforceDelete}.DeleteRecordsByTemplatePackJobId(CInt(value), broadCastEvents, ignoreWarnings)
            If Result.Result <> IMethodResult.MethodResultStatus.Successful Then Return Result

            ' want to force deletion wether delete is flagged as enforced or not 1/jul/20
            Result = New TemplatePackJobPalletIndicator(mSysArgs, mDbTransaction) With {.EnforceDelete = True}.DeleteRecordsByTemplatePackJobId(CInt(value), broadCastEvents, ignoreWarnings)
            If Result.Result <> IMethodResult.MethodResultStatus.Successful Then Return Result

            Result = New TemplatePackJobToPrintingStationArea(mSysArgs, mDbTransaction) With {.EnforceDelete = Me.EnforceDelete}.DeleteRecordsByTemplatePackJobId(CInt(value), broadCastEvents, ignoreWarnings)
            If Result.Result <> IMethodResult.MethodResultStatus.Successful Then Return Result


            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Template Pack Job", ex)
        End Try
    End Function

#Region "Create Properties and Methods"

    ''' <summary>
    ''' Helper for delete logic.
    ''' </summary>
    ''' <returns></returns>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim myFilterArgs As New FilterArguments()
        ' With EnforceDelete, the default DeletedDate filter that the constructor adds is
        ' removed, so rows that are already soft-deleted are matched as well.
        If Me.EnforceDelete Then
            myFilterArgs.ClearFilterParameters()
        End If
        Return myFilterArgs
    End Function

    ''' <summary>
    ''' Delete Related Parents.
    ''' </summary>
    ''' <param name="value">The value to search for in the TemplateGraderSetupId column.</param>
    ''' <param name="bBroadCastEvents">Broadcast events when deleting.</param>
    ''' <param name="bIgnoreWarnings">Allow user to see warnings.</param>
    ''' <remarks></remarks>
    Public Function DeleteRecordsByTemplateGraderSetupId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        ' Each DeleteRecordsBy… method adds a single equality filter on one foreign key to the
        ' delete filter, so every template row that refers to that parent is removed.
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.TemplateGraderSetupId("=") = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Delete Related Parents.
    ''' </summary>
    ''' <param name="value">The value to search for in the ProductId column.</param>
    ''' <param name="bBroadCastEvents">Broadcast events when deleting.</param>
    ''' <param name="bIgnoreWarnings">Allow user to see warnings.</param>
    ''' <remarks></remarks>
    Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ProductId("=") = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Delete Related Parents.
    ''' </summary>
    ''' <param name="value">The value to search for in the LabelTypeId column.</param>
    ''' <param name="bBroadCastEvents">Broadcast events when deleting.</param>
    ''' <param name="bIgnoreWarnings">Allow user to see warnings.</param>
    ''' <remarks></remarks>
    Public Function DeleteRecordsByLabelTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.LabelTypeId("=") = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Delete Related Parents.
    ''' </summary>
    ''' <param name="value">The value to search for in the GraderId column.</param>
    ''' <param name="bBroadCastEvents">Broadcast events when deleting.</param>
    ''' <param name="bIgnoreWarnings">Allow user to see warnings.</param>
    ''' <remarks></remarks>
    Public Function DeleteRecordsByGraderId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.GraderId("=") = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Delete Related Parents.
    ''' </summary>
    ''' <param name="value">The value to search for in the PalletiseModeId column.</param>
    ''' <param name="bBroadCastEvents">Broadcast events when deleting.</param>
    ''' <param name="bIgnoreWarnings">Allow user to see warnings.</param>
    ''' <remarks></remarks>
    Public Function DeleteRecordsByPalletiseModeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PalletiseModeId("=") = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Delete Related Parents.
    ''' </summary>
    ''' <param name="value">The value to search for in the PalletTypeId column.</param>
    ''' <param name="bBroadCastEvents">Broadcast events when deleting.</param>
    ''' <param name="bIgnoreWarnings">Allow user to see warnings.</param>
    ''' <remarks></remarks>
    Public Function DeleteRecordsByPalletTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PalletTypeId("=") = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Delete Related Parents.
    ''' </summary>
    ''' <param name="value">The value to search for in the CustomerGroupId column.</param>
    ''' <param name="bBroadCastEvents">Broadcast events when deleting.</param>
    ''' <param name="bIgnoreWarnings">Allow user to see warnings.</param>
    ''' <remarks></remarks>
    Public Function DeleteRecordsByCustomerGroupId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.CustomerGroupId("=") = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Delete Related Parents.
    ''' </summary>
    ''' <param name="value">The value to search for in the PalletIndicatorId column.</param>
    ''' <param name="bBroadCastEvents">Broadcast events when deleting.</param>
    ''' <param name="bIgnoreWarnings">Allow user to see warnings.</param>
    ''' <remarks></remarks>
    Public Function DeleteRecordsByPalletIndicatorId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PalletIndicatorId("=") = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Delete Related Parents.
    ''' </summary>
    ''' <param name="value">The value to search for in the PalletCardFormatId column.</param>
    ''' <param name="bBroadCastEvents">Broadcast events when deleting.</param>
    ''' <param name="bIgnoreWarnings">Allow user to see warnings.</param>
    ''' <remarks></remarks>
    Public Function DeleteRecordsByPalletCardFormatId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PalletCardFormatId("=") = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Delete Related Parents.
    ''' </summary>
    ''' <param name="value">The value to search for in the MarketId column.</param>
    ''' <param name="bBroadCastEvents">Broadcast events when deleting.</param>
    ''' <param name="bIgnoreWarnings">Allow user to see warnings.</param>
    ''' <remarks></remarks>
    Public Function DeleteRecordsByMarketId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.MarketId("=") = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Delete Related Parents.
    ''' </summary>
    ''' <param name="value">The value to search for in the SecondaryLabelTypeId column.</param>
    ''' <param name="bBroadCastEvents">Broadcast events when deleting.</param>
    ''' <param name="bIgnoreWarnings">Allow user to see warnings.</param>
    ''' <remarks></remarks>
    Public Function DeleteRecordsBySecondaryLabelTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.SecondaryLabelTypeId("=") = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Delete Related Parents.
    ''' </summary>
    ''' <param name="value">The value to search for in the PalletId column.</param>
    ''' <param name="bBroadCastEvents">Broadcast events when deleting.</param>
    ''' <param name="bIgnoreWarnings">Allow user to see warnings.</param>
    ''' <remarks></remarks>
    Public Function DeleteRecordsByPalletId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PalletId("=") = value

        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Overrides Sub ReActivateRecord(value As Object)

        Dim packJob As TemplatePackJob

        'Need to set DeletedDate to nothing for this record.
        If "DeletedDate".Length = 0 Then Exit Sub

        ' A separate instance is used so that this object's loaded row and pending changes are
        ' left alone while the record is reopened and saved.
        packJob = New TemplatePackJob(mSysArgs, mDbTransaction)

        Dim myResult As IMethodResult
        myResult = packJob.OpenRecord(value)
        If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New InvalidOperationException(myResult.ErrorMessage)
        End If

        'Save the old deletion date
        Dim originalDeletedDate As Date = packJob.DeletedDate.AddMinutes(-1)

        'We don't want to display this in the user controls, but we want to maintain the DeleteDate.
        packJob.DeletedDate = Constants.EmptyDateValue

        ' This save goes through the usual validation and timestamp check. If it fails,
        ' InvalidOperationException is thrown and the children are not reactivated.
        myResult = packJob.SaveRecord()
        If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New InvalidOperationException(myResult.ErrorMessage)
        End If

        ' originalDeletedDate was taken before DeletedDate was cleared, and it is one minute
        ' earlier than the stored value. For example, a parent deleted at 10:30 passes 10:29
        ' as the cutoff. DeleteRecord removes the children before the parent row, so their
        ' deletion times can fall slightly before the parent's, and the margin covers that.
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

#End Region


#End Region

#End Region

#Region "List Methods"

#Region "IQueryable List Methods"

#Region "TemplatePackJobs IQueryable List"

    ''' <summary> 
    ''' This function returns all the TemplatePackJobs in the system as IQueryable.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TemplatePackJobs() As IQueryable(Of TemplatePackJob)
        Return TemplatePackJobs(New FilterArguments)
    End Function

    ''' <summary>
    ''' This function returns all the TemplatePackJobs in the table, along with optional filter arguments, as IQueryable .
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function TemplatePackJobs(ByVal filterArgs As IFilterArguments) As IQueryable(Of TemplatePackJob)
        Dim packJobs As New List(Of TemplatePackJob)

        Dim mySql As String = "SELECT  TemplatePackJobId, TemplateGraderSetupId, ProductId, LabelTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp, GraderId, PalletiseModeId, PalletTypeId, CustomerGroupId, TemplatePackJobColour, PalletIndicatorId, PrintPalletCards, PrintPackLabels, PalletCardFormatId, MarketId, PrintInnerLabels, InnerLabelQuantity, SecondaryLabelTypeId, PalletId, DistancePerBin, Weight, PromptForPackQuantity, PromptForPalletType FROM [dbo].[TemplatePackJob]"
        Dim order As String = String.Empty

        Dim templatePackJobDataTable As DataTable
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, mySql, order)
            templatePackJobDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        'Opens each record
        Dim packJob As TemplatePackJob
        For Each row As DataRow In templatePackJobDataTable.Rows
            packJob = New TemplatePackJob(mSysArgs, mDbTransaction)
            packJob.OpenRecordByDataRow(row)
            packJobs.Add(packJob)
        Next
        ' The rows are already loaded and copied into an array, so any LINQ applied to the
        ' result runs in memory, not in SQL.
        Return packJobs.ToArray.AsQueryable
    End Function

#End Region

#Region "IQuerable Extension Methods"

    ''' <summary>
    ''' This function created for use with Silverlight data controls.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable

        Return ListAsDataTable(New FilterArguments)

    End Function

    ''' <summary>
    '''  The List 'family' of functions returns a table of the data 'filtered' using filterArgs. 
    ''' </summary>
    ''' <param name="filterArgs">Values for Field, DateValuesArray, stringCompareArguments, and intCompareArguments fields.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        ' Web clients get their list from DalvaVanProvider, and the SQL below runs only for
        ' other clients.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClientLocal, ISystemArguments.ClientTypeIndex.WebClientAzure
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else

        End Select

        Dim MySql As String
        Dim MySqlOrderBy As String
        Dim MySqlGroup As String

        ' Only the empty OptionalStringArgument is supported. Any other value throws
        ' NotImplementedException instead of falling back to the default SQL.
        Select Case filterArgs.OptionalStringArgument

            Case Is = String.Empty ' normal version of SQl to use
                MySql = LIST_SQL
                MySqlOrderBy = LIST_SQL_ORDER_BY
                MySqlGroup = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim where As String = CreateWhereFromArrayList(filterArgs)

        Dim templatePackJobDataTable As DataTable
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, MySql, where, MySqlOrderBy, MySqlGroup)
            templatePackJobDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Return templatePackJobDataTable

    End Function

#End Region

#Region "Fetch List Methods"


    ''' <summary>
    '''  The FetchList function populates an object with data - but is intended to be used for combo (dropdown) controls on forms.
    ''' </summary>
    ''' <returns>A data table containing the values of the code (ID) and the description (NAME) for a combo (dropdown) control.</returns>
    ''' <remarks>By default - this function reads all the records and ignore the DELETDSDATE field.</remarks>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    '''  The FetchList function populates an object with data - but is intended to be used for combo (dropdown) controls on forms.
    ''' </summary>
    ''' <param name="filterArgs">Values for Field, DateValuesArray, stringCompareArguments, and intCompareArguments fields.</param>
    ''' <returns>A data table containing the values of the code (ID) and the description (NAME) for a combo (dropdown) control.</returns>
    ''' <remarks>See filterArgs to remove deleted records.</remarks>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim mySql As String
        Dim mySqlOrderBy As String
        Dim mySqlGroup As String
        Select Case filterArgs.OptionalStringArgument

            Case Is = String.Empty ' normal version of SQl to use
                mySqlGroup = ""
                mySqlOrderBy = ""
                ' This uses a LEFT OUTER JOIN, so a template without a matching grader setup
                ' still appears in the combo, with a null name.
                mySql = "SELECT  [dbo].[TemplatePackJob].TemplatePackJobId As [ID], [dbo].[TemplateGraderSetup].TemplateGraderSetupName AS [Template Grader Setup] FROM [dbo].[TemplatePackJob] " & _
          " LEFT OUTER JOIN [dbo].[TemplateGraderSetup] ON [dbo].[TemplatePackJob].TemplateGraderSetupId = [dbo].[TemplateGraderSetup].TemplateGraderSetupId"
                mySqlOrderBy = " ORDER BY dbo.TemplateGraderSetup.TemplateGraderSetupName ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim where As String = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, mySql, where, mySqlOrderBy, mySqlGroup)

    End Function

    ''' <summary>
    ''' This method checks for uniqueness for the field(s) required. If you pass in null values just t check for duplicate values - use FetchListTestNotNullUnique.
    ''' </summary>
    ''' <param name="datTable"></param>
    ''' <param name="row"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim mappedFields As String() = New String() {}
        mappedFields = GetMappedFieldNames(mappedFields)
        Return IsRecordUniqueInDataTable(datTable, row, mappedFields)
    End Function

    ''' <summary>
    ''' The FetchList function populates an object with data - but is intended to be used for list datatables.
    ''' </summary>
    ''' <param name="filterArgs">Values for Field, DateValuesArray, stringCompareArguments, and intCompareArguments fields.</param>
    ''' <returns>A data table containing all the fields for a list datagrid.</returns> 
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim strOrderBy As String = String.Empty
        Return FetchList(filterArgs, strOrderBy)
    End Function

    ''' <summary>
    '''  The FetchList function populates an object with data - but is intended to be used for list datatables.
    ''' </summary>
    ''' <param name="filterArgs">Values for Field, DateValuesArray, stringCompareArguments, and intCompareArguments fields.</param>
    ''' <returns>A data table containing all the fields for a list datagrid.</returns> 
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' A Nothing filter is replaced with a new FilterArguments, which carries the default
        ' DeletedDate filter.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments()
        End If

        Dim mySql, mySqlOrderBy, mySqlGroup As String
        Select Case filterArgs.OptionalStringArgument

            Case Is = String.Empty ' normal version of SQl to use
                ' Every lookup is an INNER JOIN. A template whose foreign key is -1, or points
                ' to no row, is left out of this list, although it can still be opened on its
                ' own.
                mySql = "SELECT [dbo].[TemplatePackJob].TemplatePackJobId AS [ID], dbo.TemplateGraderSetup.TemplateGraderSetupId, dbo.TemplateGraderSetup.TemplateGraderSetupName AS [Template Grader Setup], dbo.Product.ProductId, dbo.Product.ProductDescription AS [Product], dbo.LabelType.LabelTypeID, dbo.LabelType.LabelTypeDescription AS [Label Type], [dbo].[TemplatePackJob].DeletedDate AS [Deleted Date], [dbo].[TemplatePackJob].ConcurTimeStamp AS [Concur Time Stamp], dbo.Grader.GraderId, dbo.Grader.WorkstationName AS [Grader], dbo.PalletiseMode.PalletiseModeId, dbo.PalletiseMode.PalletiseModeDescription AS [Palletise Mode], dbo.PalletType.PalletTypeID, dbo.PalletType.PalletTypeDescription AS [Pallet Type], dbo.CustomerGroup.CustomerGroupID, dbo.CustomerGroup.VendorName AS [Customer Group], [dbo].[TemplatePackJob].TemplatePackJobColour AS [Colour], dbo.PalletIndicator.PalletIndicatorId, dbo.PalletIndicator.PalletIndicatorDescription AS [Pallet Indicator], [dbo].[TemplatePackJob].PrintPalletCards AS [Print Pallet Cards], [dbo].[TemplatePackJob].PrintPackLabels AS [Print Pack Labels], dbo.PalletCardFormat.PalletCardFormatId, dbo.PalletCardFormat.PalletCardFormatDescription AS [Pallet Card Format], dbo.Market.MarketId, dbo.Market.MarketDescription AS [Market], [dbo].[TemplatePackJob].PrintInnerLabels AS [Print Inner Labels], [dbo].[TemplatePackJob].InnerLabelQuantity AS [Inner Label Quantity], [dbo].[TemplatePackJob].SecondaryLabelTypeId AS [Secondary Label Type], dbo.Pallet.PalletId, dbo.Pallet.PalletNumber AS [Pallet], [dbo].[TemplatePackJob].DistancePerBin AS [Distance Per Bin], [dbo].[TemplatePackJob].Weight AS [Weight], [dbo].[TemplatePackJob].PromptForPackQuantity AS [Prompt For Pack Quantity], [dbo].[TemplatePackJob].PromptForPalletType AS [Prompt For Pallet Type] FROM [dbo].[TemplatePackJob] " & _
          " INNER JOIN dbo.TemplateGraderSetup ON [dbo].[TemplatePackJob].[TemplateGraderSetupId] = dbo.TemplateGraderSetup.[TemplateGraderSetupId] INNER JOIN dbo.Product ON [dbo].[TemplatePackJob].[ProductId] = dbo.Product.[ProductId] INNER JOIN dbo.LabelType ON [dbo].[TemplatePackJob].[LabelTypeId] = dbo.LabelType.[LabelTypeID] INNER JOIN dbo.Grader ON [dbo].[TemplatePackJob].[GraderId] = dbo.Grader.[GraderId] INNER JOIN dbo.PalletiseMode ON [dbo].[TemplatePackJob].[PalletiseModeId] = dbo.PalletiseMode.[PalletiseModeId] INNER JOIN dbo.PalletType ON [dbo].[TemplatePackJob].[PalletTypeId] = dbo.PalletType.[PalletTypeID] INNER JOIN dbo.CustomerGroup ON [dbo].[TemplatePackJob].[CustomerGroupId] = dbo.CustomerGroup.[CustomerGroupID] INNER JOIN dbo.PalletIndicator ON [dbo].[TemplatePackJob].[PalletIndicatorId] = dbo.PalletIndicator.[PalletIndicatorId] INNER JOIN dbo.PalletCardFormat ON [dbo].[TemplatePackJob].[PalletCardFormatId] = dbo.PalletCardFormat.[PalletCardFormatId] INNER JOIN dbo.Market ON [dbo].[TemplatePackJob].[MarketId] = dbo.Market.[MarketId] INNER JOIN dbo.Pallet ON [dbo].[TemplatePackJob].[PalletId] = dbo.Pallet.[PalletId]"
                mySqlOrderBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim where As String = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, mySql, where, orderBySql, mySqlOrderBy)


    End Function
    ''' <summary>
    ''' Does not return a datatable - but the target object allowing for iteration through the objects retrieved.
    ''' </summary>
    ''' <param name="fetchName"></param>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClientLocal, ISystemArguments.ClientTypeIndex.WebClientAzure
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
        End Select

        ' For non-web clients no fetch name is defined, so every call ends in
        ' NotImplementedException.
        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClientLocal, ISystemArguments.ClientTypeIndex.WebClientAzure
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
        End Select

        ' For non-web clients no method name is defined, so the call always returns False with
        ' errmsg set.
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClientLocal, ISystemArguments.ClientTypeIndex.WebClientAzure
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

    ''' <summary>
    ''' As the FetchList function already returns a list of the data in a table - if the BO classes are manually modified - then return the Bus Objects directly
    ''' from this table too. However, FK values are also retrieved - from Product and Market too. Depending on the client - this data may not be needed - and will have a perfomance hit. Only use for lists that will not be extending.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>WARNING - run manual tests against the original fetchlist function to verify that it returns the data expected.</remarks>
    Public Function ListAsTemplatePackJobs() As List(Of TemplatePackJob)
        Return ListAsTemplatePackJobs(Nothing)
    End Function

    ''' <summary>
    ''' This is the private function - so the call from List AsTemplatePackJob can safely call with a null argument - the public override of ListAsTemplatePackJobs is not allowed to do this
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ListAsTemplatePackJobs(ByVal filterArgs As IFilterArguments) As List(Of TemplatePackJob)
        Dim packJobs As New List(Of TemplatePackJob)

        Dim mySql As String = "SELECT  TemplatePackJobId, TemplateGraderSetupId, ProductId, LabelTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp, GraderId, PalletiseModeId, PalletTypeId, CustomerGroupId, TemplatePackJobColour, PalletIndicatorId, PrintPalletCards, PrintPackLabels, PalletCardFormatId, MarketId, PrintInnerLabels, InnerLabelQuantity, SecondaryLabelTypeId, PalletId, DistancePerBin, Weight, PromptForPackQuantity, PromptForPalletType FROM [dbo].[TemplatePackJob]"
        Dim order As String = String.Empty

        Dim templatePackJobDataTable As DataTable
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, mySql, order)
            templatePackJobDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Dim packJob As TemplatePackJob

        For Each row As DataRow In templatePackJobDataTable.Rows
            packJob = New TemplatePackJob(mSysArgs, mDbTransaction)
            packJob.OpenRecordByDataRow(row)
            packJobs.Add(packJob)
        Next

        Return packJobs

    End Function

    ''' <summary>
    ''' As List AsTemplatePackJob returns a List of Objects - do not use if there is a one-to-many FK join that will generate duplicate rows check the PropertyList against the join requirements.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <param name="propertyList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsTemplatePackJobsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of TemplatePackJob)
        Dim packJobs As New List(Of TemplatePackJob)

        ' The base call returns Object, and it is cast to DataTable, so any other return type
        ' throws InvalidCastException.
        Dim templatePackJobDataTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim packJob As TemplatePackJob
        For Each row As DataRow In templatePackJobDataTable.Rows
            packJob = New TemplatePackJob(mSysArgs, mDbTransaction)
            packJob.OpenRecordByDataRow(row)
            packJobs.Add(packJob)
        Next

        Return packJobs

    End Function


#Region "TemplateGraderSetupId Property List methods."


    ''' <summary>
    ''' This function returns all TemplatePackJobs for a specified TemplateGraderSetupId as IQueryable.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the TemplateGraderSetupId column.</param>
    ''' <returns></returns> 
    Public Function TemplatePackJobsByTemplateGraderSetupId(value As Integer, ByVal deletedDate As Date) As IQueryable(Of TemplatePackJob)
        Dim filterArgs As New FilterArguments
        With filterArgs
            ' Rows are returned when their DeletedDate is on or after the given date, so the
            ' caller chooses how far back soft-deleted rows are included. The foreign key must
            ' match exactly.
            .DeletedDate(">=") = deletedDate
            .TemplateGraderSetupId("=") = value
        End With

        Return TemplatePackJobs(filterArgs)

    End Function

    ''' <summary>
    ''' This function returns all TemplatePackJobs as a table for a specified TemplateGraderSetupId as IQueryable.
    ''' </summary>
    ''' <param name="value">The value to search for in the TemplateGraderSetupId column.</param>
    ''' <returns></returns>
    Public Function ListAsDataTableByTemplateGraderSetupId(value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .TemplateGraderSetupId("=") = value
        End With

        Return ListAsDataTable(myFilterArgs)
    End Function

    ''' <summary>
    '''  This function returns all TemplatePackJobs for a specified TemplateGraderSetupId as a List of Objects.
    ''' </summary>
    ''' <param name="value">The value to search for in the TemplateGraderSetupId column.</param>
    ''' <param name="deletedDate"></param>
    ''' <returns></returns>
    Public Function ListAsTemplatePackJobsByTemplateGraderSetupId(value As Integer, ByVal deletedDate As Date) As List(Of TemplatePackJob)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .TemplateGraderSetupId("=") = value
        End With

        Return ListAsTemplatePackJobs(filterArgs)

    End Function

    ''' <summary>
    ''' This function returns all TemplatePackJobs for a specified TemplateGraderSetupId as a dataTable of key and value fields.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the TemplateGraderSetupId column.</param>
    ''' <returns></returns>
    Public Function FetchListForComboControlByTemplateGraderSetupId(value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .TemplateGraderSetupId("=") = value
        End With

        Return FetchListForComboControl(myFilterArgs)

    End Function

#End Region

#Region "ProductId Property List methods."


    ''' <summary>
    ''' This function returns all TemplatePackJobs for a specified ProductId as IQueryable.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the ProductId column.</param>
    ''' <returns></returns> 
    Public Function TemplatePackJobsByProductId(value As Integer, ByVal deletedDate As Date) As IQueryable(Of TemplatePackJob)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductId("=") = value
        End With

        Return TemplatePackJobs(filterArgs)

    End Function

    ''' <summary>
    ''' This function returns all TemplatePackJobs as a table for a specified ProductId as IQueryable.
    ''' </summary>
    ''' <param name="value">The value to search for in the ProductId column.</param>
    ''' <returns></returns>
    Public Function ListAsDataTableByProductId(value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .ProductId("=") = value
        End With

        Return ListAsDataTable(myFilterArgs)
    End Function

    ''' <summary>
    '''  This function returns all TemplatePackJobs for a specified ProductId as a List of Objects.
    ''' </summary>
    ''' <param name="value">The value to search for in the ProductId column.</param>
    ''' <param name="deletedDate"></param>
    ''' <returns></returns>
    Public Function ListAsTemplatePackJobsByProductId(value As Integer, ByVal deletedDate As Date) As List(Of TemplatePackJob)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductId("=") = value
        End With

        Return ListAsTemplatePackJobs(filterArgs)

    End Function

    ''' <summary>
    ''' This function returns all TemplatePackJobs for a specified ProductId as a dataTable of key and value fields.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the ProductId column.</param>
    ''' <returns></returns>
    Public Function FetchListForComboControlByProductId(value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .ProductId("=") = value
        End With

        Return FetchListForComboControl(myFilterArgs)

    End Function

#End Region

#Region "LabelTypeId Property List methods."


    ''' <summary>
    ''' This function returns all TemplatePackJobs for a specified LabelTypeId as IQueryable.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the LabelTypeId column.</param>
    ''' <returns></returns> 
    Public Function TemplatePackJobsByLabelTypeId(value As Integer, ByVal deletedDate As Date) As IQueryable(Of TemplatePackJob)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .LabelTypeId("=") = value
        End With

        Return TemplatePackJobs(filterArgs)

    End Function

    ''' <summary>
    ''' This function returns all TemplatePackJobs as a table for a specified LabelTypeId as IQueryable.
    ''' </summary>
    ''' <param name="value">The value to search for in the LabelTypeId column.</param>
    ''' <returns></returns>
    Public Function ListAsDataTableByLabelTypeId(value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .LabelTypeId("=") = value
        End With

        Return ListAsDataTable(myFilterArgs)
    End Function

    ''' <summary>
    '''  This function returns all TemplatePackJobs for a specified LabelTypeId as a List of Objects.
    ''' </summary>
    ''' <param name="value">The value to search for in the LabelTypeId column.</param>
    ''' <param name="deletedDate"></param>
    ''' <returns></returns>
    Public Function ListAsTemplatePackJobsByLabelTypeId(value As Integer, ByVal deletedDate As Date) As List(Of TemplatePackJob)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .LabelTypeId("=") = value
        End With

        Return ListAsTemplatePackJobs(filterArgs)

    End Function

    ''' <summary>
    ''' This function returns all TemplatePackJobs for a specified LabelTypeId as a dataTable of key and value fields.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the LabelTypeId column.</param>
    ''' <returns></returns>
    Public Function FetchListForComboControlByLabelTypeId(value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .LabelTypeId("=") = value
        End With

        Return FetchListForComboControl(myFilterArgs)

    End Function

#End Region

#Region "DeletedDate Property List methods."


    ''' <summary>
    ''' This function returns all TemplatePackJobs for a specified DeletedDate as IQueryable.
    ''' </summary>
    ''' <param name="value">The value to search for in the DeletedDate column.</param>
    ''' <returns></returns> 
    Public Function TemplatePackJobsByDeletedDate(value As Date) As IQueryable(Of TemplatePackJob)
        ' This method filters only on DeletedDate on or after the value, with no key filter.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return TemplatePackJobs(filterArgs)

    End Function

    ''' <summary>
    ''' This function returns all TemplatePackJobs as a table for a specified DeletedDate as IQueryable.
    ''' </summary>
    ''' <param name="value">The value to search for in the DeletedDate column.</param>
    ''' <returns></returns>
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = value
        End With

        Return ListAsDataTable(myFilterArgs)
    End Function

    ''' <summary>
    '''  This function returns all TemplatePackJobs for a specified DeletedDate as a List of Objects.
    ''' </summary>
    ''' <param name="value">The value to search for in the DeletedDate column.</param>
    ''' <returns></returns>
    Public Function ListAsTemplatePackJobsByDeletedDate(value As Date) As List(Of TemplatePackJob)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return ListAsTemplatePackJobs(filterArgs)

    End Function

    ''' <summary>
    ''' This function returns all TemplatePackJobs for a specified DeletedDate as a dataTable of key and value fields.
    ''' </summary>
    ''' <param name="value">The value to search for in the DeletedDate column.</param>
    ''' <returns></returns>
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .DeletedDate(">=") = value
        End With

        Return FetchListForComboControl(myFilterArgs)

    End Function

#End Region

#Region "GraderId Property List methods."


    ''' <summary>
    ''' This function returns all TemplatePackJobs for a specified GraderId as IQueryable.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the GraderId column.</param>
    ''' <returns></returns> 
    Public Function TemplatePackJobsByGraderId(value As Integer, ByVal deletedDate As Date) As IQueryable(Of TemplatePackJob)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .GraderId("=") = value
        End With

        Return TemplatePackJobs(filterArgs)

    End Function

    ''' <summary>
    ''' This function returns all TemplatePackJobs as a table for a specified GraderId as IQueryable.
    ''' </summary>
    ''' <param name="value">The value to search for in the GraderId column.</param>
    ''' <returns></returns>
    Public Function ListAsDataTableByGraderId(value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .GraderId("=") = value
        End With

        Return ListAsDataTable(myFilterArgs)
    End Function

    ''' <summary>
    '''  This function returns all TemplatePackJobs for a specified GraderId as a List of Objects.
    ''' </summary>
    ''' <param name="value">The value to search for in the GraderId column.</param>
    ''' <param name="deletedDate"></param>
    ''' <returns></returns>
    Public Function ListAsTemplatePackJobsByGraderId(value As Integer, ByVal deletedDate As Date) As List(Of TemplatePackJob)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .GraderId("=") = value
        End With

        Return ListAsTemplatePackJobs(filterArgs)

    End Function

    ''' <summary>
    ''' This function returns all TemplatePackJobs for a specified GraderId as a dataTable of key and value fields.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the GraderId column.</param>
    ''' <returns></returns>
    Public Function FetchListForComboControlByGraderId(value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .GraderId("=") = value
        End With

        Return FetchListForComboControl(myFilterArgs)

    End Function

#End Region

#Region "PalletiseModeId Property List methods."


    ''' <summary>
    ''' This function returns all TemplatePackJobs for a specified PalletiseModeId as IQueryable.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the PalletiseModeId column.</param>
    ''' <returns></returns> 
    Public Function TemplatePackJobsByPalletiseModeId(value As Integer, ByVal deletedDate As Date) As IQueryable(Of TemplatePackJob)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletiseModeId("=") = value
        End With

        Return TemplatePackJobs(filterArgs)

    End Function

    ''' <summary>
    ''' This function returns all TemplatePackJobs as a table for a specified PalletiseModeId as IQueryable.
    ''' </summary>
    ''' <param name="value">The value to search for in the PalletiseModeId column.</param>
    ''' <returns></returns>
    Public Function ListAsDataTableByPalletiseModeId(value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .PalletiseModeId("=") = value
        End With

        Return ListAsDataTable(myFilterArgs)
    End Function

    ''' <summary>
    '''  This function returns all TemplatePackJobs for a specified PalletiseModeId as a List of Objects.
    ''' </summary>
    ''' <param name="value">The value to search for in the PalletiseModeId column.</param>
    ''' <param name="deletedDate"></param>
    ''' <returns></returns>
    Public Function ListAsTemplatePackJobsByPalletiseModeId(value As Integer, ByVal deletedDate As Date) As List(Of TemplatePackJob)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletiseModeId("=") = value
        End With

        Return ListAsTemplatePackJobs(filterArgs)

    End Function

    ''' <summary>
    ''' This function returns all TemplatePackJobs for a specified PalletiseModeId as a dataTable of key and value fields.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the PalletiseModeId column.</param>
    ''' <returns></returns>
    Public Function FetchListForComboControlByPalletiseModeId(value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .PalletiseModeId("=") = value
        End With

        Return FetchListForComboControl(myFilterArgs)

    End Function

#End Region

#Region "PalletTypeId Property List methods."


    ''' <summary>
    ''' This function returns all TemplatePackJobs for a specified PalletTypeId as IQueryable.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the PalletTypeId column.</param>
    ''' <returns></returns> 
    Public Function TemplatePackJobsByPalletTypeId(value As Integer, ByVal deletedDate As Date) As IQueryable(Of TemplatePackJob)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletTypeId("=") = value
        End With

        Return TemplatePackJobs(filterArgs)

    End Function

    ''' <summary>
    ''' This function returns all TemplatePackJobs as a table for a specified PalletTypeId as IQueryable.
    ''' </summary>
    ''' <param name="value">The value to search for in the PalletTypeId column.</param>
    ''' <returns></returns>
    Public Function ListAsDataTableByPalletTypeId(value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .PalletTypeId("=") = value
        End With

        Return ListAsDataTable(myFilterArgs)
    End Function

    ''' <summary>
    '''  This function returns all TemplatePackJobs for a specified PalletTypeId as a List of Objects.
    ''' </summary>
    ''' <param name="value">The value to search for in the PalletTypeId column.</param>
    ''' <param name="deletedDate"></param>
    ''' <returns></returns>
    Public Function ListAsTemplatePackJobsByPalletTypeId(value As Integer, ByVal deletedDate As Date) As List(Of TemplatePackJob)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletTypeId("=") = value
        End With

        Return ListAsTemplatePackJobs(filterArgs)

    End Function

    ''' <summary>
    ''' This function returns all TemplatePackJobs for a specified PalletTypeId as a dataTable of key and value fields.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the PalletTypeId column.</param>
    ''' <returns></returns>
    Public Function FetchListForComboControlByPalletTypeId(value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .PalletTypeId("=") = value
        End With

        Return FetchListForComboControl(myFilterArgs)

    End Function

#End Region

#Region "CustomerGroupId Property List methods."


    ''' <summary>
    ''' This function returns all TemplatePackJobs for a specified CustomerGroupId as IQueryable.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the CustomerGroupId column.</param>
    ''' <returns></returns> 
    Public Function TemplatePackJobsByCustomerGroupId(value As Integer, ByVal deletedDate As Date) As IQueryable(Of TemplatePackJob)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomerGroupId("=") = value
        End With

        Return TemplatePackJobs(filterArgs)

    End Function

    ''' <summary>
    ''' This function returns all TemplatePackJobs as a table for a specified CustomerGroupId as IQueryable.
    ''' </summary>
    ''' <param name="value">The value to search for in the CustomerGroupId column.</param>
    ''' <returns></returns>
    Public Function ListAsDataTableByCustomerGroupId(value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomerGroupId("=") = value
        End With

        Return ListAsDataTable(myFilterArgs)
    End Function

    ''' <summary>
    '''  This function returns all TemplatePackJobs for a specified CustomerGroupId as a List of Objects.
    ''' </summary>
    ''' <param name="value">The value to search for in the CustomerGroupId column.</param>
    ''' <param name="deletedDate"></param>
    ''' <returns></returns>
    Public Function ListAsTemplatePackJobsByCustomerGroupId(value As Integer, ByVal deletedDate As Date) As List(Of TemplatePackJob)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomerGroupId("=") = value
        End With

        Return ListAsTemplatePackJobs(filterArgs)

    End Function

    ''' <summary>
    ''' This function returns all TemplatePackJobs for a specified CustomerGroupId as a dataTable of key and value fields.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the CustomerGroupId column.</param>
    ''' <returns></returns>
    Public Function FetchListForComboControlByCustomerGroupId(value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .CustomerGroupId("=") = value
        End With

        Return FetchListForComboControl(myFilterArgs)

    End Function

#End Region

#Region "PalletIndicatorId Property List methods."


    ''' <summary>
    ''' This function returns all TemplatePackJobs for a specified PalletIndicatorId as IQueryable.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the PalletIndicatorId column.</param>
    ''' <returns></returns> 
    Public Function TemplatePackJobsByPalletIndicatorId(value As Integer, ByVal deletedDate As Date) As IQueryable(Of TemplatePackJob)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletIndicatorId("=") = value
        End With

        Return TemplatePackJobs(filterArgs)

    End Function

    ''' <summary>
    ''' This function returns all TemplatePackJobs as a table for a specified PalletIndicatorId as IQueryable.
    ''' </summary>
    ''' <param name="value">The value to search for in the PalletIndicatorId column.</param>
    ''' <returns></returns>
    Public Function ListAsDataTableByPalletIndicatorId(value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .PalletIndicatorId("=") = value
        End With

        Return ListAsDataTable(myFilterArgs)
    End Function

    ''' <summary>
    '''  This function returns all TemplatePackJobs for a specified PalletIndicatorId as a List of Objects.
    ''' </summary>
    ''' <param name="value">The value to search for in the PalletIndicatorId column.</param>
    ''' <param name="deletedDate"></param>
    ''' <returns></returns>
    Public Function ListAsTemplatePackJobsByPalletIndicatorId(value As Integer, ByVal deletedDate As Date) As List(Of TemplatePackJob)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletIndicatorId("=") = value
        End With

        Return ListAsTemplatePackJobs(filterArgs)

    End Function

    ''' <summary>
    ''' This function returns all TemplatePackJobs for a specified PalletIndicatorId as a dataTable of key and value fields.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the PalletIndicatorId column.</param>
    ''' <returns></returns>
    Public Function FetchListForComboControlByPalletIndicatorId(value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .PalletIndicatorId("=") = value
        End With

        Return FetchListForComboControl(myFilterArgs)

    End Function

#End Region

#Region "PalletCardFormatId Property List methods."


    ''' <summary>
    ''' This function returns all TemplatePackJobs for a specified PalletCardFormatId as IQueryable.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the PalletCardFormatId column.</param>
    ''' <returns></returns> 
    Public Function TemplatePackJobsByPalletCardFormatId(value As Integer, ByVal deletedDate As Date) As IQueryable(Of TemplatePackJob)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletCardFormatId("=") = value
        End With

        Return TemplatePackJobs(filterArgs)

    End Function

    ''' <summary>
    ''' This function returns all TemplatePackJobs as a table for a specified PalletCardFormatId as IQueryable.
    ''' </summary>
    ''' <param name="value">The value to search for in the PalletCardFormatId column.</param>
    ''' <returns></returns>
    Public Function ListAsDataTableByPalletCardFormatId(value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .PalletCardFormatId("=") = value
        End With

        Return ListAsDataTable(myFilterArgs)
    End Function

    ''' <summary>
    '''  This function returns all TemplatePackJobs for a specified PalletCardFormatId as a List of Objects.
    ''' </summary>
    ''' <param name="value">The value to search for in the PalletCardFormatId column.</param>
    ''' <param name="deletedDate"></param>
    ''' <returns></returns>
    Public Function ListAsTemplatePackJobsByPalletCardFormatId(value As Integer, ByVal deletedDate As Date) As List(Of TemplatePackJob)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletCardFormatId("=") = value
        End With

        Return ListAsTemplatePackJobs(filterArgs)

    End Function

    ''' <summary>
    ''' This function returns all TemplatePackJobs for a specified PalletCardFormatId as a dataTable of key and value fields.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the PalletCardFormatId column.</param>
    ''' <returns></returns>
    Public Function FetchListForComboControlByPalletCardFormatId(value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .PalletCardFormatId("=") = value
        End With

        Return FetchListForComboControl(myFilterArgs)

    End Function

#End Region

#Region "MarketId Property List methods."


    ''' <summary>
    ''' This function returns all TemplatePackJobs for a specified MarketId as IQueryable.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the MarketId column.</param>
    ''' <returns></returns> 
    Public Function TemplatePackJobsByMarketId(value As Integer, ByVal deletedDate As Date) As IQueryable(Of TemplatePackJob)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .MarketId("=") = value
        End With

        Return TemplatePackJobs(filterArgs)

    End Function

    ''' <summary>
    ''' This function returns all TemplatePackJobs as a table for a specified MarketId as IQueryable.
    ''' </summary>
    ''' <param name="value">The value to search for in the MarketId column.</param>
    ''' <returns></returns>
    Public Function ListAsDataTableByMarketId(value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .MarketId("=") = value
        End With

        Return ListAsDataTable(myFilterArgs)
    End Function

    ''' <summary>
    '''  This function returns all TemplatePackJobs for a specified MarketId as a List of Objects.
    ''' </summary>
    ''' <param name="value">The value to search for in the MarketId column.</param>
    ''' <param name="deletedDate"></param>
    ''' <returns></returns>
    Public Function ListAsTemplatePackJobsByMarketId(value As Integer, ByVal deletedDate As Date) As List(Of TemplatePackJob)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .MarketId("=") = value
        End With

        Return ListAsTemplatePackJobs(filterArgs)

    End Function

    ''' <summary>
    ''' This function returns all TemplatePackJobs for a specified MarketId as a dataTable of key and value fields.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the MarketId column.</param>
    ''' <returns></returns>
    Public Function FetchListForComboControlByMarketId(value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .MarketId("=") = value
        End With

        Return FetchListForComboControl(myFilterArgs)

    End Function

#End Region

#Region "PalletId Property List methods."


    ''' <summary>
    ''' This function returns all TemplatePackJobs for a specified PalletId as IQueryable.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the PalletId column.</param>
    ''' <returns></returns> 
    Public Function TemplatePackJobsByPalletId(value As Integer, ByVal deletedDate As Date) As IQueryable(Of TemplatePackJob)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletId("=") = value
        End With

        Return TemplatePackJobs(filterArgs)

    End Function

    ''' <summary>
    ''' This function returns all TemplatePackJobs as a table for a specified PalletId as IQueryable.
    ''' </summary>
    ''' <param name="value">The value to search for in the PalletId column.</param>
    ''' <returns></returns>
    Public Function ListAsDataTableByPalletId(value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments()
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .PalletId("=") = value
        End With

        Return ListAsDataTable(myFilterArgs)
    End Function

    ''' <summary>
    '''  This function returns all TemplatePackJobs for a specified PalletId as a List of Objects.
    ''' </summary>
    ''' <param name="value">The value to search for in the PalletId column.</param>
    ''' <param name="deletedDate"></param>
    ''' <returns></returns>
    Public Function ListAsTemplatePackJobsByPalletId(value As Integer, ByVal deletedDate As Date) As List(Of TemplatePackJob)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletId("=") = value
        End With

        Return ListAsTemplatePackJobs(filterArgs)

    End Function

    ''' <summary>
    ''' This function returns all TemplatePackJobs for a specified PalletId as a dataTable of key and value fields.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the PalletId column.</param>
    ''' <returns></returns>
    Public Function FetchListForComboControlByPalletId(value As Integer, ByVal deletedDate As Date) As DataTable
        Dim myFilterArgs As New FilterArguments
        With myFilterArgs
            .DeletedDate(">=") = deletedDate
            .PalletId("=") = value
        End With

        Return FetchListForComboControl(myFilterArgs)

    End Function

#End Region

#End Region

#End Region

#End Region

#Region "CountBy methods."

#Region "TemplateGraderSetupId Property CountBy methods."

    ''' <summary>
    ''' This function returns the number of TemplatePackJobs for a specified TemplateGraderSetupId.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the TemplateGraderSetupId column.</param>
    ''' <returns></returns>
    Public Function RecordCountByTemplateGraderSetupId(value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .TemplateGraderSetupId("=") = value
        End With

        ' This counts with the same on-or-after DeletedDate rule as the matching list methods.
        Return RecordCount(filterArgs)

    End Function

#End Region

#Region "ProductId Property CountBy methods."

    ''' <summary>
    ''' This function returns the number of TemplatePackJobs for a specified ProductId.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the ProductId column.</param>
    ''' <returns></returns>
    Public Function RecordCountByProductId(value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductId("=") = value
        End With

        Return RecordCount(filterArgs)

    End Function

#End Region

#Region "LabelTypeId Property CountBy methods."

    ''' <summary>
    ''' This function returns the number of TemplatePackJobs for a specified LabelTypeId.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the LabelTypeId column.</param>
    ''' <returns></returns>
    Public Function RecordCountByLabelTypeId(value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .LabelTypeId("=") = value
        End With

        Return RecordCount(filterArgs)

    End Function

#End Region

#Region "DeletedDate Property CountBy methods."

    ''' <summary>
    ''' This function returns the number of TemplatePackJobs for a specified DeletedDate.
    ''' </summary>
    ''' <param name="value">The value to search for in the DeletedDate column.</param>
    ''' <returns></returns>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return RecordCount(filterArgs)

    End Function

#End Region

#Region "GraderId Property CountBy methods."

    ''' <summary>
    ''' This function returns the number of TemplatePackJobs for a specified GraderId.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the GraderId column.</param>
    ''' <returns></returns>
    Public Function RecordCountByGraderId(value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .GraderId("=") = value
        End With

        Return RecordCount(filterArgs)

    End Function

#End Region

#Region "PalletiseModeId Property CountBy methods."

    ''' <summary>
    ''' This function returns the number of TemplatePackJobs for a specified PalletiseModeId.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the PalletiseModeId column.</param>
    ''' <returns></returns>
    Public Function RecordCountByPalletiseModeId(value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletiseModeId("=") = value
        End With

        Return RecordCount(filterArgs)

    End Function

#End Region

#Region "PalletTypeId Property CountBy methods."

    ''' <summary>
    ''' This function returns the number of TemplatePackJobs for a specified PalletTypeId.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the PalletTypeId column.</param>
    ''' <returns></returns>
    Public Function RecordCountByPalletTypeId(value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletTypeId("=") = value
        End With

        Return RecordCount(filterArgs)

    End Function

#End Region

#Region "CustomerGroupId Property CountBy methods."

    ''' <summary>
    ''' This function returns the number of TemplatePackJobs for a specified CustomerGroupId.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the CustomerGroupId column.</param>
    ''' <returns></returns>
    Public Function RecordCountByCustomerGroupId(value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomerGroupId("=") = value
        End With

        Return RecordCount(filterArgs)

    End Function

#End Region

#Region "PalletIndicatorId Property CountBy methods."

    ''' <summary>
    ''' This function returns the number of TemplatePackJobs for a specified PalletIndicatorId.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the PalletIndicatorId column.</param>
    ''' <returns></returns>
    Public Function RecordCountByPalletIndicatorId(value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletIndicatorId("=") = value
        End With

        Return RecordCount(filterArgs)

    End Function

#End Region

#Region "PalletCardFormatId Property CountBy methods."

    ''' <summary>
    ''' This function returns the number of TemplatePackJobs for a specified PalletCardFormatId.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the PalletCardFormatId column.</param>
    ''' <returns></returns>
    Public Function RecordCountByPalletCardFormatId(value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletCardFormatId("=") = value
        End With

        Return RecordCount(filterArgs)

    End Function

#End Region

#Region "MarketId Property CountBy methods."

    ''' <summary>
    ''' This function returns the number of TemplatePackJobs for a specified MarketId.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the MarketId column.</param>
    ''' <returns></returns>
    Public Function RecordCountByMarketId(value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .MarketId("=") = value
        End With

        Return RecordCount(filterArgs)

    End Function

#End Region

#Region "PalletId Property CountBy methods."

    ''' <summary>
    ''' This function returns the number of TemplatePackJobs for a specified PalletId.
    ''' </summary>
    ''' <param name="deletedDate"></param>
    ''' <param name="value">The value to search for in the PalletId column.</param>
    ''' <returns></returns>
    Public Function RecordCountByPalletId(value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PalletId("=") = value
        End With

        Return RecordCount(filterArgs)

    End Function

#End Region

#End Region

#Region "Constructors and Class Initialise/Terminate"

    ''' <summary>
    ''' Create an instance of the business object.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Creates a new instance of a TemplatePackJob using a Custom Service sysArgs class to
    ''' control the database connection.
    ''' </summary>
    ''' <param name="sysArgs">The sysArgs object to be used.</param>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>
    ''' Create an instance of the business object which will use a supplied DbTransaction.
    ''' </summary>
    ''' <param name="transaction">A DbTransaction object to be used by the method</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Create an instance of the business object which will use the supplied transaction and sysArgs override.
    ''' </summary>
    ''' <param name="sysArgs">The sysArgs object to be used.</param>
    ''' <param name="transaction">A DbTransaction object to be used by the method</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Do any specific new initialisation here
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <param name="transaction"></param>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True

    End Sub

#End Region

#Region "GetOpenRecordSelect (Special) function."

    ''' <summary>
    ''' Returns the SQL used to open a record comprised of INNER JOIN statements for every Lookup table.
    ''' This function can be extended by using the UpdateOpenRecordSelect partial function.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String

        ' This column list must stay the same as FieldNames.OpenRecordSelect.
        Return "SELECT  " & FieldNames.TemplatePackJobId & ", TemplateGraderSetupId, ProductId, LabelTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp, GraderId, PalletiseModeId, PalletTypeId, CustomerGroupId, TemplatePackJobColour, PalletIndicatorId, PrintPalletCards, PrintPackLabels, PalletCardFormatId, MarketId, PrintInnerLabels, InnerLabelQuantity, SecondaryLabelTypeId, PalletId, DistancePerBin, Weight, PromptForPackQuantity, PromptForPalletType FROM [dbo].[TemplatePackJob]"

    End Function

#End Region

#Region "Overrides of BaseBusinessClass."

    ''' <summary>
    ''' Retrieves the record data without being selected by Value.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))

            ' A row is created first if the object has never been set up, so the copy that
            ' follows has a row to write into.
            If mDataRow Is Nothing Then
                NewData()
            End If
            RecordDataToDataRow(value, mDataRow)

            ' OldId is taken from the incoming data, so a later update targets the key that
            ' was supplied.
            OldId = Me.ID
            ' An incoming key of 0 makes the next save an INSERT. Any other key makes it an
            ' UPDATE.
            mbIsNew = (CInt(mDataRow(FieldNames.TemplatePackJobId)) = 0)
            ' The deleted flag is taken from the incoming DeletedDate, in the same way the
            ' DeletedDate setter sets it.
            MyBase.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)

        End Set
    End Property

    ''' <summary>
    ''' Creates 'empty' DataTable for the Class.
    ''' </summary>
    ''' <remarks>Edit this to remove deprecated fields or add new fields.</remarks>
    Protected Overrides Sub mDataTableInit()

        ' The column order and defaults here are the shape of every row this class creates. A
        ' new field has to be added here, in FieldNames, in all the SELECT strings and in the
        ' save SQL.
        mDataTable = New DataTable()

        With mDataTable

            .Columns.Add(New DataColumn(FieldNames.TemplatePackJobId, GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(DISPLAY_FIELDNAME, GetType(Integer)) With {.DefaultValue = 0})
            ' Foreign keys default to -1, the "not chosen" value. The key,
            ' TemplateGraderSetupId, colour and quantities default to 0.
            .Columns.Add(New DataColumn(FieldNames.ProductId, GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn(FieldNames.LabelTypeId, GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn(FieldNames.DeletedDate, GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
            ' CreatedDateTime has no default and stays DBNull until it is loaded or AddNew
            ' sets it.
            .Columns.Add(New DataColumn(FieldNames.CreatedDateTime, GetType(Date)))
            .Columns.Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})
            .Columns.Add(New DataColumn(FieldNames.GraderId, GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn(FieldNames.PalletiseModeId, GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn(FieldNames.PalletTypeId, GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn(FieldNames.CustomerGroupId, GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn(FieldNames.TemplatePackJobColour, GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.PalletIndicatorId, GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn(FieldNames.PrintPalletCards, GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn(FieldNames.PrintPackLabels, GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn(FieldNames.PalletCardFormatId, GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn(FieldNames.MarketId, GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn(FieldNames.PrintInnerLabels, GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn(FieldNames.InnerLabelQuantity, GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.SecondaryLabelTypeId, GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn(FieldNames.PalletId, GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn(FieldNames.DistancePerBin, GetType(Decimal)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.Weight, GetType(Decimal)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.PromptForPackQuantity, GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn(FieldNames.PromptForPalletType, GetType(Boolean)) With {.DefaultValue = False})

        End With

    End Sub

#End Region

#Region "Functions to handle Associations"

    ''' <summary>
    ''' Returns the pallet indicators of this TemplatePackJob
    ''' </summary>
    Public ReadOnly Property TemplatePackJobPalletIndicators() As List(Of TemplatePackJobPalletIndicator)
        Get

            Dim jobs As New TemplatePackJobPalletIndicator(mSysArgs, mDbTransaction)
            ' Now is used as the deleted-date cutoff, so indicators removed from the template
            ' are not listed (or copied to new pack jobs).
            Return jobs.ListAsTemplatePackJobPalletIndicatorsByTemplatePackJobId(CInt(ID), Now)

        End Get
    End Property

    ''' <summary>
    ''' This returns the distinct setup codes of active templates where the product has the
    ''' given brand and the customer group is not the one given. A template is included only if
    ''' its customer group has no active link to that brand.
    ''' </summary>
    Friend Function GetCustomerGroupBrandData(customerGroupId As Integer, brandId As Integer) As DataTable

        Dim mySql As String = "
			SELECT
				DISTINCT TemplateGraderSetup.TemplateGraderSetupCode
			FROM
				TemplatePackJob
					INNER JOIN
				Product ON TemplatePackJob.ProductId = Product.ProductId
					INNER JOIN
				TemplateGraderSetup ON TemplatePackJob.TemplateGraderSetupId = TemplateGraderSetup.TemplateGraderSetupId
			WHERE
				(Product.BrandID = @BrandID) AND
				(TemplatePackJob.CustomerGroupId <> @CustomerGroupId) AND
				(TemplateGraderSetup.DeletedDate = @DeletedDate) AND
				(TemplatePackJob.DeletedDate = @DeletedDate) AND
				NOT EXISTS
					(SELECT
						BrandToCustomerGroupId
					 FROM
						BrandToCustomerGroup
					 WHERE
						BrandToCustomerGroup.BrandId = Product.BrandId AND
						BrandToCustomerGroup.CustomerGroupId = TemplatePackJob.CustomerGroupId AND
						BrandToCustomerGroup.DeletedDate = @DeletedDate)"

        ' The database comes from casting mSysArgs to SystemArguments, so any other
        ' ISystemArguments implementation throws InvalidCastException here.
        Dim mydb As Database = CType(mSysArgs, SystemArguments).Db

        Try

            Dim myDbCommand As DbCommand = mydb.GetSqlStringCommand(mySql)
            mydb.AddInParameter(myDbCommand, "BrandID", DbType.Int32, brandId)
            mydb.AddInParameter(myDbCommand, "CustomerGroupId", DbType.Int32, customerGroupId)
            ' One parameter value marks "active" for all three tables, so every DeletedDate in
            ' the query is compared with the same empty-date value.
            mydb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Constants.EmptyDateValue)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

        Dim indicatorLookup As New TemplatePackJobPalletIndicator(mSysArgs, mDbTransaction)
        ' Both child lists are read with the cutoff from ReActivateRecord, and each child is
        ' reactivated separately through its own ReActivateRecord.
        Dim indicators As List(Of TemplatePackJobPalletIndicator) = indicatorLookup.ListAsTemplatePackJobPalletIndicatorsByTemplatePackJobId(CInt(value), originalDeletedDate)
        For Each indicator As TemplatePackJobPalletIndicator In indicators
            indicator.ReActivateRecord(indicator.ID)
        Next

        Dim areaLookup As New TemplatePackJobToPrintingStationArea(mSysArgs, mDbTransaction)
        Dim areas As List(Of TemplatePackJobToPrintingStationArea) = areaLookup.ListAsTemplatePackJobToPrintingStationAreasByTemplatePackJobId(CInt(value), originalDeletedDate)
        For Each area As TemplatePackJobToPrintingStationArea In areas
            area.ReActivateRecord(area.ID)
        Next

    End Sub

    Public ReadOnly Property TemplatePackJobToPrintingStationAreas() As List(Of TemplatePackJobToPrintingStationArea)
        Get
            Dim printingStationAreas As New TemplatePackJobToPrintingStationArea(mSysArgs, mDbTransaction)
            ' Now is the deleted-date cutoff, so the result depends on the moment the property
            ' is read.
            Return printingStationAreas.ListAsTemplatePackJobToPrintingStationAreasByTemplatePackJobId(CInt(Me.ID), Now)
        End Get
    End Property

    ''' <summary>
    ''' Helper function - NOTE - DeleteRecordOK is also called by CreateDeleteDbCommand to make the final check before deleting.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        'Check Property dependencies.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        'Below is a list of Child Records that this Parent Record has.
        'Please check each child record.If it can be deleted - leave it empty. 
        'If this parent record cannot be deleted if any of the child records exist, 
        'add a test to see if the child record exists. If child record exists - add an error message - 
        'and return a Methodresult.Failed
        Select Case mSysArgs.ClientType
            ' For web clients the whole decision is made by DalvaVanProvider. The caller
            ' supplies the more specific error message.
            Case ISystemArguments.ClientTypeIndex.WebClientLocal, ISystemArguments.ClientTypeIndex.WebClientAzure
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed 'calling procedure will return a more specific error message.
                End If
                Return result
            Case Else

        End Select

        'Add all the Child objects above this line

        Dim ClassName As String = ClassNameAsWords

        ' Errors always block. Warnings block only when ignoreWarnings is False.
        If Len(result.ErrorMessage) > 0 Then
            Return result
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf Len(result.WarningMessage) > 0 Then
            Return result
        Else
            result.Result = IMethodResult.MethodResultStatus.Successful
            Return result
        End If

    End Function

    Public Sub CopyToNewPackjob(ByVal newPackJob As PackJob, ByVal parentId As Integer, ByVal graderIds As IEnumerable(Of Integer))
        Dim result As IMethodResult

        With newPackJob
            ' AddNew resets whatever was already in newPackJob, so a caller can pass in a
            ' reused instance and still get a fresh insert.
            .AddNew()

            'Packjob fields
            .PackrunId = parentId
            .ProductId = Me.ProductId
            'Allow label removal on packjob template
            'Now only set LabelTypeId if the LabelType " is not deleted
            'if the LabelType '" is set to zero if it is deleted - as otherwise it will be set to deleted FK value - or zero by default
            'the code that will return value for the template - will handle the zero value
            If Me.LabelType.DeletedDate = Constants.EmptyDateValue Then
                .LabelTypeId = Me.LabelTypeId
            End If
            ' A job made from a template has no order line and no crate target, and -1 and 0
            ' are the values used for "none" here.
            .OrderLineId = -1
            .TargetCrates = 0
            ' This sits below the PackrunId assignment, so the dates are read from the pack
            ' run given as parentId. BestBeforeDate and DisplayUntilDate below are both
            ' counted from this value, so it must be set before them.
            .PackedOnDate = .Packrun.StartDateTime
            ' This reads .Product on the new job, so it must stay below the line that sets
            ' .ProductId. The date is the pack date plus the product's BestBeforeDays. For
            ' example, a pack date of 1 March with BestBeforeDays 10 gives 11 March.
            .BestBeforeDate = .PackedOnDate.AddDays(.Product.BestBeforeDays)
            ' This works the same way as BestBeforeDate but uses DisplayUntilDays. For
            ' example, a pack date of 1 March with DisplayUntilDays 7 gives 8 March.
            .DisplayUntilDate = .PackedOnDate.AddDays(.Product.DisplayUntilDays)
            .HarvestDate = .Packrun.HarvestDate
            .PalletiseModeId = Me.PalletiseModeId
            .PalletTypeId = Me.PalletTypeId
            .PalletId = -1
            ' The template's customer group is used only when it is above zero and the
            ' CustomerGroupByPackjob registry setting is on. In every other case the new job
            ' takes its pack run's customer group. For example, template group 12 with the
            ' setting off gives the pack run's group, and template group 0 with the setting on
            ' also gives the pack run's group.
            .CustomerGroupId = If(Me.CustomerGroupId > 0 AndAlso Registry.AppReg(mSysArgs).CustomerGroupByPackjob, Me.CustomerGroupId, .Packrun.CustomerGroupId)
            .PackjobColour = Me.TemplatePackJobColour
            .PalletIndicatorId = Me.PalletIndicatorId
            .PrintPalletCards = Me.PrintPalletCards
            .PrintPackLabels = Me.PrintPackLabels
            ' The product's pallet card format wins over the template's whenever it is above
            ' zero. For example, product format 5 with template format 2 gives 5, and product
            ' format 0 or -1 with template format 2 gives 2.
            .PalletCardFormatId = If(Me.Product.PalletCardFormatId > 0, Me.Product.PalletCardFormatId, Me.PalletCardFormatId)
            .MarketId = Me.MarketId
            .PrintInnerLabels = Me.PrintInnerLabels
            .SecondaryLabelTypeId = Me.SecondaryLabelTypeId
            .InnerLabelQuantity = Me.InnerLabelQuantity
            ' The template's PalletId goes to PalletisationPalletId. The job's own PalletId is
            ' set to -1 above, so the two fields are not the same setting.
            .PalletisationPalletId = Me.PalletId
            .DistancePerBin = Me.DistancePerBin
            .Weight = Me.Weight
            .PromptForPackQuantity = Me.PromptForPackQuantity
            .PromptForPalletType = Me.PromptForPalletType

            ' The grader is chosen in three steps. If the list holds exactly one grader, that
            ' grader is used even when it differs from the template's GraderId. If the list
            ' holds several, the template's GraderId is kept only when it is one of them.
            ' Otherwise GraderId is -1, and that includes an empty list. For example, {4}
            ' gives 4, {4, 7} with template grader 7 gives 7, and {4, 7} with template grader
            ' 9 gives -1.
            If graderIds.Count = 1 Then ' only one grader in template - make sure packrun has assigned that grader.
                .GraderId = graderIds.First
            ElseIf graderIds.Contains(Me.GraderId) Then ' more than one grader in template - but current configured grader is in templated list.
                .GraderId = Me.GraderId
            Else
                .GraderId = -1
            End If

            ' A failed save throws a plain Exception carrying the result's error message. In
            ' that case the pallet indicators and printing station areas below are not copied.
            result = .SaveRecord

            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(result.ErrorMessage)
            End If

        End With

        ' This must follow the save, because the copied child rows need the identity value
        ' that SaveRecord writes into the new job's ID.
        CopyIndicatorsToPackrun(CInt(newPackJob.ID))

        Dim newPackJobToArea As New PackJobToPrintingStationArea(mSysArgs, mDbTransaction)
        ' This list is read with Now as the deleted-date cutoff, so only the areas that pass
        ' that cutoff at copy time are copied to the new pack job.
        For Each printingStationArea As TemplatePackJobToPrintingStationArea In TemplatePackJobToPrintingStationAreas
            printingStationArea.CopyToNewPackJobToArea(newPackJobToArea, CInt(newPackJob.ID))
        Next

    End Sub

    Public Sub CopyIndicatorsToPackrun(ByVal packjobId As Integer)
        Dim newIndicator As New PackJobPalletIndicator(mSysArgs, mDbTransaction)
        For Each templateIndicator As TemplatePackJobPalletIndicator In Me.TemplatePackJobPalletIndicators
            ' One instance is reused for every indicator, and AddNew resets it so that each
            ' SaveRecord inserts a separate row.
            newIndicator.AddNew()
            newIndicator.PackJobId = packjobId
            newIndicator.PalletIndicatorId = templateIndicator.PalletIndicatorId
            Dim saveResult As IMethodResult = newIndicator.SaveRecord()
            If saveResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(saveResult.ErrorMessage)
            End If
        Next
        newIndicator = Nothing
    End Sub
    Public Function ClearGraderSetup() As IMethodResult

        Dim tpjpsa As New TemplatePackJobToPrintingStationArea(mSysArgs)
        For Each area As TemplatePackJobToPrintingStationArea In tpjpsa.ListAsTemplatePackJobToPrintingStationAreasByTemplatePackJobId(CInt(Me.ID), Now)
            ' Each area is deleted with events broadcast and warnings not ignored. The first
            ' failure is returned, and the areas already deleted stay deleted.
            Dim result As IMethodResult = area.DeleteRecord(area.ID, True, False)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
            End If
        Next

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function

#End Region

    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        ' Most of the key checks here reject only 0. The value -1, which AddNew and the column
        ' defaults use, passes them.
        If TemplateGraderSetupId = 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Template Grader Setup must be specified."))
        End If

        If ProductId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.ProductId, "Product must be specified."))
        End If

        If LabelTypeId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.LabelTypeId, "Label Type must be specified."))
        End If

        If GraderId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.GraderId, "Grader must be specified."))
        End If

        ' This check runs only when a product is chosen. If both registry settings are off,
        ' the product's variety must equal the grader setup's variety. If either
        ' ValidatePackJobSetUpByProduce or EnableLinkedVariety is on, only the produce has to
        ' match.
        If ProductId > 0 Then
            With Registry.AppReg(mSysArgs)
                If Not .ValidatePackJobSetUpByProduce AndAlso Not .EnableLinkedVariety Then
                    ' Reading Product and TemplateGraderSetup opens those records. If one
                    ' cannot be opened, an ApplicationException is thrown instead of a
                    ' validation error being added.
                    If Me.Product.VarietyId <> Me.TemplateGraderSetup.VarietyId Then
                        errors.Add(New ValidateRecordResult(FieldNames.ProductId, "Variety of product must match the variety of the TemplateGraderSetup."))
                    End If
                Else
                    If Me.Product.ProduceId <> Me.TemplateGraderSetup.ProduceId Then
                        errors.Add(New ValidateRecordResult(FieldNames.ProductId, "Produce of product must match the produce of the TemplateGraderSetup."))
                    End If
                End If
            End With
        End If

        If PalletiseModeId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.PalletiseModeId, "Palletise Mode must be specified."))
        End If

        If PalletTypeId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.PalletTypeId, "Pallet Type must be specified."))
        End If

        If CustomerGroupId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.CustomerGroupId, "Customer Group must be specified."))
        End If

        If PalletIndicatorId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.PalletIndicatorId, "Pallet Indicator must be specified."))
        End If

        ' With pallet card printing on, a format must be a real key above zero, so -1 is
        ' rejected as well. With printing off, only 0 is rejected.
        If Me.PrintPalletCards Then
            If Me.PalletCardFormatId <= 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.PalletCardFormatId, "Pallet Card Format must be specified."))
            End If
        ElseIf PalletCardFormatId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.PalletCardFormatId, "Pallet Card Format must be specified."))
        End If

        If MarketId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.MarketId, "Market must be specified."))
        End If

        If SecondaryLabelTypeId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.SecondaryLabelTypeId, "Secondary Label Type must be specified."))
        End If

        If PalletId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.PalletId, "Pallet must be specified."))
        End If

        ' An empty list means the record passed. SaveRecord then adds the database timestamp
        ' check before deciding.
        Return errors

    End Function

End Class
