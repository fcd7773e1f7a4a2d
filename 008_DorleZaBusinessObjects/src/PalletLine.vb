Imports DorleZa.Interfaces

<System.Runtime.Serialization.DataContract()> Public Class PalletLine
    Inherits Torvovia.Core.BaseBusinessClass
    Implements IBulkTransactionClass

    ''' <summary>
    ''' Also used as the column name in the PalletId property and filter. Changing it renames the
    ''' column those read.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PalletId"
    Public Const ClassNameToText As String = "Pallet Line"
    Public Const TABLE_NAME As String = "[dbo].[PalletLine]"
    Private _SkipUniquenessValidation As Boolean
#Region " Class Specific Declarations "
    Public SkipDbUniquesness As Boolean
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The [Pallet] column here holds the PalletId number, not the pallet's PalletNumber that the
    ''' combo list shows.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PalletLineId, PalletId As [Pallet] FROM [dbo].[PalletLine]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PalletId"
#End Region


    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New PalletLine.FilterArguments()
    End Function

    ''' <summary>
    ''' Maps a property used in a filter expression to its column. Any property not listed,
    ''' including the related-object properties, throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim propName As String = m.Name

        Select Case propName
            Case "ID"
                Return FieldNames.Id
            Case DISPLAY_FIELDNAME
                Return FieldNames.PalletId
            Case "ProductId"
                Return FieldNames.ProductId
            Case "BatchId"
                Return FieldNames.BatchId
            Case "PackJobId"
                Return FieldNames.PackJobId
            Case "PackrunQcLotId"
                Return FieldNames.PackrunQcLotId
            Case "PickerId"
                Return FieldNames.PickerId
            Case "PickRateId"
                Return FieldNames.PickRateId
            Case "FieldPackQualityId"
                Return FieldNames.FieldPackQualityId
            Case "PackDate"
                Return FieldNames.PackDate
            Case "DisplayUntilDate"
                Return FieldNames.DisplayUntilDate
            Case "BestBeforeDate"
                Return FieldNames.BestBeforeDate
            Case "HarvestDate"
                Return FieldNames.HarvestDate
            Case "Quantity"
                Return FieldNames.Quantity
            Case "Weight"
                Return FieldNames.Weight
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case "FairTrade"
                Return FieldNames.FairTrade
            Case "SupplierInwardsReceiptId"
                Return FieldNames.SupplierInwardsReceiptId
            Case Else
                Throw New System.NotSupportedException("Using the property '" + propName + "' in filter expressions is not supported.")
        End Select

    End Function
    Public Property SkipUniquenessValidation As Boolean
        Get
            Return _SkipUniquenessValidation
        End Get
        Set(value As Boolean)
            _SkipUniquenessValidation = value
        End Set
    End Property
    Public Shadows Property LookupField As String Implements IBulkTransactionClass.LookupField
        Get
            Throw New NotImplementedException
        End Get
        Set(value As String)
            Throw New NotImplementedException
        End Set
    End Property

    ''' <summary>
    ''' Exposes the base OldId through IBulkTransactionClass. Update commands key on OldId, not ID.
    ''' </summary>
    Public Overloads Overrides Property OldId As Object Implements IBulkTransactionClass.OldId
        Get
            Return MyBase.OldId
        End Get
        Set(value As Object)
            MyBase.OldId = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the value (or defaultValue if column is Nothing) for the specified property (Case sensitive).
    ''' This function is provided to help primarily with Reporting
    ''' </summary>
    ''' <param name="propertyName">The Name of the BusinessObject Property mapped to the DataColumnName that will be inspected for a value.</param>
    ''' <param name="defaultValue">The value that will be returned should the column be Nothing.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function GetPropertyValue(propertyName As String, defaultValue As Object) As Object
        Return MyBase.GetPropertyValue(propertyName, defaultValue)
    End Function


    Public Overloads ReadOnly Property BroadcastClass As Boolean Implements IBulkTransactionClass.BroadcastClass
        Get
            Return True
        End Get
    End Property

    Public Overrides Property ClassNameAsWords As String Implements IBulkTransactionClass.ClassNameAsWords
        Get
            Return MyBase.ClassNameAsWords
        End Get
        Set(value As String)
            MyBase.ClassNameAsWords = value
        End Set
    End Property

    ''' <summary>
    ''' Bulk transactions match existing rows on PalletLineId alone, as an Int32.
    ''' </summary>
    Public Function LookupFields() As System.Collections.Generic.Dictionary(Of String, DbType) Implements IBulkTransactionClass.LookupFields
        Dim dbLookupFields As New Dictionary(Of String, DbType)
        dbLookupFields.Add(FieldNames.PalletLineId, DbType.Int32)
        Return dbLookupFields
    End Function
    ''' <summary>
    ''' Clone copies only the schema, with no rows. The two removed columns are also absent from the
    ''' INSERT column list.
    ''' </summary>
    Public Function GetDataTableForBulkInsert() As DataTable Implements IBulkTransactionClass.GetDataTableForBulkInsert
        Dim Table As DataTable = CreateDataRow().Table.Clone
        Table.Columns.Remove(FieldNames.ConcurTimeStamp)
        Table.Columns.Remove(FieldNames.CreatedDateTime)
        Return Table
    End Function

    ''' <summary>
    ''' Applies the same values to every row matched by args in one UPDATE, without loading the
    ''' rows, so nothing here checks timestamps, writes an audit entry or broadcasts. Exceptions,
    ''' including one from an empty updateParameters, come back as a failed MethodResult instead of
    ''' being thrown.
    ''' </summary>
    Public Function BulkUpdate(updateParameters As Dictionary(Of String, Object), args As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult Implements IBulkTransactionClass.BulkUpdate

        Dim result As Torvovia.Interfaces.IMethodResult

        Try

            Dim sqlUpdate As String = String.Empty
            Dim sqlWhere As String = String.Empty
            Dim sqlOrderby As String = String.Empty
            Dim sqlUpdateSetString = String.Empty

            Dim updateNames As New List(Of String)
            Dim updateValues As New List(Of KeyValuePair(Of String, Object))
            ' Keys are accepted only if they name a column in FieldNames.ToArray(). A column added
            ' to the table but not to FieldNames is rejected here.
            Dim knownColumns As String() = FieldNames.ToArray()

            For Each x As KeyValuePair(Of String, Object) In updateParameters
                Dim key As String = x.Key
                ' The match ignores case, but the SQL uses the canonical name from FieldNames.
                ' Keys are never pasted into the statement as given. For example, "quantity"
                ' becomes Quantity.
                Dim columnName As String = Array.Find(knownColumns, Function(f) String.Equals(f, key, StringComparison.OrdinalIgnoreCase))
                If columnName Is Nothing Then
                    Throw New System.ArgumentException(String.Format("Column '{0}' is not a field of {1}.", key, ClassNameToText))
                End If
                ' Parameter names come from the position in updateValues. For {"quantity": 5,
                ' "Weight": Nothing} the SET list is
                ' "Quantity=@BulkUpdateValue0,Weight=@BulkUpdateValue1".
                Dim parameterName As String = "BulkUpdateValue" & updateValues.Count.ToString()
                updateNames.Add(String.Format("{0}=@{1}", columnName, parameterName))
                updateValues.Add(New KeyValuePair(Of String, Object)(columnName, x.Value))
            Next
            sqlUpdateSetString = String.Join(",", updateNames)

            sqlUpdate = "UPDATE PalletLine SET " & sqlUpdateSetString

            sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(args)
            sqlOrderby = String.Empty
            Dim sSqlHaving As String = String.Empty

            Using dbCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, args, sqlUpdate, sqlWhere, sSqlHaving, sqlOrderby)
                ' This rebuilds the same names from the index, so updateValues must keep the order
                ' in which updateNames was filled.
                For i As Integer = 0 To updateValues.Count - 1
                    ' A Nothing value is sent as DBNull, so the column is set to NULL. In the
                    ' example above, Weight becomes NULL.
                    mDb.AddInParameter(dbCmd, "BulkUpdateValue" & i.ToString(), GetDataBaseType(TABLE_NAME, updateValues(i).Key), If(updateValues(i).Value, DBNull.Value))
                Next
                ' 300 seconds, or five minutes, because one statement may touch many rows.
                dbCmd.CommandTimeout = 300
                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
            End Using
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            result = New Torvovia.Core.MethodResult(ex)
        End Try

        Return result

    End Function
    ''' <summary>
    ''' Generic UI is disabled.
    ''' </summary>
    Public Overloads Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns the PalletId number as text, not the pallet's PalletNumber.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' Build the string to display in the combo.
            Dim unique As System.Text.StringBuilder
            unique = New System.Text.StringBuilder
            If unique.Length > 0 Then
                unique.Append(", ")
            End If
            unique.Append(PalletId.ToString)
            Return unique.ToString

        End Get
    End Property


    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            'Used as the "Id" field for ComboBox lists and the data-grid.
            Return FieldNames.ID
        End Get
    End Property


    Public Overrides ReadOnly Property DisplayMember As String
        Get
            'Used as the "Value" field for ComboBox lists and the data-grid.
            Return PalletLine.DISPLAY_FIELDNAME
        End Get
    End Property


    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property


#Region " Properties "

    Private _pallet As Pallet
    <System.ComponentModel.DisplayName("Pallet")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Pallet is required")>
    <System.ComponentModel.DataAnnotations.UIHintAttribute("DDLPallets")>
    <Torvovia.Interfaces.RadListFilter(True, 0)>
    Public Property PalletId As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property
    ''' <summary>
    ''' Loads on demand and caches the related Pallet. It reopens only when the cached ID differs
    ''' from PalletId. A PalletId of -1, the column default for an unset key, gives a blank new
    ''' Pallet instead of a query.
    ''' </summary>
    Public ReadOnly Property Pallet As Pallet
        Get

            ' The first read creates the instance blank, so the comparison below always has an ID
            ' to test.
            If _pallet Is Nothing Then
                _pallet = New Pallet(mSysArgs, mDbTransaction)
                _pallet.AddNew()
            End If
            With _pallet

                'Do Not reload anything if property already references selected item.
                If CInt(.ID) <> PalletId Then
                    If PalletId = -1 Then

                        .AddNew()
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult
                        result = .OpenRecord(PalletId)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' The cache is dropped before throwing, so the next read starts fresh.
                            ' The With block still holds the instance for the message.
                            _pallet = Nothing
                            Throw New System.ApplicationException(String.Format("Unable to open {0} record. {1}", .ClassNameAsWords, result.ErrorMessage))
                        End If
                    End If
                End If

            End With

            Return _pallet

        End Get

    End Property
    Private _product As Product
    <System.ComponentModel.DisplayName("Product")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ProductId")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Product is required")>
    <System.ComponentModel.DataAnnotations.UIHintAttribute("DDLProducts")>
    <Torvovia.Interfaces.RadListFilter(True, 0)>
    Public Property ProductId As Integer
        Get
            Return mDataRow("ProductId")
        End Get
        Set(value As Integer)
            mDataRow("ProductId") = value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy load and cache rule as Pallet, keyed on ProductId.
    ''' </summary>
    Public ReadOnly Property Product As Product
        Get

            If _product Is Nothing Then
                _product = New Product(mSysArgs, mDbTransaction)
                _product.AddNew()
            End If
            With _product

                'Do Not reload anything if property already references selected item.
                If CInt(.ID) <> ProductId Then
                    If ProductId = -1 Then

                        .AddNew()
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult
                        result = .OpenRecord(ProductId)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _product = Nothing
                            Throw New System.ApplicationException(String.Format("Unable to open {0} record. {1}", .ClassNameAsWords, result.ErrorMessage))
                        End If
                    End If
                End If

            End With

            Return _product

        End Get

    End Property
    Private _batch As Batch
    <System.ComponentModel.DisplayName("Batch")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "BatchId")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Batch is required")>
    <System.ComponentModel.DataAnnotations.UIHintAttribute("DDLBatchs")>
    <Torvovia.Interfaces.RadListFilter(True, 0)>
    Public Property BatchId As Integer
        Get
            Return mDataRow("BatchId")
        End Get
        Set(value As Integer)
            mDataRow("BatchId") = value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy load and cache rule as Pallet, keyed on BatchId.
    ''' </summary>
    Public ReadOnly Property Batch As Batch
        Get

            If _batch Is Nothing Then
                _batch = New Batch(mSysArgs, mDbTransaction)
                _batch.AddNew()
            End If
            With _batch

                'Do Not reload anything if property already references selected item.
                If CInt(.ID) <> BatchId Then
                    If BatchId = -1 Then

                        .AddNew()
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult
                        result = .OpenRecord(BatchId)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _batch = Nothing
                            Throw New System.ApplicationException(String.Format("Unable to open {0} record. {1}", .ClassNameAsWords, result.ErrorMessage))
                        End If
                    End If
                End If

            End With

            Return _batch

        End Get

    End Property
    Private _packJob As PackJob
    <System.ComponentModel.DisplayName("Pack Job")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "PackJobId")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Pack Job is required")>
    <System.ComponentModel.DataAnnotations.UIHintAttribute("DDLPackJobs")>
    <Torvovia.Interfaces.RadListFilter(True, 0)>
    Public Property PackJobId As Integer
        Get
            Return mDataRow("PackJobId")
        End Get
        Set(value As Integer)
            mDataRow("PackJobId") = value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy load and cache rule as Pallet, keyed on PackJobId.
    ''' </summary>
    Public ReadOnly Property PackJob As PackJob
        Get

            If _packJob Is Nothing Then
                _packJob = New PackJob(mSysArgs, mDbTransaction)
                _packJob.AddNew()
            End If
            With _packJob

                'Do Not reload anything if property already references selected item.
                If CInt(.ID) <> PackJobId Then
                    If PackJobId = -1 Then

                        .AddNew()
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult
                        result = .OpenRecord(PackJobId)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _packJob = Nothing
                            Throw New System.ApplicationException(String.Format("Unable to open {0} record. {1}", .ClassNameAsWords, result.ErrorMessage))
                        End If
                    End If
                End If

            End With

            Return _packJob

        End Get

    End Property
    Private _packrunQcLot As PackrunQcLot
    <System.ComponentModel.DisplayName("Packrun Qc Lot")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "PackrunQcLotId")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Packrun Qc Lot is required")>
    <System.ComponentModel.DataAnnotations.UIHintAttribute("DDLPackrunQcLots")>
    <Torvovia.Interfaces.RadListFilter(True, 0)>
    Public Property PackrunQcLotId As Integer
        Get
            Return mDataRow("PackrunQcLotId")
        End Get
        Set(value As Integer)
            mDataRow("PackrunQcLotId") = value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy load and cache rule as Pallet, keyed on PackrunQcLotId.
    ''' </summary>
    Public ReadOnly Property PackrunQcLot As PackrunQcLot
        Get

            If _packrunQcLot Is Nothing Then
                _packrunQcLot = New PackrunQcLot(mSysArgs, mDbTransaction)
                _packrunQcLot.AddNew()
            End If
            With _packrunQcLot

                'Do Not reload anything if property already references selected item.
                If CInt(.ID) <> PackrunQcLotId Then
                    If PackrunQcLotId = -1 Then

                        .AddNew()
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult
                        result = .OpenRecord(PackrunQcLotId)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _packrunQcLot = Nothing
                            Throw New System.ApplicationException(String.Format("Unable to open {0} record. {1}", .ClassNameAsWords, result.ErrorMessage))
                        End If
                    End If
                End If

            End With

            Return _packrunQcLot

        End Get

    End Property
    Private _picker As Picker
    <System.ComponentModel.DisplayName("Picker")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "PickerId")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Picker is required")>
    <System.ComponentModel.DataAnnotations.UIHintAttribute("DDLPickers")>
    <Torvovia.Interfaces.RadListFilter(True, 0)>
    Public Property PickerId As Integer
        Get
            Return mDataRow("PickerId")
        End Get
        Set(value As Integer)
            mDataRow("PickerId") = value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy load and cache rule as Pallet, keyed on PickerId.
    ''' </summary>
    Public ReadOnly Property Picker As Picker
        Get

            If _picker Is Nothing Then
                _picker = New Picker(mSysArgs, mDbTransaction)
                _picker.AddNew()
            End If
            With _picker

                'Do Not reload anything if property already references selected item.
                If CInt(.ID) <> PickerId Then
                    If PickerId = -1 Then

                        .AddNew()
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult
                        result = .OpenRecord(PickerId)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _picker = Nothing
                            Throw New System.ApplicationException(String.Format("Unable to open {0} record. {1}", .ClassNameAsWords, result.ErrorMessage))
                        End If
                    End If
                End If

            End With

            Return _picker

        End Get

    End Property
    Private _pickRate As PickRate
    <System.ComponentModel.DisplayName("Pick Rate")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "PickRateId")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Pick Rate is required")>
    <System.ComponentModel.DataAnnotations.UIHintAttribute("DDLPickRates")>
    <Torvovia.Interfaces.RadListFilter(True, 0)>
    Public Property PickRateId As Integer
        Get
            Return mDataRow("PickRateId")
        End Get
        Set(value As Integer)
            mDataRow("PickRateId") = value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy load and cache rule as Pallet, keyed on PickRateId.
    ''' </summary>
    Public ReadOnly Property PickRate As PickRate
        Get

            If _pickRate Is Nothing Then
                _pickRate = New PickRate(mSysArgs, mDbTransaction)
                _pickRate.AddNew()
            End If
            With _pickRate

                'Do Not reload anything if property already references selected item.
                If CInt(.ID) <> PickRateId Then
                    If PickRateId = -1 Then

                        .AddNew()
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult
                        result = .OpenRecord(PickRateId)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _pickRate = Nothing
                            Throw New System.ApplicationException(String.Format("Unable to open {0} record. {1}", .ClassNameAsWords, result.ErrorMessage))
                        End If
                    End If
                End If

            End With

            Return _pickRate

        End Get

    End Property
    Private _fieldPackQuality As FieldPackQuality
    <System.ComponentModel.DisplayName("Field Pack Quality")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "FieldPackQualityId")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Field Pack Quality is required")>
    <System.ComponentModel.DataAnnotations.UIHintAttribute("DDLFieldPackQualitys")>
    <Torvovia.Interfaces.RadListFilter(True, 0)>
    Public Property FieldPackQualityId As Integer
        Get
            Return mDataRow("FieldPackQualityId")
        End Get
        Set(value As Integer)
            mDataRow("FieldPackQualityId") = value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy load and cache rule as Pallet, keyed on FieldPackQualityId.
    ''' </summary>
    Public ReadOnly Property FieldPackQuality As FieldPackQuality
        Get

            If _fieldPackQuality Is Nothing Then
                _fieldPackQuality = New FieldPackQuality(mSysArgs, mDbTransaction)
                _fieldPackQuality.AddNew()
            End If
            With _fieldPackQuality

                'Do Not reload anything if property already references selected item.
                If CInt(.ID) <> FieldPackQualityId Then
                    If FieldPackQualityId = -1 Then

                        .AddNew()
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult
                        result = .OpenRecord(FieldPackQualityId)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _fieldPackQuality = Nothing
                            Throw New System.ApplicationException(String.Format("Unable to open {0} record. {1}", .ClassNameAsWords, result.ErrorMessage))
                        End If
                    End If
                End If

            End With

            Return _fieldPackQuality

        End Get

    End Property
    <System.ComponentModel.DisplayName("Pack Date")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "PackDate")>
    <System.ComponentModel.DataAnnotations.DisplayFormatAttribute(DataFormatString:="{0:dd/MM/yy}")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Pack Date is required")>
    Public Property PackDate As DateTime
        Get
            Return mDataRow("PackDate")
        End Get
        Set(value As DateTime)
            mDataRow("PackDate") = value
        End Set
    End Property
    <System.ComponentModel.DisplayName("Display Until Date")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "DisplayUntilDate")>
    <System.ComponentModel.DataAnnotations.DisplayFormatAttribute(DataFormatString:="{0:dd/MM/yy}")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Display Until Date is required")>
    Public Property DisplayUntilDate As DateTime
        Get
            Return mDataRow("DisplayUntilDate")
        End Get
        Set(value As DateTime)
            mDataRow("DisplayUntilDate") = value
        End Set
    End Property
    <System.ComponentModel.DisplayName("Best Before Date")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "BestBeforeDate")>
    <System.ComponentModel.DataAnnotations.DisplayFormatAttribute(DataFormatString:="{0:dd/MM/yy}")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Best Before Date is required")>
    Public Property BestBeforeDate As DateTime
        Get
            Return mDataRow("BestBeforeDate")
        End Get
        Set(value As DateTime)
            mDataRow("BestBeforeDate") = value
        End Set
    End Property
    <System.ComponentModel.DisplayName("Harvest Date")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "HarvestDate")>
    <System.ComponentModel.DataAnnotations.DisplayFormatAttribute(DataFormatString:="{0:dd/MM/yy}")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Harvest Date is required")>
    Public Property HarvestDate As DateTime
        Get
            Return mDataRow("HarvestDate")
        End Get
        Set(value As DateTime)
            mDataRow("HarvestDate") = value
        End Set
    End Property
    <System.ComponentModel.DisplayName("Quantity")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "Quantity")>
    <System.ComponentModel.DataAnnotations.StringLength(12)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Quantity is required")>
    Public Property Quantity As Decimal
        Get
            Return mDataRow("Quantity")
        End Get
        Set(value As Decimal)
            mDataRow("Quantity") = value
        End Set
    End Property
    <System.ComponentModel.DisplayName("Weight")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "Weight")>
    <System.ComponentModel.DataAnnotations.StringLength(12)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Weight is required")>
    Public Property Weight As Decimal
        Get
            Return mDataRow("Weight")
        End Get
        Set(value As Decimal)
            mDataRow("Weight") = value
        End Set
    End Property
    <System.ComponentModel.DisplayName("Deleted Date")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <System.ComponentModel.DataAnnotations.DisplayFormatAttribute(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(value As DateTime)
            ' DateTime.MinValue is stored as the empty date constant, so "not deleted" has one
            ' representation in the row.
            If value = DateTime.MinValue Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            ' RecordIsDeleted is derived from the date, so setting DeletedDate is how a line is
            ' marked deleted or restored in memory.
            RecordIsDeleted = Not (value = Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property
    <System.ComponentModel.DisplayName("Created Date Time")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <System.ComponentModel.DataAnnotations.DisplayFormatAttribute(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As DateTime
        Get
            ' The CreatedDateTime column has no default, so a row not loaded from the database may
            ' hold DBNull. It reads as DateTime.MinValue.
            Return If(IsDBNull(mDataRow.Item("CreatedDateTime")), DateTime.MinValue, CType(mDataRow("CreatedDateTime"), DateTime))
        End Get
    End Property
    <System.ComponentModel.DisplayName("Fair Trade")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "FairTrade")>
    <System.ComponentModel.DataAnnotations.UIHintAttribute("CheckBox")>
    Public Property FairTrade As Boolean
        Get
            Return mDataRow("FairTrade")
        End Get
        Set(value As Boolean)
            mDataRow("FairTrade") = value
        End Set
    End Property
    <System.ComponentModel.DisplayName("Supplier Inwards Receipt")>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "SupplierInwardsReceiptId")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Supplier Inwards Receipt is required")>
    Public Property SupplierInwardsReceiptId As Integer
        Get
            Return mDataRow("SupplierInwardsReceiptId")
        End Get
        Set(value As Integer)
            mDataRow("SupplierInwardsReceiptId") = value
        End Set
    End Property

#End Region

#Region " Create & Save "
    Public Overrides Sub AddNew()

        mbIsNew = True
        ' OldId 0 together with mbIsNew makes the next save an insert.
        OldId = 0
        RecordIsDeleted = False
        ' The data row is replaced entirely, so every field returns to the defaults set in
        ' mDataTableInit. Foreign keys become -1 and quantity and weight become 0.
        mDataRow = CreateDataRow()
        ' This value is only set in memory. The INSERT column list leaves CreatedDateTime out.
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue


    End Sub

    Public Overrides Sub Clone()

        mbIsNew = True
        OldId = 0
        ' All other values, including the old ConcurTimeStamp, are kept. The insert treats the
        ' timestamp as output only, so the copy gets its own.
        mDataRow("PalletLineId") = 0

    End Sub

#End Region

#Region "Open and Find Functions"

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        ' DBNull returns False without a query. Any other value must convert to Integer or CType
        ' throws.
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CType(value, Integer)
            End With
            Return RecordExists(filterArgs)
        End If

    End Function


    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        ' A new instance is created only to get a row holding the column defaults from
        ' mDataTableInit.
        Dim record As PalletLine = New PalletLine(mSysArgs, mDbTransaction)
        Dim defaultRow As DataRow = record.mDataTable.NewRow()
        InitDataRow(dataRow, defaultRow, FieldNames.ToArray())

    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer

        Return MyBase.GetIdByCode(Of Integer)(value)

    End Function


    Public Overrides Function GetFieldNames() As String()

        Return FieldNames.ToArray()

    End Function


    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult

        ' An id of 0 is rejected with ValueNotSpecified before any query is built.
        If value = 0 Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ValueNotSpecified, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CType(value, Integer)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function

#End Region

#Region " Save Methods "

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult

        Return MyBase.SaveRecord()

    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim result As Torvovia.Interfaces.IMethodResult
        Dim bSuccess As Boolean
        Dim errors As List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errMsg As String
        Dim action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction


        result = New Torvovia.Core.MethodResult

        If mbIsNew Then
            action = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Insert
        Else
            action = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Update
        End If

        Select Case mSysArgs.ClientType
            ' Service clients hand the whole object to DalvaVanProvider. Validation, concurrency
            ' and ID assignment then happen on the provider side, and only the broadcast happens
            ' locally.
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinFormSvcClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebAppSvcClient
                result = New Torvovia.Core.MethodResult
                bSuccess = mSysArgs.DalvaVanProvider.SaveRecordData(Me, errMsg)
                result.ErrorMessage = errMsg
                If bSuccess Then
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure
                End If
                Return result
            Case Else


                ' reset the re-open required flag.
                ReOpenRequired = False
                '
                ' check the record are we allowed to save it?
                '
                errors = ValidateRecord()
                '
                ' Checking the uniqueness of data against data from other records in the database is expensive
                ' Only do this if the record passes all the criteria tests in ValidateRecord()
                '
                ValidateRecordUsingDatabase(errors)
                ' Field errors from ValidateRecord and the concurrency error from
                ' ValidateRecordUsingDatabase arrive in the same list. Any one of them stops the
                ' save before a command is built.
                If errors.Count > 0 Then
                    Return New Torvovia.Core.MethodResult(errors)
                Else

                    '
                    ' The record is ok to save, lets do it
                    '
                    If HasChanges = False Then

                        ' With no changes, this returns success without a command, audit or
                        ' broadcast, and mbIsNew and OldId stay as they were.
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                    End If

                    Try
                        ' If the object is not new ensure the record has not been deleted by another user 
                        '	or changed by another user
                        Dim myDbCommand As System.Data.Common.DbCommand
                        myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                        ' Zero rows affected means the UPDATE's WHERE found no row with this OldId
                        ' and the timestamp read at open. Either another user changed the row or
                        ' it was removed, so the caller must reopen before saving again.
                        If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                            ReOpenRequired = True
                            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ConcurrencyViolation)
                        Else
                            If mbIsNew Then
                                ' ReturnId is filled from SCOPE_IDENTITY() by the insert batch. It
                                ' must be copied into the row before OldId = ID below, or the next
                                ' save would update row 0.
                                mDataRow("PalletLineId") = mDb.GetParameterValue(myDbCommand, "ReturnId")
                            End If

                            ' FieldNames.ConcurTimeStamp is a non-empty constant, so this always
                            ' runs. It keeps the in-memory timestamp in step with the server, so
                            ' the next update's WHERE still matches.
                            If FieldNames.ConcurTimeStamp.Length > 0 Then
                                mDataRow.Item(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                            End If


                            SaveRecordAudit(action)

                            ' AcceptChanges marks the DataRow Unchanged and drops its original
                            ' values. It runs after the audit and before the row is treated as
                            ' saved.
                            mDataRow.AcceptChanges()

                            If broadCastEvents Then
                                Broadcast(action, ID)
                            End If

                            ' Update commands and IsTimeStampCurrent key on OldId, not ID. Setting
                            ' it here makes later saves of a newly inserted line update that row
                            ' instead of inserting again.
                            OldId = ID
                            mbIsNew = False
                            result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                        End If
                    Catch ex As Exception
                        result = New Torvovia.Core.MethodResult("Error Saving Pallet Line", ex)
                    End Try

                    Return result
                End If
        End Select

    End Function

    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinFormSvcClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebAppSvcClient
                Dim result As New Torvovia.Core.MethodResult
                Dim bSuccess As Boolean = mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage)
                If bSuccess Then
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure
                End If
                Return result
            Case Else

                Dim parentValue As Integer = CInt(parentId)

                Dim deleteResult As Torvovia.Interfaces.IMethodResult

                Dim value As Integer
                Dim filterArguments As PalletLine.FilterArguments
                filterArguments = New PalletLine.FilterArguments

                With filterArguments
                    For n As Integer = 0 To checkedValues.Length - 1
                        value = CInt(checkedValues(n))

                        .ClearFilterParameters()
                        .Id("=") = value
                        '
                        ' Is the item in the list box ie is this a new link
                        '	or is this a link that exists already (the item in the list box was not checked
                        '	because there was already a link to it.
                        '
                        If RecordExists(filterArguments) = False Then

                            Dim newResult As Torvovia.Interfaces.IMethodResult

                            ' there is no link to this item, add one
                            '
                            AddNew()

                            newResult = SaveRecord(False)
                            If newResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                                Return newResult
                            End If
                        End If

                    Next

                    ' Now remove any links for the items that were un-checked
                    '
                    For n As Integer = 0 To unCheckedValues.Length - 1
                        value = CInt(unCheckedValues(n))
                        .ClearFilterParameters()
                        .Id("=") = value
                        If RecordExists(filterArguments) Then

                            '
                            ' There is a link to this item, delete it
                            '
                            EnforceDelete = True
                            deleteResult = DeleteRecordsByFilterArguments(filterArguments, False, True)
                            If deleteResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                                Return deleteResult
                            End If
                        End If
                    Next

                End With


                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        End Select

    End Function


    ''' <summary>
    ''' The command type follows mbIsNew but the timestamp direction follows bIsInsert, so callers
    ''' must pass the same value (SaveRecord passes mbIsNew).
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim myDbCommand As System.Data.Common.DbCommand

        '
        ' If a new record insert the record otherwise update the record.
        '
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim cmdInsert As New System.Text.StringBuilder
        cmdInsert.Append("INSERT INTO [dbo].[PalletLine](")
        cmdInsert.Append(FieldNames.PalletId)
        cmdInsert.Append(", " & FieldNames.ProductId)
        cmdInsert.Append(", " & FieldNames.BatchId)
        cmdInsert.Append(", " & FieldNames.PackJobId)
        cmdInsert.Append(", " & FieldNames.PackrunQcLotId)
        cmdInsert.Append(", " & FieldNames.PickerId)
        cmdInsert.Append(", " & FieldNames.PickRateId)
        cmdInsert.Append(", " & FieldNames.FieldPackQualityId)
        cmdInsert.Append(", " & FieldNames.PackDate)
        cmdInsert.Append(", " & FieldNames.DisplayUntilDate)
        cmdInsert.Append(", " & FieldNames.BestBeforeDate)
        cmdInsert.Append(", " & FieldNames.HarvestDate)
        cmdInsert.Append(", " & FieldNames.Quantity)
        cmdInsert.Append(", " & FieldNames.Weight)
        cmdInsert.Append(", " & FieldNames.DeletedDate)
        cmdInsert.Append(", " & FieldNames.FairTrade)
        cmdInsert.Append(", " & FieldNames.SupplierInwardsReceiptId)
        cmdInsert.Append(") VALUES(")
        cmdInsert.Append(" @PalletId")
        cmdInsert.Append(", @ProductId")
        cmdInsert.Append(", @BatchId")
        cmdInsert.Append(", @PackJobId")
        cmdInsert.Append(", @PackrunQcLotId")
        cmdInsert.Append(", @PickerId")
        cmdInsert.Append(", @PickRateId")
        cmdInsert.Append(", @FieldPackQualityId")
        cmdInsert.Append(", @PackDate")
        cmdInsert.Append(", @DisplayUntilDate")
        cmdInsert.Append(", @BestBeforeDate")
        cmdInsert.Append(", @HarvestDate")
        cmdInsert.Append(", @Quantity")
        cmdInsert.Append(", @Weight")
        cmdInsert.Append(", @DeletedDate")
        cmdInsert.Append(", @FairTrade")
        cmdInsert.Append(", @SupplierInwardsReceiptId")
        ' SCOPE_IDENTITY() is read in the same batch as the INSERT, so it returns this insert's
        ' identity. The same batch reads back the server-set ConcurTimeStamp for that row.
        cmdInsert.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PalletLine] WHERE " & _
            FieldNames.PalletLineId & "= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(cmdInsert.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim cmdUpdate As System.Text.StringBuilder
        Dim myDbCommand As System.Data.Common.DbCommand

        cmdUpdate = New System.Text.StringBuilder
        cmdUpdate.Append("UPDATE [dbo].[PalletLine] SET ")
        cmdUpdate.Append(SaveRecordUpdateSQLGet())
        ' The timestamp in the WHERE makes the update match nothing if the row changed since it
        ' was read. SaveRecord relies on that zero-row result.
        cmdUpdate.Append(" WHERE " & FieldNames.PalletLineId & " = @WhereId AND " & FieldNames.ConcurTimeStamp & " = @ConcurTimeStamp")
        ' ReturnId is set to WhereId so SaveRecord reads the output the same way for inserts and
        ' updates.
        cmdUpdate.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PalletLine] WHERE " & FieldNames.PalletLineId & "=@WhereId")
        myDbCommand = myDb.GetSqlStringCommand(cmdUpdate.ToString())

        ' WhereId is taken from OldId, not ID. Changing ID in memory does not redirect the update
        ' to another row.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand
    End Function

    ''' <summary>
    ''' DbType of a PalletLine column, taken from its type in mDataTableInit.
    ''' </summary>
    Private Function GetDataBaseType(ByVal tableName As String, ByVal fieldName As String) As DbType
        Dim columnType As Type = mDataTable.Columns(fieldName).DataType
        If columnType Is GetType(Byte()) Then Return DbType.Binary
        Return Util.GetDbType(columnType)
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)

        '
        ' Add the rest of the fields
        '
        myDb.AddInParameter(myDbCommand, FieldNames.PalletId, GetDataBaseType(TABLE_NAME, FieldNames.PalletId), PalletId)
        ' Parameter names equal the FieldNames constants and must match the @names written in
        ' CreateInsertDbCommand. Renaming a constant means renaming the placeholder too.
        myDb.AddInParameter(myDbCommand, FieldNames.ProductId, GetDataBaseType(TABLE_NAME, FieldNames.ProductId), ProductId)
        myDb.AddInParameter(myDbCommand, FieldNames.BatchId, GetDataBaseType(TABLE_NAME, FieldNames.BatchId), BatchId)
        myDb.AddInParameter(myDbCommand, FieldNames.PackJobId, GetDataBaseType(TABLE_NAME, FieldNames.PackJobId), PackJobId)
        myDb.AddInParameter(myDbCommand, FieldNames.PackrunQcLotId, GetDataBaseType(TABLE_NAME, FieldNames.PackrunQcLotId), PackrunQcLotId)
        myDb.AddInParameter(myDbCommand, FieldNames.PickerId, GetDataBaseType(TABLE_NAME, FieldNames.PickerId), PickerId)
        myDb.AddInParameter(myDbCommand, FieldNames.PickRateId, GetDataBaseType(TABLE_NAME, FieldNames.PickRateId), PickRateId)
        myDb.AddInParameter(myDbCommand, FieldNames.FieldPackQualityId, GetDataBaseType(TABLE_NAME, FieldNames.FieldPackQualityId), FieldPackQualityId)
        myDb.AddInParameter(myDbCommand, FieldNames.PackDate, GetDataBaseType(TABLE_NAME, FieldNames.PackDate), PackDate)
        myDb.AddInParameter(myDbCommand, FieldNames.DisplayUntilDate, GetDataBaseType(TABLE_NAME, FieldNames.DisplayUntilDate), DisplayUntilDate)
        myDb.AddInParameter(myDbCommand, FieldNames.BestBeforeDate, GetDataBaseType(TABLE_NAME, FieldNames.BestBeforeDate), BestBeforeDate)
        myDb.AddInParameter(myDbCommand, FieldNames.HarvestDate, GetDataBaseType(TABLE_NAME, FieldNames.HarvestDate), HarvestDate)
        myDb.AddInParameter(myDbCommand, FieldNames.Quantity, GetDataBaseType(TABLE_NAME, FieldNames.Quantity), Quantity)
        myDb.AddInParameter(myDbCommand, FieldNames.Weight, GetDataBaseType(TABLE_NAME, FieldNames.Weight), Weight)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, GetDataBaseType(TABLE_NAME, FieldNames.DeletedDate), DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.FairTrade, GetDataBaseType(TABLE_NAME, FieldNames.FairTrade), FairTrade)
        myDb.AddInParameter(myDbCommand, FieldNames.SupplierInwardsReceiptId, GetDataBaseType(TABLE_NAME, FieldNames.SupplierInwardsReceiptId), SupplierInwardsReceiptId)

        ' This casts to SqlCommand, so the command must come from a SQL Server database object.
        ' Any other provider throws InvalidCastException here.
        With CType(myDbCommand, System.Data.SqlClient.SqlCommand)
            With .Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
                ' On insert the server creates the timestamp, so the parameter is output only. On
                ' update it also carries the value read at open into the WHERE clause.
                If bIsInsert Then
                    .Direction = ParameterDirection.Output
                Else
                    .Direction = ParameterDirection.InputOutput
                    .Value = ConcurTimeStamp
                End If
            End With
        End With

        ' Filled by both insert and update batches and read back in SaveRecord.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Adds a ConcurTimeStamp error when the stored row no longer has the timestamp read at open.
    ''' The error joins the same list as ValidateRecord's.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
        '
        ' Check whether the concurrency time stamp is still valid
        '
        If IsTimeStampCurrent() = False Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If


    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean

        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                ' OldId is used rather than ID, matching the WHERE of the update command. The
                ' check compares against the row this object was opened from.
                .Id("=") = CInt(OldId)
                .ConcurTimeStamp("=") = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(filterArgs)
        End If

    End Function

#End Region

#Region " Delete Methods "

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim result As Torvovia.Interfaces.IMethodResult

        ' Equals on a boxed value also compares type. Only an Integer 0 is caught here; a Long or
        ' String "0" goes on to OpenRecord.
        If value.Equals(0) Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ValueNotSpecified, String.Format("Unable to delete {0} & record where {1} has not been specified.", ClassNameAsWords, FieldNames.PalletLineId))
        End If
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinFormSvcClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebAppSvcClient

                result = New Torvovia.Core.MethodResult
                Dim bSuccess As Boolean = mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage)
                If bSuccess Then
                    If broadCastEvents Then
                        Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure
                End If
                Return result

            Case Else
                Try


                    'Try and open record (open and delete are almost identical so why not)
                    result = OpenRecord(value)
                    ' If the opened line's deleted date is already before the server date, it is
                    ' treated as deleted and success is returned with no further work.
                    ' EnforceDelete skips this shortcut.
                    If result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                    End If


                    If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return result


                    'Before continuing cascade to child tables. 


                    'Is this class not refernced as a lookup in any other table. 
                    result = DeleteRecordOK(value)
                    ' The one-argument DeleteRecordOK belongs to the base class. The override
                    ' below takes ignoreWarnings as well.
                    If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return result

                    'No reference to this record so its ok to delete.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return result

                    ' The delete command is filtered by this single id; CreateDeleteDbCommand
                    ' builds the statement.
                    Dim filterArgs As New PalletLine.FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CType(value, Integer)
                        'Deleting a record does not remove it from the Database but sets the deleted date to the current date.
                        'This is so that on connected clients integrity is checked before setting the deleted date 
                        'Update command. The Delete command then actually removes the record from the database.
                        'Warning: The Query Analyser user interface will timeout if a delete statement 
                        'leaves a record in the database (transaction will remain open even after it has been committed.


                        Using dbCmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
                        End Using

                    End With
                    ' Set only after the command ran without throwing, so a failed delete leaves
                    ' RecordIsDeleted as it was.
                    RecordIsDeleted = True
                    DeleteRecordAudit()


                    If broadCastEvents Then
                        ' The broadcast carries the id that was passed in.
                        Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' SQL Server errors get a friendlier message only for number 547; every other
                    ' exception is wrapped with the class name.
                    Dim sqlException As System.Data.SqlClient.SqlException
                    sqlException = TryCast(ex, System.Data.SqlClient.SqlException)
                    If Not sqlException Is Nothing Then
                        ' Error 547 is a constraint error.
                        If sqlException.Number = 547 Then
                            Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New Torvovia.Core.MethodResult("Error Deleting '" & ClassNameAsWords & "' Record: " & ex.Message, ex)
                End Try
        End Select


    End Function

    ''' <summary>
    ''' Override to add additional delete constraint logic not validited inthe table declarartions.
    ''' Refererntial integrity checks are aautomatically created in the table declartionsm do not create these checks below.
    '''  By default true is always returned.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="ignoreWarnings"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult


        Dim result As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure)


        ' Service clients get both the error and warning text back from the provider.
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinFormSvcClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebAppSvcClient
                Dim bSuccess As Boolean = mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings)
                If bSuccess Then
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure
                End If
                Return result

            Case Else
                Dim objectName As String = ClassNameAsWords

                ' On the direct path, an error already on the result returns it unchanged as a
                ' failure.
                If Len(result.ErrorMessage) > 0 Then Return result

                ' If the calling method wants to check for warnings only with no error expcetions then return success
                If ignoreWarnings Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                ' Reached only when ignoreWarnings is False. Any warning text makes the result a
                ' failure.
                If Len(result.WarningMessage) > 0 Then Return result

                'OK to delete object.
                result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Return result
        End Select


    End Function

    ''' <summary>
    ''' WARNING: Use With extreme Caution.
    ''' Allows a List of records to be deleted without 
    ''' loading the record into the object first.
    ''' The objects DeleteRecordOK method is called for 
    ''' each record ID and any results will be added to the Result.ErrorMessage
    ''' property. 
    ''' </summary>
    ''' <param name="ids">Array of object IDs</param>
    ''' <param name="broadCastEvents"></param>
    ''' <param name="ignoreWarnings"></param>
    ''' <param name="allowEnforcedDelete"></param>
    ''' <returns>Torvovia.Interfaces.IMethodResult</returns>
    ''' <remarks>Method creates a new object (to ensure no values are orphened).
    ''' Sets the enforce delete flag as specified and 
    ''' deletes each record.
    ''' </remarks>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        ' A new instance built from mSysArgs does the deleting, so this object's loaded row is
        ' left as it is.
        Return DeleteRecordsByIds(New PalletLine(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult

        Dim filterArgs As New FilterArguments
        ' Deletes every line matched by a fresh FilterArguments, with events and warnings both
        ' off.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function
    ''' <summary>
    ''' Override this function to add any custom Child table cascade delete functionailty. 
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="broadCastEvents"></param>
    ''' <param name="ignoreWarnings"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        ' Nothing is cascaded; the method always returns success.
        Try
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Pallet Line", ex)
        End Try

    End Function

    ''' <summary>
    ''' Starts from a fresh FilterArguments and clears its parameters only when EnforceDelete is
    ''' set. Otherwise the default DeletedDate parameter stays in the delete filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs

    End Function
    ''' <summary>
    ''' Deletes every line matching this PalletId under the filter from GetDeleteFilterArguments.
    ''' The By… delete methods below differ only in the key.
    ''' </summary>
    Public Function DeleteRecordsByPalletId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .PalletId("=") = value
            Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With


    End Function

    ''' <summary>
    ''' Delete all records by ProductId
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="bBroadCastEvents"></param>
    ''' <param name="bIgnoreWarnings"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .ProductId("=") = value
            Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With


    End Function

    ''' <summary>
    ''' Delete all records by BatchId
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="bBroadCastEvents"></param>
    ''' <param name="bIgnoreWarnings"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteRecordsByBatchId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .BatchId("=") = value
            Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With


    End Function

    ''' <summary>
    ''' Delete all records by PackJobId
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="bBroadCastEvents"></param>
    ''' <param name="bIgnoreWarnings"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteRecordsByPackJobId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .PackJobId("=") = value
            Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With


    End Function

    ''' <summary>
    ''' Delete all records by PackrunQcLotId
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="bBroadCastEvents"></param>
    ''' <param name="bIgnoreWarnings"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteRecordsByPackrunQcLotId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .PackrunQcLotId("=") = value
            Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With


    End Function

    ''' <summary>
    ''' Delete all records by PickerId
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="bBroadCastEvents"></param>
    ''' <param name="bIgnoreWarnings"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteRecordsByPickerId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .PickerId("=") = value
            Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With


    End Function

    ''' <summary>
    ''' Delete all records by PickRateId
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="bBroadCastEvents"></param>
    ''' <param name="bIgnoreWarnings"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteRecordsByPickRateId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .PickRateId("=") = value
            Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With


    End Function

    ''' <summary>
    ''' Delete all records by FieldPackQualityId
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="bBroadCastEvents"></param>
    ''' <param name="bIgnoreWarnings"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteRecordsByFieldPackQualityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .FieldPackQualityId("=") = value
            Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With


    End Function



    ''' <summary>
    ''' Assigns the value dateDeleted to the field DeletedDate and sets ConcurTimestamp to Nothing.
    ''' The record (and all child records) will be re-activated (by setting the deleted date to null) 
    ''' if the numbers of minutes from the deletedated is less than $60.
    ''' This time limit is applied to ensure if orginal record was deleted in error, it will be restored to exactly 
    ''' the same state it was in before deletion.
    ''' ie apart from Date Deleted being set to null the remainder of the fields and ConcurTimeStamp will be in 
    ''' same unaltered state it was in prior to deletion.
    ''' </summary>
    ''' <param name="value">Number of minites to add to current date is value is not DateTime.MinValue</param>
    ''' <remarks>Method should be overriiden but ONLY if the class has child records.
    ''' Add class specific child activation functionailty hereif child table not in database.</remarks>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' FieldNames.DeletedDate is a non-empty constant, so this never exits.
        If FieldNames.DeletedDate.Length = 0 Then
            Exit Sub
        End If

        ' A separate instance is used, so this object's loaded row and cached values are not
        ' touched by the reactivation.
        Dim DeleteCheck As New PalletLine(mSysArgs, mDbTransaction)
        Dim result = DeleteCheck.OpenRecord(value)
        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Throw New System.InvalidOperationException(result.ErrorMessage)

        ' Computed before the deleted date is cleared on the next line, because afterwards the
        ' stored value is gone. For a line deleted at 10:30 this passes 10:29.
        Dim originalDeletedDate As DateTime = DeleteCheck.DeletedDate.AddMinutes(-1)
        DeleteCheck.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        ' This goes through the normal SaveRecord, so the concurrency check, audit and broadcast
        ' all apply. Failure throws InvalidOperationException instead of returning a result.
        result = DeleteCheck.SaveRecord()

        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Throw New System.InvalidOperationException(result.ErrorMessage)

        ' ReActivateChildRecords is empty in this class, so only the line itself is restored.
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub


    ''' <summary>
    ''' Not Required. Create instead an overriding function with the same name. 
    ''' in the extended PalletLine class.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)

    End Sub


#End Region

#Region " BulkTransaction Functions "

    ''' <summary>
    ''' Uses a fresh FilterArguments, so the default DeletedDate parameter applies.
    ''' </summary>
    Public Function PalletLines() As IQueryable(Of PalletLine)
        Return PalletLines(New FilterArguments)
    End Function
    ''' <summary>
    ''' Returns a generic List of objects of type PalletLine
    ''' </summary>
    Private Function PalletLines(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of PalletLine)

        ' Every matching row is loaded and opened as an object before anything is returned.
        Dim objReturnList As New List(Of PalletLine)
        Dim objBusinessClass As PalletLine

        Dim SQLSelect As String
        SQLSelect = "SELECT  " & FieldNames.PalletLineId & ", " & FieldNames.PalletId & ", " & FieldNames.ProductId & ", " & FieldNames.BatchId & ", " & FieldNames.PackJobId & ", " & FieldNames.PackrunQcLotId & ", " & FieldNames.PickerId & ", " & FieldNames.PickRateId & ", " & FieldNames.FieldPackQualityId & ", " & FieldNames.PackDate & ", " & FieldNames.DisplayUntilDate & ", " & FieldNames.BestBeforeDate & ", " & FieldNames.HarvestDate & ", " & FieldNames.Quantity & ", " & FieldNames.Weight & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & ", " & FieldNames.FairTrade & ", " & FieldNames.SupplierInwardsReceiptId & " FROM [dbo].[PalletLine]"

        Dim dbDataTable As DataTable
        Dim sSQLWhere As String
        sSQLWhere = String.Empty
        Using dbCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQLSelect, sSQLWhere)
            dbDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using

        For Each objDataRow As DataRow In dbDataTable.Rows
            objBusinessClass = New PalletLine(mSysArgs, mDbTransaction)
            objBusinessClass.OpenRecordByDataRow(objDataRow)
            objReturnList.Add(objBusinessClass)
        Next

        ' AsQueryable over an array runs later LINQ operators in memory; nothing more is sent to
        ' SQL Server.
        Return objReturnList.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        'From the filterArgs extract the special arguments that will be used to dynamicaly reconfig the select statement.
        Dim extendedOption As String = filterArgs.OptionalStringArgument

        Dim SQLSelect As String
        Dim SQLGroupBy As String
        Dim SQLOrderBy As String
        Dim SQLWhere As String
        Dim SQLHaving As String

#Region "Extended Options Switch"
        Select Case extendedOption

            ' A Nothing OptionalStringArgument also matches this case, because VB string
            ' comparison treats Nothing as empty.
            Case "" 'Extended is blank for default option
                SQLHaving = "" 'Having is not required for default. 
                SQLGroupBy = ""
                ' The LEFT OUTER JOIN keeps lines whose PalletId has no Pallet row; those lines
                ' show a null Pallet.
                SQLSelect = "SELECT  " & TABLE_NAME & ".PalletLineId As [ID], [dbo].[Pallet].PalletNumber AS [Pallet] FROM [dbo].[PalletLine] " &
                    " LEFT OUTER JOIN [dbo].[Pallet] ON " & TABLE_NAME & ".PalletId = [dbo].[Pallet].PalletId"
                SQLOrderBy = " ORDER BY dbo.Pallet.PalletNumber ASC"

            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
#End Region

        SQLWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, SQLSelect, SQLWhere, SQLOrderBy, SQLGroupBy)

    End Function
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim lFields() As String = New String() {}
        lFields = GetMappedFieldNames(lFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, lFields)
    End Function
    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object

        Dim SQLOrderBy As String

        SQLOrderBy = String.Empty
        Return FetchList(filterArgs, SQLOrderBy)

    End Function

    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object

        ' Nothing is replaced with a fresh FilterArguments, which carries the default DeletedDate
        ' parameter.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        '
        ' From the filterArgs extract the special arguments that will be used to dynamically
        ' reconfig the Select, Having & Where statment.
        '
        Dim extendedOption As String = filterArgs.OptionalStringArgument
        Dim SQLSelect As String
        Dim SQLGroupBy As String
        Dim SQLWhere As String
        '
        ' Based on the extended option build the appropriate SQL command
        ' 
        Select Case extendedOption

            Case ""
                ' INNER JOINs on all eight foreign keys drop any line whose key has no matching
                ' row, for example a key still at -1.
                SQLSelect = "SELECT dbo.PalletLine.PalletLineId AS ID, dbo.Pallet.PalletId, dbo.Pallet.PalletNumber AS Pallet, dbo.Product.ProductId, dbo.Product.ProductDescription AS Product, dbo.Batch.BatchId, dbo.Batch.BatchCode AS Batch, dbo.PackJob.PackJobID, dbo.PackJob.CustomLabelText AS [Pack Job], dbo.PackrunQcLot.PackrunQCLotId, dbo.PackrunQcLot.LotNumber AS [Packrun Qc Lot], dbo.Picker.PickerId, dbo.Picker.FirstName AS Picker, dbo.PickRate.PickRateId, dbo.PickRate.PickRateDescription AS [Pick Rate], dbo.FieldPackQuality.FieldPackQualityId, dbo.FieldPackQuality.FieldPackQualityDescription AS [Field Pack Quality], dbo.PalletLine.PackDate AS [Pack Date], dbo.PalletLine.DisplayUntilDate AS [Display Until Date], dbo.PalletLine.BestBeforeDate AS [Best Before Date], dbo.PalletLine.HarvestDate AS [Harvest Date], dbo.PalletLine.Quantity AS Quantity, dbo.PalletLine.Weight AS Weight, dbo.PalletLine.DeletedDate AS [Deleted Date], dbo.PalletLine.ConcurTimeStamp AS [Concur Time Stamp], dbo.PalletLine.FairTrade AS [Fair Trade], dbo.PalletLine.SupplierInwardsReceiptId AS [Supplier Inwards Receipt] FROM dbo.PalletLine  INNER JOIN dbo.Pallet ON dbo.PalletLine.PalletId = dbo.Pallet.PalletId INNER JOIN dbo.Product ON dbo.PalletLine.ProductId = dbo.Product.ProductId INNER JOIN dbo.Batch ON dbo.PalletLine.BatchId = dbo.Batch.BatchId INNER JOIN dbo.PackJob ON dbo.PalletLine.PackJobId = dbo.PackJob.PackJobID INNER JOIN dbo.PackrunQcLot ON dbo.PalletLine.PackrunQcLotId = dbo.PackrunQcLot.PackrunQCLotId INNER JOIN dbo.Picker ON dbo.PalletLine.PickerId = dbo.Picker.PickerId INNER JOIN dbo.PickRate ON dbo.PalletLine.PickRateId = dbo.PickRate.PickRateId INNER JOIN dbo.FieldPackQuality ON dbo.PalletLine.FieldPackQualityId = dbo.FieldPackQuality.FieldPackQualityId"
                SQLGroupBy = ""

            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        '
        ' Add the where clause based on the property arguments specified (if any)
        '
        SQLWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        
        Return FetchList(filterArgs, SQLSelect, SQLWhere, orderBySql, SQLGroupBy)

    End Function
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        ' Only service clients can fetch named data sets. The direct path throws
        ' NotImplementedException naming the fetch.
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinFormSvcClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebAppSvcClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Throw New System.NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select


    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinFormSvcClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebAppSvcClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errMsg)
            Case Else
                ' The direct path does not run the operation. It returns False and puts the reason
                ' in errMsg.
                errMsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select


    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinFormSvcClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebAppSvcClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

    Public Function ListAsPalletLines() As List(Of PalletLine)
        ' Passes Nothing instead of a new FilterArguments, so no default DeletedDate parameter is
        ' added here, unlike PalletLines().
        Return MyClass.ListAsPalletLines(Nothing)
    End Function

    Private Function ListAsPalletLines(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of PalletLine)

        Dim objReturnList As New List(Of PalletLine)
        Dim objBusinessClass As PalletLine

        Dim SQLSelect As String
        SQLSelect = "SELECT  " & FieldNames.PalletLineId & ", " & FieldNames.PalletId & ", " & FieldNames.ProductId & ", " & FieldNames.BatchId & ", " & FieldNames.PackJobId & ", " & FieldNames.PackrunQcLotId & ", " & FieldNames.PickerId & ", " & FieldNames.PickRateId & ", " & FieldNames.FieldPackQualityId & ", " & FieldNames.PackDate & ", " & FieldNames.DisplayUntilDate & ", " & FieldNames.BestBeforeDate & ", " & FieldNames.HarvestDate & ", " & FieldNames.Quantity & ", " & FieldNames.Weight & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & ", " & FieldNames.FairTrade & ", " & FieldNames.SupplierInwardsReceiptId & " FROM [dbo].[PalletLine]"

        Dim dbDataTable As DataTable
        Dim SQLWhere As String
        SQLWhere = String.Empty
        Using dbCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQLSelect, SQLWhere)
            dbDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using

        For Each objDataRow As DataRow In dbDataTable.Rows
            objBusinessClass = New PalletLine(mSysArgs, mDbTransaction)
            objBusinessClass.OpenRecordByDataRow(objDataRow)
            objReturnList.Add(objBusinessClass)
        Next

        Return objReturnList


    End Function

    Public Function ListAsPalletLinesWithProperties(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of PalletLine)

        Dim objReturnList As New List(Of PalletLine)
        Dim objBusinessClass As PalletLine

        Dim dbDataTable As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)

        For Each objDataRow As DataRow In dbDataTable.Rows
            objBusinessClass = New PalletLine(mSysArgs, mDbTransaction)
            objBusinessClass.OpenRecordByDataRow(objDataRow)
            objReturnList.Add(objBusinessClass)
        Next

        Return objReturnList

    End Function

    ''' <summary>Returns a generic List of objects of type PalletLine</summary>
    ''' <remarks>
    ''' This method returns a generic List of type PalletLine.ListAsPalletLines. 
    ''' It filters the list using the parameters supplied and opens the records
    ''' in the fastest possible time. BroadcastEvents are also disabled and no Child table records are loaded. 
    ''' It is intended to be used to populate Grid objects.
    ''' After updating and saving any objects in the grid the ID property of the class should be saved in 
    ''' DataGridItem(baseControl.FieldNames.OldID) 
    ''' or in grid.DataKeys(n)
    ''' If your application does not save individual records ignore this.
    ''' To refresh the record for individual records using
    ''' Dim obj As New PalletLine
    ''' obj.Open(ctype(grid.DataKeys(n), cls.PrimaryKey)
    ''' obj.OpenChildrecords(BaseClassObject.UnManaged.All)
    ''' To delete record Set obj.EnforceDelete = True before calling obj.Delete.
    ''' </remarks>
    Public Function PalletLinesByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PalletLine)
        ' Lines of this pallet whose DeletedDate is on or after deletedDate. Each By… list, table,
        ' combo and count method below filters the same way on its own key.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId("=") = value
        Return PalletLines(filterArgs)
    End Function
    ''' <summary>Returns a DalvaVanTable (inherits DataTable) of objects of type PalletLine</summary>
    ''' <remarks>All fields are returned for all records</remarks>
    Public Function ListAsDataTableByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>Returns a generic List of objects of type PalletLine</summary>
    ''' <remarks>
    ''' This method returns a generic List of type PalletLine.ListAsPalletLines. 
    ''' It filters the list using the parameters supplied and opens the records
    ''' in the fastest possible time. BroadcastEvents are also disabled and no Child table records are loaded. 
    ''' It is intended to be used to populate Grid objects.
    ''' After updating and saving any objects in the grid the ID property of the class should be saved in 
    ''' DataGridItem(baseControl.FieldNames.OldID) 
    ''' or in grid.DataKeys(n)
    ''' If your application does not save individual records ignore this.
    ''' To refresh the record for individual records using
    ''' Dim obj As New PalletLine
    ''' obj.Open(ctype(grid.DataKeys(n), cls.PrimaryKey)
    ''' obj.OpenChildrecords(BaseClassObject.UnManaged.All)
    ''' To delete record Set obj.EnforceDelete = True before calling obj.Delete.
    ''' </remarks>
    Public Function ListAsPalletLinesByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PalletLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId("=") = value
        Return ListAsPalletLines(filterArgs)
    End Function
    ''' <summary>
    ''' Returns a DalvaVanTable (inherits DataTable) of objects records with the 
    ''' PalletLineId as field "ID" field and the 
    ''' concatanated values of ConvertToString() as field "Value"
    ''' </summary>
    ''' <param name="filterArgs">The filter arguments to filter the returned list</param>
    ''' <returns>DalvaVanTable</returns>
    ''' <remarks>Used to populate select boxes. Is alias to ListAsDataTable</remarks>
    Public Function FetchListForComboControlByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>Returns a generic List of objects of type PalletLine</summary>
    ''' <remarks>
    ''' This method returns a generic List of type PalletLine.ListAsPalletLines. 
    ''' It filters the list using the parameters supplied and opens the records
    ''' in the fastest possible time. BroadcastEvents are also disabled and no Child table records are loaded. 
    ''' It is intended to be used to populate Grid objects.
    ''' After updating and saving any objects in the grid the ID property of the class should be saved in 
    ''' DataGridItem(baseControl.FieldNames.OldID) 
    ''' or in grid.DataKeys(n)
    ''' If your application does not save individual records ignore this.
    ''' To refresh the record for individual records using
    ''' Dim obj As New PalletLine
    ''' obj.Open(ctype(grid.DataKeys(n), cls.PrimaryKey)
    ''' obj.OpenChildrecords(BaseClassObject.UnManaged.All)
    ''' To delete record Set obj.EnforceDelete = True before calling obj.Delete.
    ''' </remarks>
    Public Function PalletLinesByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PalletLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return PalletLines(filterArgs)
    End Function
    ''' <summary>Returns a DalvaVanTable (inherits DataTable) of objects of type PalletLine</summary>
    ''' <remarks>All fields are returned for all records</remarks>
    Public Function ListAsDataTableByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>Returns a generic List of objects of type PalletLine</summary>
    ''' <remarks>
    ''' This method returns a generic List of type PalletLine.ListAsPalletLines. 
    ''' It filters the list using the parameters supplied and opens the records
    ''' in the fastest possible time. BroadcastEvents are also disabled and no Child table records are loaded. 
    ''' It is intended to be used to populate Grid objects.
    ''' After updating and saving any objects in the grid the ID property of the class should be saved in 
    ''' DataGridItem(baseControl.FieldNames.OldID) 
    ''' or in grid.DataKeys(n)
    ''' If your application does not save individual records ignore this.
    ''' To refresh the record for individual records using
    ''' Dim obj As New PalletLine
    ''' obj.Open(ctype(grid.DataKeys(n), cls.PrimaryKey)
    ''' obj.OpenChildrecords(BaseClassObject.UnManaged.All)
    ''' To delete record Set obj.EnforceDelete = True before calling obj.Delete.
    ''' </remarks>
    Public Function ListAsPalletLinesByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PalletLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return ListAsPalletLines(filterArgs)
    End Function
    ''' <summary>
    ''' Returns a DalvaVanTable (inherits DataTable) of objects records with the 
    ''' PalletLineId as field "ID" field and the 
    ''' concatanated values of ConvertToString() as field "Value"
    ''' </summary>
    ''' <param name="filterArgs">The filter arguments to filter the returned list</param>
    ''' <returns>DalvaVanTable</returns>
    ''' <remarks>Used to populate select boxes. Is alias to ListAsDataTable</remarks>
    Public Function FetchListForComboControlByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>Returns a generic List of objects of type PalletLine</summary>
    ''' <remarks>
    ''' This method returns a generic List of type PalletLine.ListAsPalletLines. 
    ''' It filters the list using the parameters supplied and opens the records
    ''' in the fastest possible time. BroadcastEvents are also disabled and no Child table records are loaded. 
    ''' It is intended to be used to populate Grid objects.
    ''' After updating and saving any objects in the grid the ID property of the class should be saved in 
    ''' DataGridItem(baseControl.FieldNames.OldID) 
    ''' or in grid.DataKeys(n)
    ''' If your application does not save individual records ignore this.
    ''' To refresh the record for individual records using
    ''' Dim obj As New PalletLine
    ''' obj.Open(ctype(grid.DataKeys(n), cls.PrimaryKey)
    ''' obj.OpenChildrecords(BaseClassObject.UnManaged.All)
    ''' To delete record Set obj.EnforceDelete = True before calling obj.Delete.
    ''' </remarks>
    Public Function PalletLinesByBatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PalletLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return PalletLines(filterArgs)
    End Function
    ''' <summary>Returns a DalvaVanTable (inherits DataTable) of objects of type PalletLine</summary>
    ''' <remarks>All fields are returned for all records</remarks>
    Public Function ListAsDataTableByBatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>Returns a generic List of objects of type PalletLine</summary>
    ''' <remarks>
    ''' This method returns a generic List of type PalletLine.ListAsPalletLines. 
    ''' It filters the list using the parameters supplied and opens the records
    ''' in the fastest possible time. BroadcastEvents are also disabled and no Child table records are loaded. 
    ''' It is intended to be used to populate Grid objects.
    ''' After updating and saving any objects in the grid the ID property of the class should be saved in 
    ''' DataGridItem(baseControl.FieldNames.OldID) 
    ''' or in grid.DataKeys(n)
    ''' If your application does not save individual records ignore this.
    ''' To refresh the record for individual records using
    ''' Dim obj As New PalletLine
    ''' obj.Open(ctype(grid.DataKeys(n), cls.PrimaryKey)
    ''' obj.OpenChildrecords(BaseClassObject.UnManaged.All)
    ''' To delete record Set obj.EnforceDelete = True before calling obj.Delete.
    ''' </remarks>
    Public Function ListAsPalletLinesByBatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PalletLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return ListAsPalletLines(filterArgs)
    End Function
    ''' <summary>
    ''' Returns a DalvaVanTable (inherits DataTable) of objects records with the 
    ''' PalletLineId as field "ID" field and the 
    ''' concatanated values of ConvertToString() as field "Value"
    ''' </summary>
    ''' <param name="filterArgs">The filter arguments to filter the returned list</param>
    ''' <returns>DalvaVanTable</returns>
    ''' <remarks>Used to populate select boxes. Is alias to ListAsDataTable</remarks>
    Public Function FetchListForComboControlByBatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>Returns a generic List of objects of type PalletLine</summary>
    ''' <remarks>
    ''' This method returns a generic List of type PalletLine.ListAsPalletLines. 
    ''' It filters the list using the parameters supplied and opens the records
    ''' in the fastest possible time. BroadcastEvents are also disabled and no Child table records are loaded. 
    ''' It is intended to be used to populate Grid objects.
    ''' After updating and saving any objects in the grid the ID property of the class should be saved in 
    ''' DataGridItem(baseControl.FieldNames.OldID) 
    ''' or in grid.DataKeys(n)
    ''' If your application does not save individual records ignore this.
    ''' To refresh the record for individual records using
    ''' Dim obj As New PalletLine
    ''' obj.Open(ctype(grid.DataKeys(n), cls.PrimaryKey)
    ''' obj.OpenChildrecords(BaseClassObject.UnManaged.All)
    ''' To delete record Set obj.EnforceDelete = True before calling obj.Delete.
    ''' </remarks>
    Public Function PalletLinesByPackJobId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PalletLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackJobId("=") = value
        Return PalletLines(filterArgs)
    End Function
    ''' <summary>Returns a DalvaVanTable (inherits DataTable) of objects of type PalletLine</summary>
    ''' <remarks>All fields are returned for all records</remarks>
    Public Function ListAsDataTableByPackJobId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackJobId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>Returns a generic List of objects of type PalletLine</summary>
    ''' <remarks>
    ''' This method returns a generic List of type PalletLine.ListAsPalletLines. 
    ''' It filters the list using the parameters supplied and opens the records
    ''' in the fastest possible time. BroadcastEvents are also disabled and no Child table records are loaded. 
    ''' It is intended to be used to populate Grid objects.
    ''' After updating and saving any objects in the grid the ID property of the class should be saved in 
    ''' DataGridItem(baseControl.FieldNames.OldID) 
    ''' or in grid.DataKeys(n)
    ''' If your application does not save individual records ignore this.
    ''' To refresh the record for individual records using
    ''' Dim obj As New PalletLine
    ''' obj.Open(ctype(grid.DataKeys(n), cls.PrimaryKey)
    ''' obj.OpenChildrecords(BaseClassObject.UnManaged.All)
    ''' To delete record Set obj.EnforceDelete = True before calling obj.Delete.
    ''' </remarks>
    Public Function ListAsPalletLinesByPackJobId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PalletLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackJobId("=") = value
        Return ListAsPalletLines(filterArgs)
    End Function
    ''' <summary>
    ''' Returns a DalvaVanTable (inherits DataTable) of objects records with the 
    ''' PalletLineId as field "ID" field and the 
    ''' concatanated values of ConvertToString() as field "Value"
    ''' </summary>
    ''' <param name="filterArgs">The filter arguments to filter the returned list</param>
    ''' <returns>DalvaVanTable</returns>
    ''' <remarks>Used to populate select boxes. Is alias to ListAsDataTable</remarks>
    Public Function FetchListForComboControlByPackJobId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackJobId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>Returns a generic List of objects of type PalletLine</summary>
    ''' <remarks>
    ''' This method returns a generic List of type PalletLine.ListAsPalletLines. 
    ''' It filters the list using the parameters supplied and opens the records
    ''' in the fastest possible time. BroadcastEvents are also disabled and no Child table records are loaded. 
    ''' It is intended to be used to populate Grid objects.
    ''' After updating and saving any objects in the grid the ID property of the class should be saved in 
    ''' DataGridItem(baseControl.FieldNames.OldID) 
    ''' or in grid.DataKeys(n)
    ''' If your application does not save individual records ignore this.
    ''' To refresh the record for individual records using
    ''' Dim obj As New PalletLine
    ''' obj.Open(ctype(grid.DataKeys(n), cls.PrimaryKey)
    ''' obj.OpenChildrecords(BaseClassObject.UnManaged.All)
    ''' To delete record Set obj.EnforceDelete = True before calling obj.Delete.
    ''' </remarks>
    Public Function PalletLinesByPackrunQcLotId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PalletLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunQcLotId("=") = value
        Return PalletLines(filterArgs)
    End Function
    ''' <summary>Returns a DalvaVanTable (inherits DataTable) of objects of type PalletLine</summary>
    ''' <remarks>All fields are returned for all records</remarks>
    Public Function ListAsDataTableByPackrunQcLotId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunQcLotId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>Returns a generic List of objects of type PalletLine</summary>
    ''' <remarks>
    ''' This method returns a generic List of type PalletLine.ListAsPalletLines. 
    ''' It filters the list using the parameters supplied and opens the records
    ''' in the fastest possible time. BroadcastEvents are also disabled and no Child table records are loaded. 
    ''' It is intended to be used to populate Grid objects.
    ''' After updating and saving any objects in the grid the ID property of the class should be saved in 
    ''' DataGridItem(baseControl.FieldNames.OldID) 
    ''' or in grid.DataKeys(n)
    ''' If your application does not save individual records ignore this.
    ''' To refresh the record for individual records using
    ''' Dim obj As New PalletLine
    ''' obj.Open(ctype(grid.DataKeys(n), cls.PrimaryKey)
    ''' obj.OpenChildrecords(BaseClassObject.UnManaged.All)
    ''' To delete record Set obj.EnforceDelete = True before calling obj.Delete.
    ''' </remarks>
    Public Function ListAsPalletLinesByPackrunQcLotId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PalletLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunQcLotId("=") = value
        Return ListAsPalletLines(filterArgs)
    End Function
    ''' <summary>
    ''' Returns a DalvaVanTable (inherits DataTable) of objects records with the 
    ''' PalletLineId as field "ID" field and the 
    ''' concatanated values of ConvertToString() as field "Value"
    ''' </summary>
    ''' <param name="filterArgs">The filter arguments to filter the returned list</param>
    ''' <returns>DalvaVanTable</returns>
    ''' <remarks>Used to populate select boxes. Is alias to ListAsDataTable</remarks>
    Public Function FetchListForComboControlByPackrunQcLotId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunQcLotId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>Returns a generic List of objects of type PalletLine</summary>
    ''' <remarks>
    ''' This method returns a generic List of type PalletLine.ListAsPalletLines. 
    ''' It filters the list using the parameters supplied and opens the records
    ''' in the fastest possible time. BroadcastEvents are also disabled and no Child table records are loaded. 
    ''' It is intended to be used to populate Grid objects.
    ''' After updating and saving any objects in the grid the ID property of the class should be saved in 
    ''' DataGridItem(baseControl.FieldNames.OldID) 
    ''' or in grid.DataKeys(n)
    ''' If your application does not save individual records ignore this.
    ''' To refresh the record for individual records using
    ''' Dim obj As New PalletLine
    ''' obj.Open(ctype(grid.DataKeys(n), cls.PrimaryKey)
    ''' obj.OpenChildrecords(BaseClassObject.UnManaged.All)
    ''' To delete record Set obj.EnforceDelete = True before calling obj.Delete.
    ''' </remarks>
    Public Function PalletLinesByPickerId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PalletLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickerId("=") = value
        Return PalletLines(filterArgs)
    End Function
    ''' <summary>Returns a DalvaVanTable (inherits DataTable) of objects of type PalletLine</summary>
    ''' <remarks>All fields are returned for all records</remarks>
    Public Function ListAsDataTableByPickerId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickerId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>Returns a generic List of objects of type PalletLine</summary>
    ''' <remarks>
    ''' This method returns a generic List of type PalletLine.ListAsPalletLines. 
    ''' It filters the list using the parameters supplied and opens the records
    ''' in the fastest possible time. BroadcastEvents are also disabled and no Child table records are loaded. 
    ''' It is intended to be used to populate Grid objects.
    ''' After updating and saving any objects in the grid the ID property of the class should be saved in 
    ''' DataGridItem(baseControl.FieldNames.OldID) 
    ''' or in grid.DataKeys(n)
    ''' If your application does not save individual records ignore this.
    ''' To refresh the record for individual records using
    ''' Dim obj As New PalletLine
    ''' obj.Open(ctype(grid.DataKeys(n), cls.PrimaryKey)
    ''' obj.OpenChildrecords(BaseClassObject.UnManaged.All)
    ''' To delete record Set obj.EnforceDelete = True before calling obj.Delete.
    ''' </remarks>
    Public Function ListAsPalletLinesByPickerId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PalletLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickerId("=") = value
        Return ListAsPalletLines(filterArgs)
    End Function
    ''' <summary>
    ''' Returns a DalvaVanTable (inherits DataTable) of objects records with the 
    ''' PalletLineId as field "ID" field and the 
    ''' concatanated values of ConvertToString() as field "Value"
    ''' </summary>
    ''' <param name="filterArgs">The filter arguments to filter the returned list</param>
    ''' <returns>DalvaVanTable</returns>
    ''' <remarks>Used to populate select boxes. Is alias to ListAsDataTable</remarks>
    Public Function FetchListForComboControlByPickerId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickerId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>Returns a generic List of objects of type PalletLine</summary>
    ''' <remarks>
    ''' This method returns a generic List of type PalletLine.ListAsPalletLines. 
    ''' It filters the list using the parameters supplied and opens the records
    ''' in the fastest possible time. BroadcastEvents are also disabled and no Child table records are loaded. 
    ''' It is intended to be used to populate Grid objects.
    ''' After updating and saving any objects in the grid the ID property of the class should be saved in 
    ''' DataGridItem(baseControl.FieldNames.OldID) 
    ''' or in grid.DataKeys(n)
    ''' If your application does not save individual records ignore this.
    ''' To refresh the record for individual records using
    ''' Dim obj As New PalletLine
    ''' obj.Open(ctype(grid.DataKeys(n), cls.PrimaryKey)
    ''' obj.OpenChildrecords(BaseClassObject.UnManaged.All)
    ''' To delete record Set obj.EnforceDelete = True before calling obj.Delete.
    ''' </remarks>
    Public Function PalletLinesByPickRateId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PalletLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickRateId("=") = value
        Return PalletLines(filterArgs)
    End Function
    ''' <summary>Returns a DalvaVanTable (inherits DataTable) of objects of type PalletLine</summary>
    ''' <remarks>All fields are returned for all records</remarks>
    Public Function ListAsDataTableByPickRateId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickRateId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>Returns a generic List of objects of type PalletLine</summary>
    ''' <remarks>
    ''' This method returns a generic List of type PalletLine.ListAsPalletLines. 
    ''' It filters the list using the parameters supplied and opens the records
    ''' in the fastest possible time. BroadcastEvents are also disabled and no Child table records are loaded. 
    ''' It is intended to be used to populate Grid objects.
    ''' After updating and saving any objects in the grid the ID property of the class should be saved in 
    ''' DataGridItem(baseControl.FieldNames.OldID) 
    ''' or in grid.DataKeys(n)
    ''' If your application does not save individual records ignore this.
    ''' To refresh the record for individual records using
    ''' Dim obj As New PalletLine
    ''' obj.Open(ctype(grid.DataKeys(n), cls.PrimaryKey)
    ''' obj.OpenChildrecords(BaseClassObject.UnManaged.All)
    ''' To delete record Set obj.EnforceDelete = True before calling obj.Delete.
    ''' </remarks>
    Public Function ListAsPalletLinesByPickRateId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PalletLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickRateId("=") = value
        Return ListAsPalletLines(filterArgs)
    End Function
    ''' <summary>
    ''' Returns a DalvaVanTable (inherits DataTable) of objects records with the 
    ''' PalletLineId as field "ID" field and the 
    ''' concatanated values of ConvertToString() as field "Value"
    ''' </summary>
    ''' <param name="filterArgs">The filter arguments to filter the returned list</param>
    ''' <returns>DalvaVanTable</returns>
    ''' <remarks>Used to populate select boxes. Is alias to ListAsDataTable</remarks>
    Public Function FetchListForComboControlByPickRateId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickRateId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>Returns a generic List of objects of type PalletLine</summary>
    ''' <remarks>
    ''' This method returns a generic List of type PalletLine.ListAsPalletLines. 
    ''' It filters the list using the parameters supplied and opens the records
    ''' in the fastest possible time. BroadcastEvents are also disabled and no Child table records are loaded. 
    ''' It is intended to be used to populate Grid objects.
    ''' After updating and saving any objects in the grid the ID property of the class should be saved in 
    ''' DataGridItem(baseControl.FieldNames.OldID) 
    ''' or in grid.DataKeys(n)
    ''' If your application does not save individual records ignore this.
    ''' To refresh the record for individual records using
    ''' Dim obj As New PalletLine
    ''' obj.Open(ctype(grid.DataKeys(n), cls.PrimaryKey)
    ''' obj.OpenChildrecords(BaseClassObject.UnManaged.All)
    ''' To delete record Set obj.EnforceDelete = True before calling obj.Delete.
    ''' </remarks>
    Public Function PalletLinesByFieldPackQualityId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PalletLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FieldPackQualityId("=") = value
        Return PalletLines(filterArgs)
    End Function
    ''' <summary>Returns a DalvaVanTable (inherits DataTable) of objects of type PalletLine</summary>
    ''' <remarks>All fields are returned for all records</remarks>
    Public Function ListAsDataTableByFieldPackQualityId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FieldPackQualityId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>Returns a generic List of objects of type PalletLine</summary>
    ''' <remarks>
    ''' This method returns a generic List of type PalletLine.ListAsPalletLines. 
    ''' It filters the list using the parameters supplied and opens the records
    ''' in the fastest possible time. BroadcastEvents are also disabled and no Child table records are loaded. 
    ''' It is intended to be used to populate Grid objects.
    ''' After updating and saving any objects in the grid the ID property of the class should be saved in 
    ''' DataGridItem(baseControl.FieldNames.OldID) 
    ''' or in grid.DataKeys(n)
    ''' If your application does not save individual records ignore this.
    ''' To refresh the record for individual records using
    ''' Dim obj As New PalletLine
    ''' obj.Open(ctype(grid.DataKeys(n), cls.PrimaryKey)
    ''' obj.OpenChildrecords(BaseClassObject.UnManaged.All)
    ''' To delete record Set obj.EnforceDelete = True before calling obj.Delete.
    ''' </remarks>
    Public Function ListAsPalletLinesByFieldPackQualityId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PalletLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FieldPackQualityId("=") = value
        Return ListAsPalletLines(filterArgs)
    End Function
    ''' <summary>
    ''' Returns a DalvaVanTable (inherits DataTable) of objects records with the 
    ''' PalletLineId as field "ID" field and the 
    ''' concatanated values of ConvertToString() as field "Value"
    ''' </summary>
    ''' <param name="filterArgs">The filter arguments to filter the returned list</param>
    ''' <returns>DalvaVanTable</returns>
    ''' <remarks>Used to populate select boxes. Is alias to ListAsDataTable</remarks>
    Public Function FetchListForComboControlByFieldPackQualityId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FieldPackQualityId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>Returns a generic List of objects of type PalletLine</summary>
    ''' <remarks>
    ''' This method returns a generic List of type PalletLine.ListAsPalletLines. 
    ''' It filters the list using the parameters supplied and opens the records
    ''' in the fastest possible time. BroadcastEvents are also disabled and no Child table records are loaded. 
    ''' It is intended to be used to populate Grid objects.
    ''' After updating and saving any objects in the grid the ID property of the class should be saved in 
    ''' DataGridItem(baseControl.FieldNames.OldID) 
    ''' or in grid.DataKeys(n)
    ''' If your application does not save individual records ignore this.
    ''' To refresh the record for individual records using
    ''' Dim obj As New PalletLine
    ''' obj.Open(ctype(grid.DataKeys(n), cls.PrimaryKey)
    ''' obj.OpenChildrecords(BaseClassObject.UnManaged.All)
    ''' To delete record Set obj.EnforceDelete = True before calling obj.Delete.
    ''' </remarks>
    Public Function PalletLinesByDeletedDate(ByVal value As DateTime) As IQueryable(Of PalletLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return PalletLines(filterArgs)
    End Function
    ''' <summary>Returns a DalvaVanTable (inherits DataTable) of objects of type PalletLine</summary>
    ''' <remarks>All fields are returned for all records</remarks>
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>Returns a generic List of objects of type PalletLine</summary>
    ''' <remarks>
    ''' This method returns a generic List of type PalletLine.ListAsPalletLines. 
    ''' It filters the list using the parameters supplied and opens the records
    ''' in the fastest possible time. BroadcastEvents are also disabled and no Child table records are loaded. 
    ''' It is intended to be used to populate Grid objects.
    ''' After updating and saving any objects in the grid the ID property of the class should be saved in 
    ''' DataGridItem(baseControl.FieldNames.OldID) 
    ''' or in grid.DataKeys(n)
    ''' If your application does not save individual records ignore this.
    ''' To refresh the record for individual records using
    ''' Dim obj As New PalletLine
    ''' obj.Open(ctype(grid.DataKeys(n), cls.PrimaryKey)
    ''' obj.OpenChildrecords(BaseClassObject.UnManaged.All)
    ''' To delete record Set obj.EnforceDelete = True before calling obj.Delete.
    ''' </remarks>
    Public Function ListAsPalletLinesByDeletedDate(ByVal value As DateTime) As List(Of PalletLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsPalletLines(filterArgs)
    End Function
    ''' <summary>
    ''' Returns a DalvaVanTable (inherits DataTable) of objects records with the 
    ''' PalletLineId as field "ID" field and the 
    ''' concatanated values of ConvertToString() as field "Value"
    ''' </summary>
    ''' <param name="filterArgs">The filter arguments to filter the returned list</param>
    ''' <returns>DalvaVanTable</returns>
    ''' <remarks>Used to populate select boxes. Is alias to ListAsDataTable</remarks>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function


    ''' <summary>Returns the number of objects of type PalletLine stored in the database</summary>
    Public Function RecordCountByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        ' Counts with the same DeletedDate and key filter as the By… list methods.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>Returns the number of objects of type PalletLine stored in the database</summary>
    Public Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>Returns the number of objects of type PalletLine stored in the database</summary>
    Public Function RecordCountByBatchId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>Returns the number of objects of type PalletLine stored in the database</summary>
    Public Function RecordCountByPackJobId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackJobId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>Returns the number of objects of type PalletLine stored in the database</summary>
    Public Function RecordCountByPackrunQcLotId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunQcLotId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>Returns the number of objects of type PalletLine stored in the database</summary>
    Public Function RecordCountByPickerId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickerId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>Returns the number of objects of type PalletLine stored in the database</summary>
    Public Function RecordCountByPickRateId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickRateId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>Returns the number of objects of type PalletLine stored in the database</summary>
    Public Function RecordCountByFieldPackQualityId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FieldPackQualityId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>Returns the number of objects of type PalletLine stored in the database</summary>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region " Common New() Code "

    Public Sub New()

        MyBase.New()

    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)

        MyBase.New(sysArgs)

    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)

        MyBase.New(transaction)

    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        MyBase.New(sysArgs, transaction)

    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        ' Marks the class as soft-deleting through DeletedDate.
        UsesDeletedDate = True

    End Sub

    ''' <summary>
    ''' The same column list appears in PalletLines, ListAsPalletLines and
    ''' FieldNames.OpenRecordSelect. Keep all four in step with mDataTableInit when a column is
    ''' added.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  " & FieldNames.PalletLineId & ", " & FieldNames.PalletId & ", " & FieldNames.ProductId & ", " & FieldNames.BatchId & ", " & FieldNames.PackJobId & ", " & FieldNames.PackrunQcLotId & ", " & FieldNames.PickerId & ", " & FieldNames.PickRateId & ", " & FieldNames.FieldPackQualityId & ", " & FieldNames.PackDate & ", " & FieldNames.DisplayUntilDate & ", " & FieldNames.BestBeforeDate & ", " & FieldNames.HarvestDate & ", " & FieldNames.Quantity & ", " & FieldNames.Weight & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & ", " & FieldNames.FairTrade & ", " & FieldNames.SupplierInwardsReceiptId & " FROM [dbo].[PalletLine]"
    End Function


    ''' <summary>
    ''' Gets and sets the whole row as a dictionary, the form passed to and from the service
    ''' provider.
    ''' </summary>
    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            '
            'Incase someone has tried to set the recordata before opening
            'the object create a new data row to recieve the data.
            '
            If mDataRow Is Nothing Then NewData()
            ' The state flags below are derived after the copy, so they reflect the incoming data.
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

            OldId = ID
            ' A PalletLineId of 0 means the row has never been saved, so the next save inserts.
            mbIsNew = CInt(mDataRow(FieldNames.PalletLineId)) = 0
            ' RecordIsDeleted is recomputed from DeletedDate, the same rule the DeletedDate setter
            ' applies.
            RecordIsDeleted = Not (DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property


#End Region


    ''' <summary>
    ''' Column defaults here define a blank line. PalletLineId 0 means unsaved, and foreign keys -1
    ''' make the related-object properties return blank records. Quantity, Weight and
    ''' SupplierInwardsReceiptId default to 0, which ValidateRecord rejects until they are set.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable
        With mDataTable
            Dim objCol As DataColumn
            objCol = New DataColumn(FieldNames.PalletLineId, GetType(Integer))
            objCol.DefaultValue = 0
            .Columns.Add(objCol)
            objCol = New DataColumn(FieldNames.PalletId, GetType(Integer))
            objCol.DefaultValue = -1
            .Columns.Add(objCol)
            objCol = New DataColumn(FieldNames.ProductId, GetType(Integer))
            objCol.DefaultValue = -1
            .Columns.Add(objCol)
            objCol = New DataColumn(FieldNames.BatchId, GetType(Integer))
            objCol.DefaultValue = -1
            .Columns.Add(objCol)
            objCol = New DataColumn(FieldNames.PackJobId, GetType(Integer))
            objCol.DefaultValue = -1
            .Columns.Add(objCol)
            objCol = New DataColumn(FieldNames.PackrunQcLotId, GetType(Integer))
            objCol.DefaultValue = -1
            .Columns.Add(objCol)
            objCol = New DataColumn(FieldNames.PickerId, GetType(Integer))
            objCol.DefaultValue = -1
            .Columns.Add(objCol)
            objCol = New DataColumn(FieldNames.PickRateId, GetType(Integer))
            objCol.DefaultValue = -1
            .Columns.Add(objCol)
            objCol = New DataColumn(FieldNames.FieldPackQualityId, GetType(Integer))
            objCol.DefaultValue = -1
            .Columns.Add(objCol)
            objCol = New DataColumn(FieldNames.PackDate, GetType(DateTime))
            objCol.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(objCol)
            objCol = New DataColumn(FieldNames.DisplayUntilDate, GetType(DateTime))
            objCol.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(objCol)
            objCol = New DataColumn(FieldNames.BestBeforeDate, GetType(DateTime))
            objCol.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(objCol)
            objCol = New DataColumn(FieldNames.HarvestDate, GetType(DateTime))
            objCol.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(objCol)
            objCol = New DataColumn(FieldNames.Quantity, GetType(Decimal))
            objCol.DefaultValue = 0
            .Columns.Add(objCol)
            objCol = New DataColumn(FieldNames.Weight, GetType(Decimal))
            objCol.DefaultValue = 0
            .Columns.Add(objCol)
            objCol = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            objCol.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(objCol)
            ' There is no default, so new rows hold DBNull until AddNew sets a value.
            objCol = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(objCol)
            objCol = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            objCol.DefaultValue = Nothing
            .Columns.Add(objCol)
            objCol = New DataColumn(FieldNames.FairTrade, GetType(Boolean))
            objCol.DefaultValue = False
            .Columns.Add(objCol)
            objCol = New DataColumn(FieldNames.SupplierInwardsReceiptId, GetType(Integer))
            objCol.DefaultValue = 0
            .Columns.Add(objCol)
        End With
    End Sub

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.PalletLineId
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides Property ID As Object
        Get
            ' A DBNull id reads as 0, the same value that marks an unsaved line.
            If IsDBNull(mDataRow(FieldNames.PalletLineId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.PalletLineId)
            End If
        End Get
        Set(value As Object)
            ' Nothing and DBNull are both stored as DBNull.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.PalletLineId) = DBNull.Value
                Exit Property
            End If
            mDataRow(FieldNames.PalletLineId) = value
        End Set
    End Property

    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' ConcurTimeStamp is Nothing until the first save or load supplies a server value.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Each field is checked on its own and all failures are returned together. An empty list means
    ''' the line may be saved.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)

        Dim errors As New List(Of Torvovia.Interfaces.IValidateRecordResult)

        ' Only the unset values 0 and -1 are refused. The waste pallet (-2, the registry's
        ' WastePalletId) is a real pallet, and its packs roll up into lines like any other's.
        If PalletId = 0 OrElse PalletId = -1 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.PalletId, "Pallet must be specified."))
        End If
        If ProductId <= 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.ProductId, "Product must be specified."))
        End If
        If BatchId = 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.BatchId, "Batch must be specified."))
        End If
        If PackJobId = 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.PackJobId, "Pack Job must be specified."))
        End If
        If PackrunQcLotId = 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.PackrunQcLotId, "Packrun Qc Lot must be specified."))
        End If
        If PickerId = 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.PickerId, "Picker must be specified."))
        End If
        If PickRateId = 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.PickRateId, "Pick Rate must be specified."))
        End If
        If FieldPackQualityId = 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.FieldPackQualityId, "Field Pack Quality must be specified."))
        End If
        If PackDate = Torvovia.Interfaces.Constants.EmptyDateValue Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.PackDate, "Pack Date must be specified."))
        End If
        If DisplayUntilDate = Torvovia.Interfaces.Constants.EmptyDateValue Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.DisplayUntilDate, "Display Until Date must be specified."))
        End If
        If BestBeforeDate = Torvovia.Interfaces.Constants.EmptyDateValue Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.BestBeforeDate, "Best Before Date must be specified."))
        End If
        If HarvestDate = Torvovia.Interfaces.Constants.EmptyDateValue Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.HarvestDate, "Harvest Date must be specified."))
        End If
        If Quantity = 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.Quantity, "Quantity must be specified."))
        End If
        If Weight = 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.Weight, "Weight must be specified."))
        End If
        If SupplierInwardsReceiptId = 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.SupplierInwardsReceiptId, "Supplier Inwards Receipt must be specified."))
        End If

        Return errors

    End Function

    ''' <summary>
    ''' Service clients get the list from DalvaVanProvider. Otherwise only the blank option is
    ''' supported, and filterArgs must not be Nothing, since it is read at once.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Dim SQLSelect As String
        Dim SQLOrderBy As String
        Dim SQLGroupBy As String
        Dim SQLWhere As String

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WinFormSvcClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebAppSvcClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim extendedOption As String = filterArgs.OptionalStringArgument
                Select Case extendedOption
                    Case ""
                        SQLSelect = LIST_SQL
                        SQLOrderBy = LIST_SQL_ORDER_BY
                        SQLGroupBy = ""
                    Case Else
                        Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                SQLWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                Using dbCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQLSelect, SQLWhere, SQLOrderBy, SQLGroupBy)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
                End Using
        End Select

    End Function

    ''' <summary>
    ''' Filter builder for PalletLine queries. Each property adds a parameter on the named column
    ''' with the given operator, "=" by default.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments


        Public Sub New()
            MyBase.New()
            ' Every new instance starts with the base class's default DeletedDate parameter.
            ' Queries built from a fresh FilterArguments include it unless it is cleared.
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        Public Property Id(ByVal Optional arithOperator As String = "=") As Integer
            Get

                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property PalletId(Optional arithOperator As String = "=") As Integer
            Get

                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal Value As Integer)

                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Property ProductId(Optional arithOperator As String = "=") As Integer
            Get

                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", 0)
            End Get
            Set(ByVal Value As Integer)

                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Property BatchId(Optional arithOperator As String = "=") As Integer
            Get

                Return GetFilterValue(Of Integer)(TABLE_NAME, "BatchId", 0)
            End Get
            Set(ByVal Value As Integer)

                SetFilter(TABLE_NAME, "BatchId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Property PackJobId(Optional arithOperator As String = "=") As Integer
            Get

                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackJobId", 0)
            End Get
            Set(ByVal Value As Integer)

                SetFilter(TABLE_NAME, "PackJobId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Property PackrunQcLotId(Optional arithOperator As String = "=") As Integer
            Get

                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunQcLotId", 0)
            End Get
            Set(ByVal Value As Integer)

                SetFilter(TABLE_NAME, "PackrunQcLotId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Property PickerId(Optional arithOperator As String = "=") As Integer
            Get

                Return GetFilterValue(Of Integer)(TABLE_NAME, "PickerId", 0)
            End Get
            Set(ByVal Value As Integer)

                SetFilter(TABLE_NAME, "PickerId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Property PickRateId(Optional arithOperator As String = "=") As Integer
            Get

                Return GetFilterValue(Of Integer)(TABLE_NAME, "PickRateId", 0)
            End Get
            Set(ByVal Value As Integer)

                SetFilter(TABLE_NAME, "PickRateId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Property FieldPackQualityId(Optional arithOperator As String = "=") As Integer
            Get

                Return GetFilterValue(Of Integer)(TABLE_NAME, "FieldPackQualityId", 0)
            End Get
            Set(ByVal Value As Integer)

                SetFilter(TABLE_NAME, "FieldPackQualityId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Property PackDate(Optional arithOperator As String = "=") As DateTime
            Get

                Return GetFilterValue(Of DateTime)(TABLE_NAME, "PackDate", DateTime.MinValue)
            End Get
            Set(ByVal Value As DateTime)

                SetFilter(TABLE_NAME, "PackDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub PackDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "PackDate", fromDate, toDate)
        End Sub

        Property DisplayUntilDate(Optional arithOperator As String = "=") As DateTime
            Get

                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DisplayUntilDate", DateTime.MinValue)
            End Get
            Set(ByVal Value As DateTime)

                SetFilter(TABLE_NAME, "DisplayUntilDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub DisplayUntilDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "DisplayUntilDate", fromDate, toDate)
        End Sub

        Property BestBeforeDate(Optional arithOperator As String = "=") As DateTime
            Get

                Return GetFilterValue(Of DateTime)(TABLE_NAME, "BestBeforeDate", DateTime.MinValue)
            End Get
            Set(ByVal Value As DateTime)

                SetFilter(TABLE_NAME, "BestBeforeDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub BestBeforeDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "BestBeforeDate", fromDate, toDate)
        End Sub

        Property HarvestDate(Optional arithOperator As String = "=") As DateTime
            Get

                Return GetFilterValue(Of DateTime)(TABLE_NAME, "HarvestDate", DateTime.MinValue)
            End Get
            Set(ByVal Value As DateTime)

                SetFilter(TABLE_NAME, "HarvestDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub HarvestDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub

        Property Quantity(Optional arithOperator As String = "=") As Decimal
            Get

                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Quantity", Decimal.Zero)
            End Get
            Set(ByVal Value As Decimal)

                SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, Value, arithOperator)
            End Set
        End Property


        Property Weight(Optional arithOperator As String = "=") As Decimal
            Get

                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Weight", Decimal.Zero)
            End Get
            Set(ByVal Value As Decimal)

                SetFilter(TABLE_NAME, "Weight", DbType.Decimal, Value, arithOperator)
            End Set
        End Property


        Property DeletedDate(Optional arithOperator As String = "=") As DateTime
            Get

                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(ByVal Value As DateTime)

                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
            Get

                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(ByVal Value As DateTime)

                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get

                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())

                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property


        Property FairTrade(Optional arithOperator As String = "=") As Boolean
            Get

                Return GetFilterValue(Of Boolean)(TABLE_NAME, "FairTrade", False)
            End Get
            Set(ByVal Value As Boolean)

                SetFilter(TABLE_NAME, "FairTrade", DbType.Boolean, Value, arithOperator)
            End Set
        End Property


        Property SupplierInwardsReceiptId(Optional arithOperator As String = "=") As Integer
            Get

                Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierInwardsReceiptId", 0)
            End Get
            Set(ByVal Value As Integer)

                SetFilter(TABLE_NAME, "SupplierInwardsReceiptId", DbType.Int32, Value, arithOperator)
            End Set
        End Property


    End Class

    ''' <summary>
    ''' Column names for the table. Id and PalletLineId both name the primary key.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PalletLineId"
        Public Const PalletLineId As String = "PalletLineId"
        Public Const PalletId As String = "PalletId"
        Public Const ProductId As String = "ProductId"
        Public Const BatchId As String = "BatchId"
        Public Const PackJobId As String = "PackJobId"
        Public Const PackrunQcLotId As String = "PackrunQcLotId"
        Public Const PickerId As String = "PickerId"
        Public Const PickRateId As String = "PickRateId"
        Public Const FieldPackQualityId As String = "FieldPackQualityId"
        Public Const PackDate As String = "PackDate"
        Public Const DisplayUntilDate As String = "DisplayUntilDate"
        Public Const BestBeforeDate As String = "BestBeforeDate"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const Quantity As String = "Quantity"
        Public Const Weight As String = "Weight"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const FairTrade As String = "FairTrade"
        Public Const SupplierInwardsReceiptId As String = "SupplierInwardsReceiptId"
        Public Const OpenRecordSelect As String = "SELECT  PalletLineId, PalletId, ProductId, BatchId, PackJobId, PackrunQcLotId, PickerId, PickRateId, FieldPackQualityId, PackDate, DisplayUntilDate, BestBeforeDate, HarvestDate, Quantity, Weight, DeletedDate, CreatedDateTime, ConcurTimeStamp, FairTrade, SupplierInwardsReceiptId FROM [dbo].[PalletLine]"
        ''' <summary>
        ''' Order matches mDataTableInit. This array limits which columns BulkUpdate accepts and
        ''' which defaults InitDataRow copies, so a new column must be added here too.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PalletLineId, PalletId, ProductId, BatchId, PackJobId, PackrunQcLotId, PickerId, PickRateId, FieldPackQualityId, PackDate, DisplayUntilDate, BestBeforeDate, HarvestDate, Quantity, Weight, DeletedDate, CreatedDateTime, ConcurTimeStamp, FairTrade, SupplierInwardsReceiptId}
        End Function
    End Class
    ''' <summary>
    ''' Returns the Last/most recent timestamp in the table.
    ''' It is used in SmartSync processing.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>

    Public Function GetMaxTimestamp() As Byte()

        Dim SQLScalarString As String
        ' MAX over an empty table returns NULL.
        SQLScalarString = "SELECT MAX(ConcurTimeStamp) FROM Palletline"
        ' Uses the database from mSysArgs, which must be a Torvovia.Core.SystemArguments or the
        ' cast throws.
        Dim dbMain As Microsoft.Practices.EnterpriseLibrary.Data.Database = CType(mSysArgs, Torvovia.Core.SystemArguments).Db
        Try
            Dim dbCmd As System.Data.Common.DbCommand = dbMain.GetSqlStringCommand(SQLScalarString)
            Return Torvovia.Core.Data.ExecuteScalar(Of Byte())(mSysArgs, mDbTransaction, dbCmd, Nothing)
        Catch ex As Exception
            Throw ex
        End Try


    End Function

    ''' <summary>
    ''' Reads pallet lines for one pallet number from vw_FreshQualityPalletLineEnquiry. It can also
    ''' limit them to one facility's code or 'N/A'.
    ''' </summary>
    Public Function GetPalletlinesForFreshQuality(
        facilityid As System.Nullable(Of Integer),
        palletNumber As String
        ) As DataTable

        Try


            Dim ssql As String = ""
            Dim swhere As String = ""
            Dim listOfArgs As New List(Of Torvovia.Interfaces.IFilterParameter)

            Dim sSelect As String = "SELECT * FROM vw_FreshQualityPalletLineEnquiry"

            Dim FacilityCode As String = ""

            ' The pallet number is sent as a parameter, not pasted into the SQL.
            listOfArgs.Add(New Torvovia.Core.FilterParameter("vw_FreshQualityPalletLineEnquiry", "PalletNumber", DbType.String, palletNumber, "="))

            swhere = Torvovia.Core.Data.CreateWhereFromArrayList(listOfArgs)

            ' A null or non-positive facility id, or a facility that cannot be opened, leaves the
            ' facility filter off.
            If facilityid.HasValue AndAlso facilityid > 0 Then
                Dim facility = New Facility(mSysArgs)
                Dim facilityArgs As New Facility.FilterArguments()
                facilityArgs.Id("=") = facilityid.Value
                If facility.OpenRecordWithProperties(facilityArgs, New String() {Facility.FieldNames.FacilityCode}).IsSuccessful Then
                    FacilityCode = facility.FacilityCode
                    ' The facility code is written into the SQL as a literal, with each quote
                    ' doubled. AB'C becomes 'AB''C'. If(…, "") keeps a Nothing code from throwing.
                    swhere += String.Format(" AND vw_FreshQualityPalletLineEnquiry.FacilityCode in ('{0}', 'N/A')", If(FacilityCode, "").Replace("'", "''"))
                End If
                facility = Nothing
            End If

            Using dbCmd = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, listOfArgs, sSelect, swhere, "", ssql)

                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)

            End Using

        Catch e As Exception
            ' Any failure returns Nothing instead of throwing, so callers must check for Nothing.
            Return Nothing
        End Try

    End Function


End Class
