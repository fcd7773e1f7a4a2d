' Declares the table rows and cells, an SQL data source, and the state fields for a DevExpress
' XtraReport subclass: system arguments, a despatch, a marketer, a GST mode, option flags and a
' GST number.
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces
Imports DorleZa.ApplicationLogic
Imports DorleZa.BusinessObjects.GSTModeHelper

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DespatchSalesInvoiceReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    'Required by the Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each of the three rows declared here has two cells, and WithEvents lets Handles clauses bind
    ''' to any of these controls.
    ''' </summary>
    Friend WithEvents XrTableRowFreightCN As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell15 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell16 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRowRequiredBy As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell18 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell19 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRowPaymentTerms As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell20 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell21 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents SqlDataSource2 As DevExpress.DataAccess.Sql.SqlDataSource

    ''' <summary>
    ''' Dim at class level makes these fields Private to this class.
    ''' </summary>
    Dim _sysArgs As ISystemArguments

    Dim _gstMode As GSTMode
    Dim _useTouchOrders As Boolean
    ''' <summary>
    ''' Until assigned, this Integer holds 0, and each Boolean flag below holds False.
    ''' </summary>
    Dim _despatchId As Integer

    Dim _despatch As Despatch

    Dim _marketer As Marketer
    Dim _useMarketer As Boolean
    Dim _usePrimaryDespatch As Boolean
    Dim _useForex As Boolean
    Dim _enableLevies As Boolean
    Dim _levyExempt As Boolean
    Dim _useQUAVEDEXDocs As Boolean
    Dim _useLanmeriaDocs As Boolean
    Dim _useSingleSalesInvoice As Boolean
    Dim _useTelviTixDocs As Boolean
    Dim _usePridaRoDocuments As Boolean
    ''' <summary>
    ''' Until assigned, this holds Nothing, not an empty string.
    ''' </summary>
    Dim _organisationGSTNumber As String

End Class
