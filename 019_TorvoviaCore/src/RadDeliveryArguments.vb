' Carries everything one delivery of a report needs: the method, format, process, report object,
' recipient address, target folder and FTP access id. FileName can only be set through
' SetFileName, which fills column placeholders from a subscriber data row. FullFileName then joins
' that name to DeliveryPath.
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Constants

Public Class RadDeliveryArguments
    Implements IRadDeliveryArguments

    Private _FileName As String

    Public Property DeliveryMethodId As DeliveryMethodIndex Implements IRadDeliveryArguments.DeliveryMethodId
    Public Property Process As IRadScheduleProcess Implements IRadDeliveryArguments.Process
    Public Property Report As Object Implements IRadDeliveryArguments.Report
    Public Property EmailAddress As String Implements IRadDeliveryArguments.EmailAddress
    Public Property DeliveryPath As String Implements IRadDeliveryArguments.DeliveryPath
    Public ReadOnly Property FileName As String Implements IRadDeliveryArguments.FileName
        Get
            Return _FileName
        End Get
    End Property
    ''' <summary>
    ''' Each "&lt;ColumnName&gt;" token is replaced by that column's value from the row. For
    ''' example, name "Inv_&lt;CustNo&gt;" with CustNo = 42 and extn "pdf" gives "Inv_42.pdf".
    ''' Tokens with no matching column stay as they are.
    ''' </summary>
    Public Sub SetFileName(fileNameWithOutExtension As String, datRow As System.Data.DataRow, extn As String)
        Dim token As String

        If datRow IsNot Nothing Then
            For Each col As DataColumn In datRow.Table.Columns
                token = "<" & col.ColumnName & ">"
                If fileNameWithOutExtension.IndexOf(token) > -1 Then
                    ' Every occurrence of the token is replaced. The value is converted to a
                    ' string and passed through Util.ConvertToValidFileName with '_' as its second
                    ' argument. Matching is case-sensitive.
                    fileNameWithOutExtension = Replace(fileNameWithOutExtension, token, Util.ConvertToValidFileName(Convert.ToString(datRow(col)), "_"c))
                End If
            Next
        End If

        ' A dot is always added here, so extn must be given without one; otherwise the name ends
        ' up with two dots.
        _FileName = fileNameWithOutExtension & "." & extn

    End Sub
    Public ReadOnly Property FullFileName As String Implements IRadDeliveryArguments.FullFileName
        Get
            ' SetFileName must run first. Until then FileName is Nothing, and Path.Combine throws
            ' on a null argument.
            Return IO.Path.Combine(DeliveryPath, FileName)
        End Get
    End Property
    Public Property DeliveryFormatId As DeliveryFormatIndex Implements IRadDeliveryArguments.DeliveryFormatId
    Public Property SubscriberQueryDataRow As DataRow = Nothing Implements IRadDeliveryArguments.SubscriberQueryDataRow
    Public Property FTPAccessId As Integer Implements IRadDeliveryArguments.FTPAccessId


End Class
