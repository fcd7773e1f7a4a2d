' Stores, for each pair of user and pallet card format, the printer that user chose, on top of the
' shared base class that loads, saves and deletes records. An instance holds one DataRow whose
' columns are defined in mDataTableInit, and RecordData converts between that row and a
' dictionary. Shared helpers look up, save or clear a user's printer choices. Each helper builds
' its own instance on the transaction it is given, so its database work runs in whatever
' transaction the caller passes.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel.DataAnnotations

Partial Public Class UserPalletCardPrinter
    Inherits BaseBusinessClass

#Region "Member Variables"

    ''' <summary>
    ''' This constant also names the user id column in mDataTableInit, so changing its value renames
    ''' that column.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "AppUserId"
    Public Const ClassNameToText As String = "User Pallet Card Printer"
    Public Const TABLE_NAME As String = "[dbo].[UserPalletCardPrinter]"
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region

#Region "Default Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' After the base initialisation, this sets the readable class name and turns on DeletedDate
    ''' handling.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub
#End Region

#Region "MustOverride"

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

#End Region

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' A row must exist before RecordDataToDataRow can copy values into it, so one is
            ' created on first assignment.
            If mDataRow Is Nothing Then
                Me.NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' An id of 0 is the id column's default, so a dictionary that carries
            ' UserPalletCardPrinterId 0, or leaves it at the default, marks the record as new.
            mbIsNew = (CInt(mDataRow("UserPalletCardPrinterId")) = 0)
            ' DeletedDate defaults to Constants.EmptyDateValue, so any other date marks the record
            ' as deleted.
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim col As DataColumn

            col = New DataColumn("UserPalletCardPrinterId", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            ' The value -1 marks an unset user here and on the format and printer columns.
            ' FetchCurrentUserSavedPrinterId returns the same -1 when it finds no saved printer.
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("PalletCardFormatId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("PrinterId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(System.DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            ' CreatedDateTime has no default, so a new row holds DBNull until a value is set.
            col = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(col)

            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With
    End Sub

#Region "User Printer Defaults"

    Public Shared Function FetchCurrentUserSavedPrinterId(ByVal sysArgs As ISystemArguments, ByVal dbTrans As System.Data.Common.DbTransaction, ByVal palletCardFormatId As Integer) As Integer
        ' The current user's AppUserId is converted with CInt and passed to the overload that
        ' takes an explicit user id.
        Return FetchCurrentUserSavedPrinterId(sysArgs, dbTrans, CInt(sysArgs.AppUserId), palletCardFormatId)
    End Function

    Public Shared Function FetchCurrentUserSavedPrinterId(ByVal sysArgs As ISystemArguments, ByVal dbTrans As System.Data.Common.DbTransaction, ByVal appUserId As Integer, ByVal palletCardFormatId As Integer) As Integer
        ' A user id or format id of zero or less returns -1 straight away, with no database call.
        ' For example, appUserId 0 with palletCardFormatId 5 gives -1.
        If appUserId <= 0 OrElse palletCardFormatId <= 0 Then
            Return -1
        End If

        Dim obj As New UserPalletCardPrinter(sysArgs, dbTrans)
        Dim filterArgs As New FilterArguments
        filterArgs.AppUserId = appUserId
        filterArgs.PalletCardFormatId = palletCardFormatId

        ' Only PrinterId is loaded. A failed open returns -1, the same value as "no saved
        ' printer", so a caller can't tell a missing row from an error.
        If obj.OpenRecordWithProperties(filterArgs, New String() {FieldNames.PrinterId}).IsSuccessful Then
            Return obj.PrinterId
        Else
            Return -1
        End If
    End Function

    Public Shared Function SavePrinterForCurrentUser(ByVal sysArgs As ISystemArguments, ByVal dbTrans As System.Data.Common.DbTransaction, ByVal palletCardFormatId As Integer, ByVal printerId As Integer) As IMethodResult
        Return SavePrinterForCurrentUser(sysArgs, dbTrans, CInt(sysArgs.AppUserId), palletCardFormatId, printerId)
    End Function

    Public Shared Function SavePrinterForCurrentUser(ByVal sysArgs As ISystemArguments, ByVal dbTrans As System.Data.Common.DbTransaction, ByVal appUserId As Integer, ByVal palletCardFormatId As Integer, ByVal printerId As Integer) As IMethodResult
        ' An existing record for this user and format is updated; otherwise one is built from these
        ' three values. ThrowIfError throws on failure, so a returned result is always Success.
        Dim obj As New UserPalletCardPrinter(sysArgs, dbTrans)
        Dim filterArgs As New FilterArguments
        filterArgs.AppUserId = appUserId
        filterArgs.PalletCardFormatId = palletCardFormatId
        ' All fields are loaded, not just PrinterId, so the object that gets saved carries the
        ' existing row's id and other values.
        If obj.OpenRecordWithProperties(filterArgs, FieldNames.ToArray()).IsSuccessful Then
            obj.PrinterId = printerId
        Else
            ' A new object replaces the one whose open failed, so nothing from the failed lookup
            ' is carried into the save.
            obj = New UserPalletCardPrinter(sysArgs, dbTrans) With {.AppUserId = appUserId, .PalletCardFormatId = palletCardFormatId, .PrinterId = printerId}
        End If
        obj.SaveRecord().ThrowIfError()
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    Public Shared Function ClearPrinterDefaultsForCurrentUser(ByVal sysArgs As ISystemArguments, ByVal dbTrans As System.Data.Common.DbTransaction) As IMethodResult
        Return ClearPrinterDefaultsForCurrentUser(sysArgs, dbTrans, CInt(sysArgs.AppUserId))
    End Function

    Public Shared Function ClearPrinterDefaultsForCurrentUser(ByVal sysArgs As ISystemArguments, ByVal dbTrans As System.Data.Common.DbTransaction, ByVal appUserId As Integer) As IMethodResult
        Dim obj As New UserPalletCardPrinter(sysArgs, dbTrans)
        Dim filterArgs As New FilterArguments
        filterArgs.AppUserId = appUserId
        ' The filter names only the user, so the user's rows for every pallet card format are
        ' removed in one call.
        Return obj.BulkDeleteRecordsByFilterArguments(filterArgs, True)
    End Function

#End Region

End Class
