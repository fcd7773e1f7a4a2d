Imports DevExpress.XtraGrid.Views.Grid
Imports Torvovia.Core
Imports Torvovia.Interfaces

Namespace Pivot
    ''' <summary>
    ''' Used by the PivotForm and PrintPreviewForm forms and their constructors.
    ''' </summary>
    Public Class PivotFormOptions

        Public Const DEFAULT_LAYOUT_NAME = "Default"

        ''' <summary>
        ''' If true, grid columns will be resized so all fit within the view width, on file open. 
        ''' </summary>
        Public Property BestFitColumnsOnLoad As Boolean = False ' This takes a little while to do on large amounts of data
        ''' <summary>
        ''' this is just the XML text that defines the default for this PivotReportingTemplate.Id. Legacy. 
        ''' </summary>
        Public Property DefaultLayoutXML As String
        ''' <summary>
        ''' If true, selects the default layout (the one which matches the last modified date on the version found in the database), otherwise it selects the first named layout in the list. 
        ''' </summary>
        Public Property SelectDefaultLayoutOnOpen As Boolean = True
        ''' <summary>
        ''' If SelectDefaultLayoutOnOpen is True, it selects this layout name on open. 
        ''' </summary>
        Public Property DefaultLayoutName As String = DEFAULT_LAYOUT_NAME
        ''' <summary>
        ''' Decides whether a message box warning will be displayed before overwriting an existing layout, if the user chose one, then selected to save as default or save with same name. 
        ''' </summary>
        Public Property AskToOverwriteExistingLayouts As Boolean = True
        ''' <summary>
        ''' Can eb set to false (the default below) to remove the filters (the little boxes) above the report columns. 
        ''' </summary>
        Public Property ShowGridAutoFilterRow As Boolean = False
        ''' <summary>
        ''' Can be set to true to add summary rows to the grid. 
        ''' </summary>
        Public Property ShowGridFooter As Boolean = False
        ''' <summary>
        ''' If true allows multi select (the default). 
        ''' </summary>
        Public Property AllowMultiSelect As Boolean = True
        ''' <summary>
        ''' false gives rows of multi select, true selects a rectangle of cells. 
        ''' </summary>
        Public Property CellMultiSelect As Boolean = False
        ''' <summary>
        ''' Text filter typically uses "begins with", not "contains"
        ''' </summary>
        Public Property ResetAutoFilterConditionToBeginsWith As Boolean

        ''' <summary>
        ''' Only used by PivotForm constructor (called either directly or via PrintPreview (so both, really), not by the FastData constructors. 
        ''' </summary>
        Public Property DataSource As Object
            Set(value As Object)
                _DataSource = value
            End Set
            Get
                Return _DataSource
            End Get
        End Property
        Private _DataSource As Object

        Public LinqDataSourceArgs As LinqDataSourceArguments

        Public ReadOnly Property PivotReportingTemplate As PivotReportingTemplate
            Get
                Return _PivotReportingTemplate
            End Get
        End Property

        Dim _PivotReportingTemplate As PivotReportingTemplate

        Public DisplayType As PivotReportingTemplate.DisplayTypeIndex

        Dim SystemArgs As ISystemArguments

        ''' <summary>
        ''' for single pivot grid use
        ''' </summary>
        Sub New(ByVal sysArgs As ISystemArguments)
            ' With no template loaded, PivotReportingTemplate stays Nothing, DisplayType keeps its
            ' default value and DataSource must be set by the caller.
            MyBase.New()
            SystemArgs = sysArgs
        End Sub

        ''' <summary>
        ''' complete access to pivot grid properties
        ''' </summary>
        Sub New(ByVal sysArgs As ISystemArguments, ByVal pivotReportingTemplateId As Integer)

            'Get the DisplayTypeId from the DB and pivot reporting template PR from the database. Fix for 4.0.6.0
            Dim template As New PivotReportingTemplate(sysArgs)
            Dim mr = template.OpenRecord(pivotReportingTemplateId)

            ' A failed open throws, so no options object exists for a template that cannot be
            ' read.
            If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ArgumentException($"Unable to open pivot remporting template where Id = {pivotReportingTemplateId}. {mr.ErrorMessage}")
            End If

            NewCommon(sysArgs, template)

        End Sub

        ''' <summary>
        ''' complete access to pivot grid properties
        ''' </summary>
        Sub New(sysArgs As ISystemArguments, template As PivotReportingTemplate)
            NewCommon(sysArgs, template)
        End Sub

        ''' <summary>
        ''' Both template constructors share this setup, so they end in the same state.
        ''' </summary>
        Private Sub NewCommon(sysArgs As ISystemArguments, template As PivotReportingTemplate)

            _PivotReportingTemplate = template

            ' The layout text is copied once here, so later changes to the template's layout do
            ' not reach DefaultLayoutXML.
            DefaultLayoutXML = _PivotReportingTemplate.LayoutStringXML

            DisplayType = _PivotReportingTemplate.DisplayTypeId

            'most of the time, use the main db connection, if possible. 
            'If UseCurrentConnection = false, use the AlternativeConnectionString connection instead. 
            Dim connString = If(template.UseCurrentConnection, sysArgs.Db.ConnectionString, template.AlternativeConnectionString)

            'Get proper linq source from database and use SQL if not set.
            Dim useLINQ = (New AppRegistry(sysArgs)).UseLinqAsSource

            ' LINQ is used only when the registry setting, the template flag and the query all
            ' allow it. Any query text containing ORDER BY in any letter case falls back to the
            ' SQL data source, even when the words appear only inside a comment or string.
            If useLINQ AndAlso template.UseLinqDataSource AndAlso Not _PivotReportingTemplate.SqlQueryString.ToUpper().Contains("ORDER BY") Then
                LinqDataSourceArgs = New LinqDataSourceArguments(connString, _PivotReportingTemplate)

            End If

            ' This must run after DisplayType and LinqDataSourceArgs are set above, because
            ' UsesLinq reads both. A non-pivot display type loads DataSource here even when
            ' LinqDataSourceArgs was created.
            If Not UsesLinq() Then

                ' The data source is fetched while the object is being constructed, not when the
                ' form opens.
                DataSource = PivotReport.GetPivotDataSource(sysArgs, Nothing, _PivotReportingTemplate.Id)

            End If

        End Sub

        Public Function UsesLinq() As Boolean

            ' Only the pivot grid display types can use LINQ; every other display type always gets
            ' False.
            If {PivotReportingTemplate.DisplayTypeIndex.PivotGrid, PivotReportingTemplate.DisplayTypeIndex.ChartAndPivotGrid}.Contains(DisplayType) Then

                If LinqDataSourceArgs Is Nothing Then

                    Return False

                Else

                    ' A table or view name with zero length counts as not using LINQ, so the SQL
                    ' data source is loaded instead.
                    Return (LinqDataSourceArgs.TableOrViewName.Length > 0)

                End If

            End If

            Return False

        End Function

    End Class

End Namespace
