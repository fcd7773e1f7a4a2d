''' <summary>
''' Business class for Pallet
'''</summary>
<System.Runtime.Serialization.DataContractAttribute()> _
Partial Public Class Pallet
	Inherits Torvovia.Core.BaseBusinessClass
    Implements DorleZa.Interfaces.IBulkTransactionClass

    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Sets PackrunQcLotId on every pack of this pallet in one bulk call through a Pack object
    ''' built on sysArgs, instead of opening and saving each pack.
    ''' </summary>
    Friend Function UpdatePalletPackQcLot(sysArgs As Torvovia.Interfaces.ISystemArguments, qcLotId As Integer) As Torvovia.Interfaces.IMethodResult
        'get distinct pack ids and update in one go
        Dim packObject As New Pack(sysArgs)
        ' Distinct keeps each pack id once, so each pack row is named once in the bulk update.
        ' Convert.ToInt32 returns 0 for Nothing and throws for DBNull or non-numeric ids.
        Dim packIds = (From x In Packs
                       Select Convert.ToInt32(x.Id)).Distinct.ToList()
        Dim mr As Torvovia.Interfaces.IMethodResult
        ' The result is returned without being checked, so callers must test mr.Result. An empty
        ' Packs collection gives an empty id list, and the outcome then rests with
        ' BulkUpdateFields.
        mr = packObject.BulkUpdateFields(packIds, True, New Torvovia.Core.BulkUpdateField("PackrunQcLotId", qcLotId))
        Return mr
    End Function

    ''' <summary>
    ''' Maps a property to its column for filter expressions. Only ID is renamed, to PalletId. The
    ''' DISPLAY_FIELDNAME case covers PalletNumber. The match is on the exact member name.
    ''' </summary>
    Public Shared Shadows Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		Select Case m.Name
			Case "ID"
				Return "PalletId"
			Case DISPLAY_FIELDNAME
				Return DISPLAY_FIELDNAME
			Case "PalletStatusId"
				Return "PalletStatusId"
			Case "PalletTypeId"
				Return "PalletTypeId"
			Case "InwardsReceiptId"
				Return "InwardsReceiptId"
			Case "TippedPackrunId"
				Return "TippedPackrunId"
			Case "DeletedDate"
				Return "DeletedDate"
			Case "CreatedDateTime"
				Return "CreatedDateTime"
			Case "ConcurTimeStamp"
				Return "ConcurTimeStamp"
			Case "SortOrder"
				Return "SortOrder"
			Case "FacilityId"
				Return "FacilityId"
			Case "FullPalletNumber"
				Return "FullPalletNumber"
			Case "ProductId"
				Return "ProductId"
			Case "AllowMixedMaterial"
				Return "AllowMixedMaterial"
			Case "MixedMaterial"
				Return "MixedMaterial"
			Case "LocationRoomId"
				Return "LocationRoomId"
			Case "LocationRowId"
				Return "LocationRowId"
			Case "LocationColumn"
				Return "LocationColumn"
			Case "SourcePalletId"
				Return "SourcePalletId"
			Case "PartPallet"
				Return "PartPallet"
			Case "HarvestEventId"
				Return "HarvestEventId"
			Case "AllocatedPackrunId"
				Return "AllocatedPackrunId"
			Case "StorageTypeId"
				Return "StorageTypeId"
			Case "PickTypeId"
				Return "PickTypeId"
			Case "AlternatePalletNumber"
				Return "AlternatePalletNumber"
            Case "ExportedOverApi"
                Return "ExportedOverApi"
            Case "LocationColumnId"
                Return "LocationColumnId"
            Case "LocationHeightId"
                Return "LocationHeightId"
            Case "LocationRoomAreaId"
                Return "LocationRoomAreaId"
            Case "ExternalPalletNumber"
                Return "ExternalPalletNumber"
            ' A property not listed above cannot be used in a filter. Add a case here when a new
            ' column must be filterable.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
	End Function

#Region "Class Variables"

	''' <summary>
	''' Display field name of the primary lookup field.
	''' </summary>
	''' <remarks>The value of the constant must be set to the physical column name of the primary lookup field.</remarks>
	Public Const DISPLAY_FIELDNAME As System.String = "PalletNumber"

	''' <summary>
	''' Friendly name of the class. Rather than displaying the actual database name Pallet can be displayed - less techie! - Exchange, Purchase Order, Variety, Country related screens.
	''' </summary>
	Public Const ClassNameToText As System.String = "Pallet"
	''' <summary>
	''' Bracketed and schema-qualified so it can go into SQL as it stands. It matches the table
	''' named in each RadPropertyKey attribute.
	''' </summary>
	Public Const TABLE_NAME As System.String = "[dbo].[Pallet]"

	''' <summary>
	''' Link id of a record linked to nothing; link columns such as Pack.PalletId default to it.
	''' </summary>
	Private Const CLEAR_ID As Integer = -1

    Private _packWeight As Decimal
    Private _packCount As Decimal

    Public Overloads ReadOnly Property PackWeight(Optional recalculate As Boolean = False) As Decimal
        Get
            ' Zero also means "not yet calculated", so a pallet whose packs really weigh nothing
            ' calls GetPackWeight on every read. A nonzero value is never refreshed on its own;
            ' pass recalculate True after packs are added, removed or reweighed.
            If _packWeight = 0 OrElse recalculate Then _packWeight = GetPackWeight()
            Return _packWeight
        End Get
    End Property

    Public ReadOnly Property PackCount(Optional recalculate As Boolean = False) As Decimal
        Get
            ' As with PackWeight, a real count of zero is fetched again on every read, and a
            ' nonzero count stays until recalculate is True.
            If _packCount = 0 OrElse recalculate Then _packCount = GetPackCount()
            Return _packCount
        End Get
    End Property

    ''' <summary>
    ''' Quantity packed on the pallet; a pack's quantity is its Weight (see Pack.Quantity).
    ''' </summary>
    Public ReadOnly Property PackedQuantity(Optional recalculate As Boolean = False) As Decimal
        Get
            Return PackWeight(recalculate)
        End Get
    End Property

    ''' <summary>
    ''' Foreign Key from Pallet's parent entity to database table: 
    ''' </summary>
    ''' <remarks>Pallet is root class and does not have an explicit parent.</remarks>
    Public Overrides Property OldId As Object
        Get
            Return MyBase.OldId
        End Get
        Set(value As Object)
            MyBase.OldId = value
        End Set
    End Property

    Public Overloads Function GetPropertyValue(propertyName As String, defaultValue As Object) As Object
        Return MyBase.GetPropertyValue(propertyName, defaultValue)
    End Function
	''' <summary>
	''' Broadcast update, insert and delete events for ths class.
	''' </summary>
	''' <returns>True</returns>
	Public ReadOnly Property BroadcastClass As Boolean Implements DorleZa.Interfaces.IBulkTransactionClass.BroadcastClass
		Get
			Return True
		End Get
	End Property

    Public Overrides Property ClassNameAsWords As String
        Get
            Return MyBase.ClassNameAsWords
        End Get
        Set(value As String)
            MyBase.ClassNameAsWords = value
        End Set
    End Property

	''' <summary>
	''' Return an array of lookup fields. Used in AutoCompleteExtender.
	''' </summary>
    Public Function LookupFields() As Dictionary(Of String, System.Data.DbType) Implements DorleZa.Interfaces.IBulkTransactionClass.LookupFields
        Dim aList As New Dictionary(Of String, System.Data.DbType)

		' PalletNumber, typed as a string, is the only lookup field.
		aList.Add(DISPLAY_FIELDNAME, System.Data.DbType.String)

		Return aList
	End Function

	''' <summary>
	''' Return a datatable with the correct column structure to do a BulkInsert into table Pallet. Use this function as it removes unneeded columns.
	''' </summary>
	''' <returns>A DataTable with the correct structure for this table</returns>
    Public Function GetDataTableForBulkInsert() As System.Data.DataTable Implements DorleZa.Interfaces.IBulkTransactionClass.GetDataTableForBulkInsert
        ' Clone copies the columns without any rows. ConcurTimeStamp and CreatedDateTime are
        ' dropped, so the bulk insert supplies no values for them. Remove throws ArgumentException
        ' if either column is ever renamed or left out of the row.
        Dim dt As DataTable = Me.CreateDataRow().Table.Clone
        dt.Columns.Remove("ConcurTimeStamp")
        dt.Columns.Remove("CreatedDateTime")
        Return dt
    End Function

	''' <summary>
	''' Whether Pallet should be accessible through the generic Maintenance forms.
	''' </summary>
	Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
		Get
			Return False
		End Get
	End Property

	''' <summary>
	''' Overrides the ToString method to provide a unique description for an Pallet instance.
	''' </summary>
	''' <returns>A unique description for an Entity instance</returns>
    Public Overrides Function ToString() As String
        ' UniqueDescription here is the LookupField text alone, so that is what lists and debug
        ' output show.
        Return Me.UniqueDescription
    End Function

	''' <summary>
	''' A unique description of a single instance of the Pallet class.
	''' </summary>
	''' <value>A unique textual description (e.g. Name)</value>
    Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			'The intention is for this routine to construct a string that uniquely identifies a single instance of this object. For example,
			'if Pallet has fields "Pallet number" and Location, Description might look like: value of "Pallet number" & ", " & Location 
			Dim sb As New System.Text.StringBuilder()

			If sb.Length > 0 Then sb.Append(", ")
			sb.Append(Me.LookupField)

			Return sb.ToString
		End Get
	End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            ' Find and display use PalletNumber, while ValueMember uses PalletId, the column that
            ' ID maps to in GetPropertysFieldName.
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "PalletId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

	''' <summary>
	''' True if the object has been updated
	''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
		Get
			Return MyBase.ObjectHasBeenUpdated
		End Get
	End Property

#End Region

	''' <summary>
	''' Display the Status. Commonly used as a drop down item.
	''' </summary>
	''' <value>Integer</value>
	<System.ComponentModel.DisplayName("Status"), _
	 Torvovia.Interfaces.RadPropertyKey("[dbo].[Pallet]", "PalletStatusId"), _
	 System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Status is required"), _
	 System.ComponentModel.DataAnnotations.UIHintAttribute("DDLPalletStatuss"), _
	 Torvovia.Interfaces.RadListFilterAttribute(True, 0)> _
	Public Property PalletStatusId() As Integer
		Get
			' The row value is converted on read, so a DBNull in this column throws
			' InvalidCastException. The same holds for the other non-nullable getters below.
			Return mDataRow.Item("PalletStatusId")
		End Get
		Set(ByVal value As Integer)
			mDataRow.Item("PalletStatusId") = value
		End Set
	End Property

	Private _palletStatus As PalletStatus
	Public ReadOnly Property PalletStatus() As PalletStatus
		Get
            ' Related records load lazily. A blank record is made once, then reloaded only when
            ' its ID no longer matches the foreign key, so a changed PalletStatusId takes effect
            ' on the next read. A key of -1 gives a blank new record. A failed open clears the
            ' cache and throws ApplicationException, so the next read tries again from scratch.
            If _palletStatus Is Nothing Then
                _palletStatus = New PalletStatus(mSysArgs, mDbTransaction)
                _palletStatus.AddNew()
            End If

            ' With keeps its own reference to the related object, so .ClassNameAsWords in the
            ' error text still works after the cached field is set to Nothing. Every
            ' related-record property below relies on this.
            With _palletStatus
                If .ID <> Me.PalletStatusId Then
                    If Me.PalletStatusId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.PalletStatusId)
                        If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _palletStatus = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _palletStatus
		End Get
	End Property

	''' <summary>
	''' Display the Type. Commonly used as a drop down item.
	''' </summary>
	''' <value>Integer</value>
	<System.ComponentModel.DisplayName("Type"), _
	 Torvovia.Interfaces.RadPropertyKey("[dbo].[Pallet]", "PalletTypeId"), _
	 System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Type is required"), _
	 System.ComponentModel.DataAnnotations.UIHintAttribute("DDLPalletTypes"), _
	 Torvovia.Interfaces.RadListFilterAttribute(True, 0)> _
	Public Property PalletTypeId() As Integer
		Get
			Return mDataRow.Item("PalletTypeId")
		End Get
		Set(ByVal value As Integer)
			mDataRow.Item("PalletTypeId") = value
		End Set
	End Property

	Private _palletType As PalletType
	Public ReadOnly Property PalletType() As PalletType
		Get
            If _palletType Is Nothing Then
                _palletType = New PalletType(mSysArgs, mDbTransaction)
                _palletType.AddNew()
            End If

            With _palletType
                If .ID <> Me.PalletTypeId Then
                    If Me.PalletTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As Torvovia.Interfaces.IMethodResult = .OpenRecord(CType(Me.PalletTypeId, Object))
                        If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _palletType = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _palletType
		End Get
	End Property

	''' <summary>
	''' Display the Inwards Receipt. Commonly used as a drop down item.
	''' </summary>
	''' <value>Integer</value>
	<System.ComponentModel.DisplayName("Inwards Receipt"), _
	 Torvovia.Interfaces.RadPropertyKey("[dbo].[Pallet]", "InwardsReceiptId"), _
	 System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Inwards Receipt is required"), _
	 System.ComponentModel.DataAnnotations.UIHintAttribute("DDLInwardsReceipts"), _
	 Torvovia.Interfaces.RadListFilterAttribute(True, 0)> _
	Public Property InwardsReceiptId() As Integer
		Get
			Return mDataRow.Item("InwardsReceiptId")
		End Get
		Set(ByVal value As Integer)
			mDataRow.Item("InwardsReceiptId") = value
		End Set
	End Property

	Private _inwardsReceipt As InwardsReceipt
	Public ReadOnly Property InwardsReceipt() As InwardsReceipt
		Get
            If _inwardsReceipt Is Nothing Then
                _inwardsReceipt = New InwardsReceipt(mSysArgs, mDbTransaction)
                _inwardsReceipt.AddNew()
            End If

            With _inwardsReceipt
                If .ID <> Me.InwardsReceiptId Then
                    If Me.InwardsReceiptId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As Torvovia.Interfaces.IMethodResult = .OpenRecord(CType(Me.InwardsReceiptId, Object))
                        If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _inwardsReceipt = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _inwardsReceipt
		End Get
	End Property

	''' <summary>
	''' Display the Tipped Packrun. Commonly used as a drop down item.
	''' </summary>
	''' <value>Integer</value>
	<System.ComponentModel.DisplayName("Tipped Packrun"), _
	 Torvovia.Interfaces.RadPropertyKey("[dbo].[Pallet]", "TippedPackrunId"), _
	 System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Tipped Packrun is required"), _
	 System.ComponentModel.DataAnnotations.UIHintAttribute("DDLPackruns")> _
	Public Property TippedPackrunId() As Integer
		Get
			Return mDataRow.Item("TippedPackrunId")
		End Get
		Set(ByVal value As Integer)
			mDataRow.Item("TippedPackrunId") = value
		End Set
	End Property

	Private _tippedPackrun As Packrun
	Public ReadOnly Property TippedPackrun() As Packrun
		Get
            If _tippedPackrun Is Nothing Then
                _tippedPackrun = New Packrun(mSysArgs, mDbTransaction)
                _tippedPackrun.AddNew()
            End If

            With _tippedPackrun
                If .ID <> Me.TippedPackrunId Then
                    If Me.TippedPackrunId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As Torvovia.Interfaces.IMethodResult = .OpenRecord(CType(Me.TippedPackrunId, Object))
                        If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _tippedPackrun = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _tippedPackrun
		End Get
	End Property

	''' <summary>
	''' Display the Deleted Date. Commonly used as a drop down item.
	''' </summary>
	''' <value>DateTime</value>
	<System.ComponentModel.DisplayName("Deleted Date"), _
	 Torvovia.Interfaces.RadPropertyKey("[dbo].[Pallet]", "DeletedDate"), _
	  System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	Public Property DeletedDate() As Date
		Get
			' The setter always writes a date, but a DBNull already in the row throws when it is
			' converted here.
			Return mDataRow.Item("DeletedDate")
		End Get
		Set(ByVal value As Date)
			' Nothing for a Date is Date.MinValue, so clearing the date stores EmptyDateValue
			' instead of year one.
			If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue

            ' The deleted flag follows the date. Any real date marks the record deleted, and
            ' Nothing or EmptyDateValue clears the flag. Setting the date therefore changes both
            ' together.
            Me.RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)

            mDataRow.Item("DeletedDate") = value
		End Set
	End Property

	''' <summary>
	''' Display the Created Date Time. Commonly used as a drop down item.
	''' </summary>
	''' <value>DateTime</value>
	<System.ComponentModel.DisplayName("Created Date Time"), _
	 Torvovia.Interfaces.RadPropertyKey("[dbo].[Pallet]", "CreatedDateTime"), _
	  System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	Public ReadOnly Property CreatedDateTime() As Date
		Get
            ' A null column reads as Date.MinValue here, not as EmptyDateValue, so a "no date"
            ' test differs between this property and DeletedDate.
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then Return Nothing
            Return mDataRow.Item("CreatedDateTime")
		End Get
	End Property

	''' <summary>
	''' Display the Sort Order. Commonly used as a drop down item.
	''' </summary>
	''' <value>Integer?</value>
	<System.ComponentModel.DisplayName("Sort Order"), _
	 Torvovia.Interfaces.RadPropertyKey("[dbo].[Pallet]", "SortOrder")> _
	Public Property SortOrder() As Integer?
		Get
			' SortOrder maps DBNull to Nothing on read and Nothing back to DBNull on write.
			If IsDBNull(mDataRow.Item("SortOrder")) Then Return Nothing
            Return CType(mDataRow.Item("SortOrder"), Integer)
		End Get
		Set(ByVal value As Integer?)
			If Not value.HasValue Then
				mDataRow.Item("SortOrder") = System.DBNull.Value
				Return
			End If

            mDataRow.Item("SortOrder") = value
		End Set
	End Property

	''' <summary>
	''' Display the Facility. Commonly used as a drop down item.
	''' </summary>
	''' <value>Integer</value>
	<System.ComponentModel.DisplayName("Facility"), _
	 Torvovia.Interfaces.RadPropertyKey("[dbo].[Pallet]", "FacilityId"), _
	 System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Facility is required"), _
	 System.ComponentModel.DataAnnotations.UIHintAttribute("DDLFacilitys"), _
	 Torvovia.Interfaces.RadListFilterAttribute(True, 0)> _
	Public Property FacilityId() As Integer
		Get
			Return mDataRow.Item("FacilityId")
		End Get
		Set(ByVal value As Integer)
			mDataRow.Item("FacilityId") = value
		End Set
	End Property

 
	Private _facility As Facility
	Public ReadOnly Property Facility() As Facility
		Get
            If _facility Is Nothing Then
                _facility = New Facility(mSysArgs, mDbTransaction)
                _facility.AddNew()
            End If

            With _facility
                If .ID <> Me.FacilityId Then
                    If Me.FacilityId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As Torvovia.Interfaces.IMethodResult = .OpenRecord(CType(Me.FacilityId, Object))
                        If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _facility = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _facility
		End Get
	End Property

	''' <summary>
	''' Display the Full Number. Commonly used as a drop down item.
	''' </summary>
	''' <value>String</value>
	<System.ComponentModel.DisplayName("Full Number"), _
	 Torvovia.Interfaces.RadPropertyKey("[dbo].[Pallet]", "FullPalletNumber"), _
	 System.ComponentModel.DataAnnotations.StringLength(50), _
	 System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Full Number is required")> _
	Public Property FullPalletNumber() As String
		Get
            Return mDataRow.Item("FullPalletNumber")
		End Get
		Set(ByVal value As String)
			' Trim also turns Nothing into an empty string, so this setter never writes DBNull to
			' the column.
			mDataRow.Item("FullPalletNumber") = Trim(value)
		End Set
	End Property

	''' <summary>
	''' Display the Product. Commonly used as a drop down item.
	''' </summary>
	''' <value>Integer</value>
	<System.ComponentModel.DisplayName("Product"), _
	 Torvovia.Interfaces.RadPropertyKey("[dbo].[Pallet]", "ProductId"), _
	 System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Product is required"), _
	 System.ComponentModel.DataAnnotations.UIHintAttribute("DDLProducts"), _
	 Torvovia.Interfaces.RadListFilterAttribute(True, 0)> _
	Public Property ProductId() As Integer
		Get
            Return mDataRow.Item("ProductId")
		End Get
		Set(ByVal value As Integer)
			mDataRow.Item("ProductId") = value
		End Set
	End Property

	Private _product As Product
	Public ReadOnly Property Product() As Product
		Get
            If _product Is Nothing Then
                _product = New Product(mSysArgs, mDbTransaction)
                _product.AddNew()
            End If

            With _product
                If .ID <> Me.ProductId Then
                    If Me.ProductId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.ProductId)
                        If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _product = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _product
		End Get
	End Property

	''' <summary>
	''' Display the Allow Mixed Material. Commonly used as a drop down item.
	''' </summary>
	''' <value>Boolean</value>
	<System.ComponentModel.DisplayName("Allow Mixed Material"), _
	 Torvovia.Interfaces.RadPropertyKey("[dbo].[Pallet]", "AllowMixedMaterial"), _
	  System.ComponentModel.DataAnnotations.UIHint("CheckBox")> _
	Public Property AllowMixedMaterial() As Boolean
		Get
			Return mDataRow.Item("AllowMixedMaterial")
		End Get
		Set(ByVal value As Boolean)
            mDataRow.Item("AllowMixedMaterial") = value
		End Set
	End Property

	''' <summary>
	''' Display the Mixed Material. Commonly used as a drop down item.
	''' </summary>
	''' <value>Boolean</value>
	<System.ComponentModel.DisplayName("Mixed Material"), _
	 Torvovia.Interfaces.RadPropertyKey("[dbo].[Pallet]", "MixedMaterial"), _
	  System.ComponentModel.DataAnnotations.UIHint("CheckBox")> _
	Public Property MixedMaterial() As Boolean
		Get
			Return mDataRow.Item("MixedMaterial")
		End Get
		Set(ByVal value As Boolean)
            mDataRow.Item("MixedMaterial") = value
		End Set
	End Property

   
	''' <summary>
	''' Display the Location Room. Commonly used as a drop down item.
	''' </summary>
	''' <value>Integer</value>
	<System.ComponentModel.DisplayName("Location Room"), _
	 Torvovia.Interfaces.RadPropertyKey("[dbo].[Pallet]", "LocationRoomId"), _
	 System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Location Room is required"), _
	 System.ComponentModel.DataAnnotations.UIHintAttribute("DDLLocationRooms"), _
	 Torvovia.Interfaces.RadListFilterAttribute(True, 0)> _
	Public Property LocationRoomId() As Integer
		Get
            Return mDataRow.Item("LocationRoomId")
		End Get
		Set(ByVal value As Integer)
			mDataRow.Item("LocationRoomId") = value
		End Set
	End Property

	Private _locationRoom As LocationRoom
	Public ReadOnly Property LocationRoom() As LocationRoom
		Get
            If _locationRoom Is Nothing Then
                _locationRoom = New LocationRoom(mSysArgs, mDbTransaction)
                _locationRoom.AddNew()
            End If

            With _locationRoom
                If .ID <> Me.LocationRoomId Then
                    If Me.LocationRoomId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.LocationRoomId)
                        If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _locationRoom = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _locationRoom
		End Get
	End Property

	''' <summary>
	''' Display the Location Row. Commonly used as a drop down item.
	''' </summary>
	''' <value>Integer</value>
	<System.ComponentModel.DisplayName("Location Row"), _
	 Torvovia.Interfaces.RadPropertyKey("[dbo].[Pallet]", "LocationRowId"), _
	 System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Location Row is required"), _
	 System.ComponentModel.DataAnnotations.UIHintAttribute("DDLLocationRows"), _
	 Torvovia.Interfaces.RadListFilterAttribute(True, 0)> _
	Public Property LocationRowId() As Integer
		Get
            Return mDataRow.Item("LocationRowId")
		End Get
		Set(ByVal value As Integer)
			mDataRow.Item("LocationRowId") = value
		End Set
	End Property

	Private _locationRow As LocationRow
	Public ReadOnly Property LocationRow() As LocationRow
		Get
            If _locationRow Is Nothing Then
                _locationRow = New LocationRow(mSysArgs, mDbTransaction)
                _locationRow.AddNew()
            End If

            With _locationRow
                If .ID <> Me.LocationRowId Then
                    If Me.LocationRowId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.LocationRowId)
                        If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _locationRow = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _locationRow
		End Get
	End Property

	Private _sourcePallet As Pallet
	Private _harvestEvent As HarvestEvent
	Private _allocatedPackrun As Packrun
	Private _storageType As StorageType
	Private _pickType As PickType
	Private _locationColumn As LocationColumn
	Private _locationHeight As LocationHeight
	Private _locationRoomArea As LocationRoomArea


#Region "Business Logic"
#Region "Common Variables"

 
	''' <summary>
	''' Set this flag to true to block the logic which checks whether this is a duplicate of any other recors in the database.
	''' </summary>
    ''' <remarks>The pallet no is unique in its finished state, and as we generate all pallet numbers through the pallet number registry it cannot contain non-unique identical values.</remarks>
	Public SkipDbUniquesness As Boolean
#End Region

#Region "Concurrency and Record Locking"

	''' <summary>
	''' Concurrrency error message
	''' </summary>
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region


#Region "Select Lists"

	''' <summary>
	''' Select List Sql to execute against this class table.
	''' </summary>
    Private Const LIST_SQL As String = "SELECT PalletId, PalletNumber As [Pallet Number] FROM [dbo].[Pallet]"
    ''' <summary>
    ''' The leading space keeps ORDER BY apart from whatever SQL is appended to LIST_SQL before it.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PalletNumber"

#End Region

#Region "Logging"
	''' <summary>
	''' Turn detail logging on or off for troubleshooting high volume methods.
	''' </summary>
	Private _loggingEnabled As Boolean
    Private _loggingEnabledCached As Boolean
    Private _loggingPath As String


#End Region

#Region "Data Retrieval and Selection"
#End Region
#Region "Cache"

    Private _productCache As Dictionary(Of Integer, Product)
    Private _packjobCache As Dictionary(Of Integer, PackJob)
    Private _productToPalletTypeCache As List(Of ProductToPalletType)

    Private _supplierPackQualityCache As Dictionary(Of Integer, Boolean)

#End Region

#End Region
End Class
