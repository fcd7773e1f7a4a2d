' Saves each customer row, except those coded "N/A", as an Entity keyed by the customer code. It
' also saves that customer's delivery addresses as entity addresses, then writes the Customer
' record linked to the entity. ImportData first fills the shared fields with reused business
' objects, registry defaults and the data set, and CreateEntity and CreateEntityAddresses depend
' on them. If the entity or address step fails, RecordSaved reports the failure and that row's
' customer record is skipped.
Imports GardeLin.MasterData
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Import Customer data from the GardeLin Customer table to the FPM Entity table
''' Import CustomerDeliveryAddress data from the GardeLin CustomerDeliveryAddress table to the FPM EntityAddress table
''' </summary>
Public Class CustomerImport
    Implements IGardeLinMasterDataImporter

    Private _entity As Entity
    Private _entityAddress As EntityAddress
    Private _customerGroup As CustomerGroup
    ''' <summary>
    ''' Only newly added addresses get this type; existing addresses keep theirs.
    ''' </summary>
    Private _addressTypeId As Integer
    Private _entityTypeId As Integer
    Private _dataSet As MasterDataSet

    Public Sub ImportData(ByVal sysArgs As ISystemArguments, ByVal dataSet As MasterDataSet) Implements IGardeLinMasterDataImporter.ImportData
        _entity = New Entity(sysArgs)
        _entityAddress = New EntityAddress(sysArgs)
        _customerGroup = New CustomerGroup(sysArgs)
        _addressTypeId = Registry.AppReg(sysArgs).DefaultDespatchAddressType
        _entityTypeId = Registry.AppReg(sysArgs).DefaultGardeLinEntityTypeId
        _dataSet = dataSet
        Dim CustomerRow As MasterDataSet.CustomerRow
        Dim mr As IMethodResult
        Dim data As New Customer(sysArgs)
        For Each CustomerRow In dataSet.Customer.Rows
            ' "N/A" rows are skipped before the cancel check, and no event is raised for them.
            If CustomerRow.CustomerCode = "N/A" Then Continue For
            If CancelImport Then Exit Sub
            mr = data.OpenRecordByCustomerCode(CustomerRow.CustomerCode)
            If mr.Result <> 1 Then
                data.AddNew()
            End If

            'create entity, aka customer
            mr = CreateEntity(CustomerRow, data.EntityId)
            ' EntityId is passed ByRef, so after a successful CreateEntity it holds the saved
            ' entity's ID, and the customer record then refers to that entity.
            If mr.Result <> 1 Then
                RaiseEvent RecordSaved(mr, CustomerRow.Table.TableName, CustomerRow.CustomerCode)
                Continue For
            End If

            'create the customer record
            data.CustomerCode = CustomerRow.CustomerCode
            data.CustomerDescription = CustomerRow.CustomerName
            ' An unknown group code yields -1, and the customer is still saved with that value.
            data.CustomerGroupId = GetCustomerGroupId(CustomerRow.CustomerGroupCode)
            data.DeletedDate = CustomerRow.DeletedDate
            mr = data.SaveRecord
            RaiseEvent RecordSaved(mr, CustomerRow.Table.TableName, CustomerRow.CustomerCode)
        Next
        data = Nothing
    End Sub
    Public Event RecordSaved(result As IMethodResult, tableName As String, recordDescription As String) Implements IGardeLinMasterDataImporter.RecordSaved
    Private _CancelImport As Boolean
    Public Property CancelImport As Boolean Implements IGardeLinMasterDataImporter.CancelImport
        Get
            Return _CancelImport
        End Get
        Set(value As Boolean)
            _CancelImport = value
        End Set
    End Property

    Private Function GetCustomerGroupId(customerGroupCode As String) As Integer
        With _customerGroup
            ' The shared _customerGroup object is reopened for every lookup, so earlier lookups
            ' leave no state that matters here.
            If .OpenRecordByCustomerGroupCode(customerGroupCode).Result = 1 Then
                Return .ID
            End If
        End With
        Return -1
    End Function

    Private Function CreateEntity(row As MasterDataSet.CustomerRow, ByRef refEntityId As Integer) As IMethodResult
        With _entity
            ' Entities are matched on the customer code, so re-importing a customer updates the
            ' same entity.
            If .OpenRecordByEntityCode(row.CustomerCode).Result <> 1 Then
                .AddNew()
            End If
            .EntityCode = row.CustomerCode
            .EntityName = row.CustomerName
            .FirstNames = row.ContactPerson
            .Email = row.Email
            .EntityTypeId = _entityTypeId
            Dim result = .SaveRecord
            If result.Result <> 1 Then
                ' The customer code is prefixed to the message, because the caller reports only
                ' the customer code with it.
                result.ErrorMessage = String.Format("Error saving entity record for customer '{0}': {1}", row.CustomerCode, result.ErrorMessage)
                Return result
            End If
            refEntityId = .ID

            ' Keeps only the delivery addresses whose CustomerCode column matches this customer.
            ' The query is evaluated lazily while CreateEntityAddresses iterates it.
            Dim rows = From dr As MasterDataSet.CustomerDeliveryAddressRow In _dataSet.CustomerDeliveryAddress Where dr("CustomerCode") = row.CustomerCode
            ' From here the address result alone decides success, because the entity save has
            ' already succeeded.
            result = CreateEntityAddresses(rows, refEntityId)
            Return result
        End With
    End Function

    Private Function CreateEntityAddresses(rows As IEnumerable(Of MasterDataSet.CustomerDeliveryAddressRow), entityId As Integer) As IMethodResult
        ' With no matching addresses the loop never runs, and Success is returned.
        Dim result As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Success)
        Try
            For Each row In rows
                With _entityAddress
                    ' Addresses are matched on the GardeLin code alone, so an existing address
                    ' with that code is moved to this entity.
                    If .OpenRecordByGardeLinCode(row.CustomerDeliveryAddressCode).Result <> 1 Then
                        .AddNew()
                        .EntityAddressTypeId = _addressTypeId
                    End If
                    .EntityId = entityId
                    .GardeLinCode = row.CustomerDeliveryAddressCode
                    .GardeLinAddress = row.DeliveryAddress
                    .DeletedDate = row.DeletedDate
                    result = .SaveRecord
                    If result.Result <> 1 Then
                        ' The throw ends the loop at the first failed save, and addresses saved
                        ' before it stay saved.
                        Throw New Exception(String.Format("Error saving entity address record for customer '{0}': {1}", row.CustomerCode, result.ErrorMessage))
                    End If
                End With
            Next
        Catch ex As Exception
            ' The exception becomes a Failure result, so ImportData sees the same shape of result
            ' as from a save.
            result = New MethodResult(IMethodResult.MethodResultStatus.Failure, ex.Message)
        End Try
        Return result
    End Function
End Class
