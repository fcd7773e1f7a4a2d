' Builds the data tables behind the web portal's drop-downs and grids, and sends e-mails about web
' portal orders. Each WebPortalControlLoads method fills a business object's filter arguments and
' asks that object for combo or grid rows. The facility, supplier, customer and marketer loads
' first read the user's permitted IDs from the security object. WebPortalEmailManager opens an
' order into its shared _order field and then runs one send routine through BeginInvoke on a
' worker thread. Each routine builds a subject and body from _order, may attach the Attachment
' stream as a PDF and closes that stream after sending, so Attachment must be set before
' SendOrderEmail is called.
Imports System.IO
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class WebPortalControlLoads

    ''' <summary>
    ''' Returns the facilities a user may pick for the given functionality; the security object
    ''' supplies the permitted facility IDs and the branches below turn them into filter values
    ''' before the Facility object fetches the combo rows.
    ''' </summary>
    Public Shared Function LoadFacilityComboData(ByVal sysArgs As ISystemArguments, userSecurityObject As WebPortalSecurityObject, ByVal functionalityIndex As Functionality.FunctionalityIndex) As DataTable

        'load filter criteria and apply
        Dim filterObject As Facility.FilterArguments
        Dim userIds As List(Of Integer) = New List(Of Integer)
        ' Any exception from the security lookup is discarded, and userIds then stays as the empty
        ' list created above, which reaches the final Else branch rather than the Nothing branch.
        Try
            userIds = userSecurityObject.Item(functionalityIndex, AttributeType.AttributeTypeIndex.Facility)
        Catch ex As Exception
            'do nothing
        End Try

        filterObject = New Facility.FilterArguments()
        filterObject.Clear()
        ' Ordering ignores the user's facility IDs altogether and filters only on Id greater than
        ' -1 and a deleted date later than now.
        If functionalityIndex = Functionality.FunctionalityIndex.Ordering Then
            'we want all facilities available to select when placing an Inventory order
            filterObject.Id(">") = -1
            filterObject.DeletedDate(">") = Now
        Else
            ' Nothing from the security object sets an Id equal to -999 filter instead of leaving
            ' the list open; a list holding just 0, e.g. {0}, filters on Id > 0 and DeletedDate >
            ' Now instead of on IDs.
            If userIds Is Nothing Then
                filterObject.Id("=") = -999
            ElseIf userIds.Count = 1 AndAlso userIds(0) = 0 Then
                filterObject.DeletedDate(">") = Now
                filterObject.Id(">") = 0
            Else
                ' Any other list, e.g. {3, 7}, is passed whole as the FacilityIds filter, with no
                ' deleted-date condition added.
                filterObject.FacilityIds("=") = userIds
            End If
        End If
        Return (New Facility(sysArgs)).FetchListForComboControl(filterObject)
    End Function

    ''' <summary>
    ''' Follows the same three-way rule as LoadFacilityComboData for supplier IDs, but has no
    ''' Ordering exception, so every functionality is scoped by the user's IDs.
    ''' </summary>
    Public Shared Function LoadSupplierComboData(ByVal sysArgs As ISystemArguments, userSecurityObject As WebPortalSecurityObject, ByVal functionalityIndex As Functionality.FunctionalityIndex) As DataTable

        'load filter criteria and apply
        Dim filterObject As Supplier.FilterArguments
        Dim userIds As List(Of Integer) = New List(Of Integer)
        Try
            userIds = userSecurityObject.Item(functionalityIndex, AttributeType.AttributeTypeIndex.Supplier)
        Catch ex As Exception
            'do nothing
        End Try

        filterObject = New Supplier.FilterArguments()
        filterObject.Clear()
        If userIds Is Nothing Then
            filterObject.Id("=") = -999
        ElseIf userIds.Count = 1 AndAlso userIds(0) = 0 Then
            filterObject.DeletedDate(">") = Now
            filterObject.Id(">") = 0
        Else
            filterObject.SupplierIds("=") = userIds
        End If
        Return (New Supplier(sysArgs)).FetchListForComboControl(filterObject)
    End Function

    ''' <summary>
    ''' The deleted-date filter is the only condition here; no Id filter is set.
    ''' </summary>
    Public Shared Function LoadPackrunTypeComboData(ByVal sysArgs As ISystemArguments) As DataTable
        Dim filterObject As New PackrunType.FilterArguments
        filterObject.DeletedDate(">") = Now
        Return (New PackrunType(sysArgs)).FetchListForComboControl(filterObject)
    End Function

    ''' <summary>
    ''' With gridControl True the extra Id &gt; 0 filter applies and the full list comes from
    ''' ListAsDataTable; with False the combo fetch runs with only the deleted-date filter.
    ''' </summary>
    Public Shared Function LoadProduceComboData(ByVal sysArgs As ISystemArguments, gridControl As Boolean) As DataTable
        Dim filterObject As New Produce.FilterArguments
        filterObject.DeletedDate(">") = Now
        Dim dtb As DataTable
        If gridControl Then
            filterObject.Id(">") = 0
            dtb = (New Produce(sysArgs)).ListAsDataTable(filterObject)
        Else
            dtb = (New Produce(sysArgs)).FetchListForComboControl(filterObject)
        End If
        Return dtb
    End Function

    Public Shared Function LoadVarietyComboData(ByVal sysArgs As ISystemArguments, gridControl As Boolean) As DataTable
        Dim filterObject As New Variety.FilterArguments
        filterObject.DeletedDate(">") = Now
        Dim dtb As DataTable
        If gridControl Then
            filterObject.Id(">") = 0
            dtb = (New Variety(sysArgs)).ListAsDataTable(filterObject)
        Else
            dtb = (New Variety(sysArgs)).FetchListForComboControl(filterObject)
        End If
        Return dtb
    End Function

    Public Shared Function LoadProductSizeComboData(ByVal sysArgs As ISystemArguments) As DataTable
        Dim filterObject As New ProductSize.FilterArguments
        filterObject.DeletedDate(">") = Now
        Return (New ProductSize(sysArgs)).FetchListForComboControl(filterObject)
    End Function

    ''' <summary>
    ''' Uses the Dapper-based Brand object, so the filter is added by column name and operator
    ''' string, and the result is an IEnumerable(Of Object), not a DataTable like the other loads.
    ''' </summary>
    Public Shared Function LoadBrandComboData(sysArgs As ISystemArguments) As IEnumerable(Of Object)

        'load filter criteria and apply
        Dim obj As New DapperObjects.BusinessObjects.Brand(sysArgs)
        Dim filterObject As IDapperFilterArguments = obj.CreateFilterArguments
        filterObject.Add("DeletedDate", Now, ">")

        Return obj.FetchListForComboControl(filterObject)

    End Function

    ''' <summary>
    ''' Same grid/combo split as LoadProduceComboData: Id &gt; 0 is added only for the grid call.
    ''' </summary>
    Public Shared Function LoadGradeComboData(ByVal sysArgs As ISystemArguments, gridControl As Boolean) As DataTable
        Dim filterObject As New Grade.FilterArguments
        filterObject.DeletedDate(">") = Now
        Dim dtb As DataTable
        If gridControl Then
            filterObject.Id(">") = 0
            dtb = (New Grade(sysArgs)).ListAsDataTable(filterObject)
        Else
            dtb = (New Grade(sysArgs)).FetchListForComboControl(filterObject)
        End If
        Return dtb
    End Function

    Public Shared Function LoadHandlingUnitComboData(ByVal sysArgs As ISystemArguments) As DataTable
        Dim filterObject As New HandlingUnit.FilterArguments
        filterObject.DeletedDate(">") = Now
        Return (New HandlingUnit(sysArgs)).FetchListForComboControl(filterObject)
    End Function

    ''' <summary>
    ''' Applies the facility-style rule to customer IDs: Nothing gives Id = -999, a lone 0 gives Id
    ''' &gt; 0 with the deleted-date filter, and any other list filters on CustomerIds.
    ''' </summary>
    Public Shared Function LoadCustomerComboData(ByVal sysArgs As ISystemArguments, userSecurityObject As WebPortalSecurityObject, ByVal functionalityIndex As Functionality.FunctionalityIndex) As DataTable

        'load filter criteria and apply
        Dim filterObject As Customer.FilterArguments
        Dim userIds As List(Of Integer) = New List(Of Integer)
        Try
            userIds = userSecurityObject.Item(functionalityIndex, AttributeType.AttributeTypeIndex.Customer)
        Catch ex As Exception
            'do nothing
        End Try

        filterObject = New Customer.FilterArguments()
        filterObject.Clear()
        If userIds Is Nothing Then
            filterObject.Id("=") = -999
        ElseIf userIds.Count = 1 AndAlso userIds(0) = 0 Then
            filterObject.DeletedDate(">") = Now
            filterObject.Id(">") = 0
        Else
            filterObject.CustomerIds("=") = userIds
        End If
        Return (New Customer(sysArgs)).FetchListForComboControl(filterObject)
    End Function

    ''' <summary>
    ''' Applies the same rule to marketer IDs, again with no special case for any functionality.
    ''' </summary>
    Public Shared Function LoadMarketerComboData(ByVal sysArgs As ISystemArguments, userSecurityObject As WebPortalSecurityObject, ByVal functionalityIndex As Functionality.FunctionalityIndex) As DataTable

        'load filter criteria and apply
        Dim filterObject As Marketer.FilterArguments
        Dim userIds As List(Of Integer) = New List(Of Integer)
        Try
            userIds = userSecurityObject.Item(functionalityIndex, AttributeType.AttributeTypeIndex.Marketer)
        Catch ex As Exception
            'do nothing
        End Try

        filterObject = New Marketer.FilterArguments()
        filterObject.Clear()
        If userIds Is Nothing Then
            filterObject.Id("=") = -999
        ElseIf userIds.Count = 1 AndAlso userIds(0) = 0 Then
            filterObject.DeletedDate(">") = Now
            filterObject.Id(">") = 0
        Else
            filterObject.MarketerIds("=") = userIds
        End If
        Return (New Marketer(sysArgs)).FetchListForComboControl(filterObject)
    End Function

    Public Shared Function LoadOrderStatusComboData(ByVal sysArgs As ISystemArguments) As DataTable
        Return New OrderStatus(sysArgs).FetchListForComboControlWithoutArchived(Now, True, False)
    End Function

    ''' <summary>
    ''' Id &gt; 0 and the deleted-date filter are both always set here.
    ''' </summary>
    Public Shared Function LoadMarketComboData(ByVal sysArgs As ISystemArguments) As DataTable
        Dim filterObject As New Market.FilterArguments()
        filterObject.DeletedDate(">") = Now
        filterObject.Id(">") = 0
        Return (New Market(sysArgs)).FetchListForComboControl(filterObject)
    End Function

    ''' <summary>
    ''' Unlike Produce, Variety and Grade, the Id &gt; 0 filter applies to both paths, and the grid
    ''' path uses ListAsDataTablePortalGrid.
    ''' </summary>
    Public Shared Function LoadProductComboData(ByVal sysArgs As ISystemArguments, gridControl As Boolean) As DataTable
        Dim filterObject As New Product.FilterArguments
        filterObject.DeletedDate(">") = Now
        filterObject.Id(">") = 0
        Dim dtb As DataTable
        If gridControl Then
            dtb = (New Product(sysArgs)).ListAsDataTablePortalGrid(filterObject)
        Else
            dtb = (New Product(sysArgs)).FetchListForComboControl(filterObject)
        End If
        Return dtb
    End Function

    ''' <summary>
    ''' Id &gt; 0 and the deleted-date filter apply to both the grid and combo fetches.
    ''' </summary>
    Public Shared Function LoadOrderUnitTypeComboData(ByVal sysArgs As ISystemArguments, gridControl As Boolean) As DataTable
        Dim filterObject As New OrderUnitType.FilterArguments
        filterObject.DeletedDate(">") = Now
        filterObject.Id(">") = 0
        Dim dtb As DataTable
        If gridControl Then
            dtb = (New OrderUnitType(sysArgs)).ListAsDataTable(filterObject)
        Else
            dtb = (New OrderUnitType(sysArgs)).FetchListForComboControl(filterObject)
        End If
        Return dtb
    End Function
    ''' <summary>
    ''' Only a positive customerId loads that customer's addresses; if the customer record fails to
    ''' open the caller gets Nothing, not an empty table.
    ''' </summary>
    Public Shared Function LoadDeliveryAddressComboData(ByVal sysArgs As ISystemArguments, customerId As Integer) As DataTable
        If customerId > 0 Then
            Dim objCustomer As New Customer(sysArgs)
            If objCustomer.OpenRecord(customerId).Result <> IMethodResult.MethodResultStatus.Successful Then
                Return Nothing
            Else
                Return objCustomer.Entity.FetchListofAddresssForComboControlByDeletedDate(Now)
            End If
        Else
            ' DataTable.Clone copies the columns but no rows, so a customerId of 0 or less yields
            ' an empty table shaped like the address list.
            Return (New EntityAddress(sysArgs)).FetchListForComboControlByDeletedDate(Now).Clone
        End If
    End Function

End Class

''' <summary>
''' Sends order notification e-mails in the background through the base EmailManager's message
''' methods.
''' </summary>
Public Class WebPortalEmailManager
    Inherits EmailManager
    Private _sysArgs As ISystemArguments

    ''' <summary>
    ''' Shared by SendOrderEmail and the send routines; the routines read it on the worker thread,
    ''' so it must stay on the same record until the send finishes.
    ''' </summary>
    Private _order As Order
    ''' <summary>
    ''' Optional PDF stream for the Accepted and Updated e-mails; it is closed after one send, so a
    ''' new stream is needed for each e-mail.
    ''' </summary>
    Private _Attachment As Stream

    ''' <summary>
    ''' Only the first four values start a send; PendingEmailAlerts falls to Case Else in
    ''' SendOrderEmail.
    ''' </summary>
    Enum OrderEmailType
        Created
        Accepted
        Declined
        Updated
        PendingEmailAlerts
    End Enum

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
        _sysArgs = sysArgs
    End Sub

    Property Attachment() As Stream
        Get
            Return _Attachment
        End Get
        Set(ByVal value As Stream)
            _Attachment = value
        End Set
    End Property

    ''' <summary>
    ''' Opens the order first and returns without sending if the open fails; otherwise it picks the
    ''' routine for emailType and starts it asynchronously, so the call returns before the e-mail is
    ''' sent.
    ''' </summary>
    Public Sub SendOrderEmail(ByVal orderId As Integer, ByVal emailType As OrderEmailType)
        If _order Is Nothing Then
            _order = New Order(_sysArgs)
        End If
        ' The Order object is created once and reused, so each call reopens the same instance on
        ' the new orderId.
        If _order.OpenRecord(orderId).Result = IMethodResult.MethodResultStatus.Successful Then
            Dim asyncMethod As AsyncMethodCaller
            Select Case emailType
                Case OrderEmailType.Created
                    asyncMethod = New AsyncMethodCaller(AddressOf SendNewOrderEmailAsync)
                Case OrderEmailType.Accepted
                    asyncMethod = New AsyncMethodCaller(AddressOf SendAcceptedOrderEmailAsync)
                Case OrderEmailType.Declined
                    asyncMethod = New AsyncMethodCaller(AddressOf SendDeclinedOrderEmailAsync)
                Case OrderEmailType.Updated
                    asyncMethod = New AsyncMethodCaller(AddressOf SendUpdatedOrderEmailAsync)
                ' PendingEmailAlerts and any other value return here before anything is invoked.
                Case Else
                    Return
            End Select
            ' CallbackComplete runs when the routine ends; no state object is passed.
            asyncMethod.BeginInvoke(New AsyncCallback(AddressOf CallbackComplete), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Notifies the organisation of a new order; unlike the other routines it sends to the
    ''' registry's portal orders address, not to the portal user, and it never uses Attachment.
    ''' </summary>
    Private Sub SendNewOrderEmailAsync()

        Try
            'get the required email information
            Dim pUser As String = String.Format("{0} {1}", _order.WebPortalUser.Firstname, _order.WebPortalUser.Surname)
            Dim subject As String = String.Format("New Order Created - Ref: {0}", _order.OrderNumber)
            ' The body is a heading, a blank line, then Ref, Portal User (first name and surname
            ' joined by a space) and the order date as dd/MM/yyyy, one per line.
            Dim body As String = String.Format("New Order Created{0}{0}Ref: {1}{0}Portal User: {2}{0}Created: {3}",
                                               vbNewLine, _order.OrderNumber, pUser, _order.OrderDate.ToString("dd/MM/yyyy"))

            Dim rec As String = Registry.AppReg(_sysArgs).WebPortalOrdersEmail
            Dim frm As String = Registry.AppReg(_sysArgs).OrganisationEmail

            'create list of recipients
            Dim recipient As New List(Of String)

            'send email
            If String.IsNullOrEmpty(rec) OrElse String.IsNullOrEmpty(frm) Then
                ' A missing recipient or sender address ends the routine without sending and
                ' without raising an error.
                Return
            End If

            recipient.Add(rec)

            CreateMailMessage(recipient, body, subject, frm, "", False)
            SendMailMessage()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Tells the portal user their order was accepted, at the user's own e-mail address, with
    ''' Attachment added as a PDF when it holds data.
    ''' </summary>
    Private Sub SendAcceptedOrderEmailAsync()

        Try
            'get the required email information
            Dim pUser As String = String.Format("{0} {1}", _order.WebPortalUser.Firstname, _order.WebPortalUser.Surname)
            Dim subject As String = String.Format("Order Accepted - Ref: {0}", _order.OrderNumber)
            Dim body As String = String.Format("Your order has been accepted.{0}{0}Ref: {1}{0}Portal User: {2}{0}Created: {3}",
                                               vbNewLine, _order.OrderNumber, pUser, _order.OrderDate.ToString("dd/MM/yyyy"))

            Dim rec As String = _order.WebPortalUser.EmailAddress
            Dim frm As String = Registry.AppReg(_sysArgs).OrganisationEmail

            'create list of recipients
            Dim recipient As New List(Of String)

            'send email
            If String.IsNullOrEmpty(rec) OrElse String.IsNullOrEmpty(frm) Then
                Return
            End If

            recipient.Add(rec)

            ' The body gains an extra line about the report only when a non-empty stream is
            ' present, and AddAttachment is called after CreateMailMessage.
            If Attachment IsNot Nothing AndAlso Attachment.Length > 0 Then
                body = String.Format("{0}{1}{1}{2}", body, vbNewLine, "Please find attached your order summary report.")
                CreateMailMessage(recipient, body, subject, frm, "", False)
                ' The file name is built from the order number, e.g. order 1234 gives "Order
                ' Summary Report - 1234.pdf".
                AddAttachment(New Tuple(Of Stream, String, String)(Attachment, String.Format("Order Summary Report - {0}{1}", _order.OrderNumber, ".pdf"), "application/pdf"))
            Else
                CreateMailMessage(recipient, body, subject, frm, "", False)
            End If

            SendMailMessage()
            ' The stream is closed only after SendMailMessage returns, because the send reads from
            ' it.
            If Attachment IsNot Nothing AndAlso Attachment.Length > 0 Then
                Attachment.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Tells the portal user their order was declined; it never attaches the stream even if
    ''' Attachment is set.
    ''' </summary>
    Private Sub SendDeclinedOrderEmailAsync()

        Try

            'get the required email information
            Dim pUser As String = String.Format("{0} {1}", _order.WebPortalUser.Firstname, _order.WebPortalUser.Surname)
            Dim subject As String = String.Format("Order Declined - Ref: {0}", _order.OrderNumber)
            Dim body As String = String.Format("Your order has been declined.{0}{0}Ref: {1}{0}Portal User: {2}{0}Created: {3}",
                                               vbNewLine, _order.OrderNumber, pUser, _order.OrderDate.ToString("dd/MM/yyyy"))

            Dim rec As String = _order.WebPortalUser.EmailAddress
            Dim frm As String = Registry.AppReg(_sysArgs).OrganisationEmail

            'create list of recipients
            Dim recipient As New List(Of String)

            'send email
            If String.IsNullOrEmpty(rec) OrElse String.IsNullOrEmpty(frm) Then Exit Sub

            recipient.Add(rec)

            CreateMailMessage(recipient, body, subject, frm, "", False)
            SendMailMessage()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Matches the accepted routine but with update wording; any exception here, including from the
    ''' attachment, is swallowed, so a failed send reports nothing back to the caller.
    ''' </summary>
    Private Sub SendUpdatedOrderEmailAsync()

        Try

            'get the required email information
            Dim pUser As String = String.Format("{0} {1}", _order.WebPortalUser.Firstname, _order.WebPortalUser.Surname)
            Dim subject As String = String.Format("Order Updated - Ref: {0}", _order.OrderNumber)
            Dim body As String = String.Format("Your order has been updated.{0}{0}Ref: {1}{0}Portal User: {2}{0}Created: {3}",
                                               vbNewLine, _order.OrderNumber, pUser, _order.OrderDate.ToString("dd/MM/yyyy"))

            Dim rec As String = _order.WebPortalUser.EmailAddress
            Dim frm As String = Registry.AppReg(_sysArgs).OrganisationEmail

            'create list of recipients
            Dim recipient As New List(Of String)

            'send email
            If String.IsNullOrEmpty(rec) OrElse String.IsNullOrEmpty(frm) Then
                Return
            End If

            recipient.Add(rec)

            If Attachment IsNot Nothing AndAlso Attachment.Length > 0 Then
                body = String.Format("{0}{1}{1}{2}", body, vbNewLine, "Please find attached your updated order summary report.")
                CreateMailMessage(recipient, body, subject, frm, "", False)
                AddAttachment(New Tuple(Of Stream, String, String)(Attachment, String.Format("Order Summary Report - {0}{1}", _order.OrderNumber, ".pdf"), "application/pdf"))
            Else
                CreateMailMessage(recipient, body, subject, frm, "", False)
            End If

            SendMailMessage()
            If Attachment IsNot Nothing AndAlso Attachment.Length > 0 Then
                Attachment.Close()
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Closes the wait handle of the finished async call; it does not call EndInvoke or read any
    ''' result.
    ''' </summary>
    Private Sub CallbackComplete(ByVal ar As IAsyncResult)
        ar.AsyncWaitHandle.Close()
    End Sub
End Class
