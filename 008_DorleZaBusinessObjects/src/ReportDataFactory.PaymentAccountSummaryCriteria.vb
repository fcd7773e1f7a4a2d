' Builds typed filter criteria for report queries, as two argument classes nested in
' ReportDataFactory that both inherit FilterArguments. Each setter, Set method or list property
' records one condition on ViewTableName through the inherited SetFilter or
' SetYesNoAnyStateFilter. It passes the column name, database type, value, comparison operator and
' a readable description, and getters read the stored value back through GetFilterValue or
' GetFilterParameter. For each entity, the single-id property, its Set method and its plural Ids
' property all write to the same FieldNames key. The *_DataSource properties supply picker lists
' and return Nothing until mSysArgs has been assigned.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class RiceRemittanceAdviceCriteriaArguments
        Inherits FilterArguments
        ''' <summary>
        ''' Column names of the view, used both as the field argument and as the trailing key
        ''' argument of every SetFilter call below, so renaming a constant changes which view column
        ''' is filtered.
        ''' </summary>
        Public Class FieldNames
            Public Const Id = "ID"
            Public Const SupplierId = "SupplierId"
            Public Const SupplierCode = "SupplierCode"
            Public Const SupplierDescription = "SupplierDescription"
            Public Const PaymentNote = "PaymentNote"
            Public Const SupplierModuleId = "SupplierModuleId"
            Public Const SupplierModuleCode = "SupplierModuleCode"
            Public Const SupplierModuleDescription = "SupplierModuleDescription"
            Public Const PlantingId = "PlantingId"
            Public Const PlantingCode = "PlantingCode"
            Public Const ProduceId = "ProduceId"
            Public Const ProduceCode = "ProduceCode"
            Public Const ProduceDescription = "ProduceDescription"
            Public Const VarietyId = "VarietyId"
            Public Const VarietyCode = "VarietyCode"
            Public Const VarietyDescription = "VarietyDescription"
            Public Const SubVarietyId = "SubVarietyId"
            Public Const SubVarietyCode = "SubVarietyCode"
            Public Const SubVarietyDescription = "SubVarietyDescription"
            Public Const InwardsReceiptId = "InwardsReceiptId"
            Public Const InwardsReceiptNumber = "InwardsReceiptNumber"
            Public Const ReceiptedDate = "ReceiptedDate"
            Public Const ReceivedUnits = "ReceivedUnits"
            Public Const ReceivedTce = "ReceivedTCE"
            Public Const ActualRateToPay = "ActualRateToPay"
            Public Const DefaultRate = "DefaultRate"
            Public Const TotalToPay = "TotalToPay"
            Public Const BatchId = "BatchId"
            Public Const DeletedDate = "DeletedDate"
            Public Const InvoiceNumber = "InvoiceNumber"
            Public Const InvoiceDate = "InvoiceDate"
            Public Const PaymentInvoiceId = "PaymentInvoiceId"
            Public Const PaymentAccountPaymentId = "PaymentAccountPaymentId"
            Public Const ExportedTime = "ExportedTime"
            Public Const ExportedFile = "ExportedFile"
            Public Const ExportedToBanking = "ExportedToBanking"
            Public Const Emailed = "Emailed"
            Public Const AdditionalNote = "AdditionalNote"
            Public Const Exported = "Exported"

        End Class


        ''' <summary>
        ''' The optional operator makes this a parameterised property. The getter ignores it, and
        ''' the setter uses it both for the comparison and for the description, so
        ''' ExportedTime("&gt;") = "x" is described as "Exported Time &gt; x". The value travels as
        ''' AnsiString text, not as a date type.
        ''' </summary>
        Public Property ExportedTime(Optional arithOperator As String = "=") As String
            Get
                ' String.Empty is the default argument handed to GetFilterValue for this text
                ' field.
                Return Me.GetFilterValue(ViewTableName, FieldNames.ExportedTime, String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, FieldNames.ExportedTime, DbType.AnsiString, value, arithOperator, String.Format("Exported Time {0} {1}", arithOperator, Convert.ToString(value)), FieldNames.ExportedTime)

            End Set

        End Property

        ''' <summary>
        ''' The caller passes its own description, so the summary can show a friendly label instead
        ''' of the raw value. SetExportedFile("a.csv", "Batch A") is described as "Exported File=
        ''' Batch A", because the format string puts the operator straight after the label.
        ''' </summary>
        Public Sub SetExportedFile(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.ExportedFile, DbType.AnsiString, value, arithOperator, String.Format("Exported File{0} {1}", arithOperator, description), FieldNames.ExportedFile)
        End Sub

        ''' <summary>
        ''' Writes the same ExportedFile filter as SetExportedFile, but builds the description from
        ''' the value itself rather than from a caller-supplied label.
        ''' </summary>
        Public Property ExportedFile(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, FieldNames.ExportedFile, String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, FieldNames.ExportedFile, DbType.AnsiString, value, arithOperator, String.Format("Exported File {0} {1}", arithOperator, Convert.ToString(value)), FieldNames.ExportedFile)

            End Set

        End Property

        ''' <summary>
        ''' YesNoAnyState is a three-way flag, and the getter is given YesNoAnyState.Any as its
        ''' default. The setter goes through SetYesNoAnyStateFilter, which takes no DbType, so the
        ''' mapping of each state to a condition is left to the base class.
        ''' </summary>
        Public Property ExportedToBanking(Optional arithOperator As String = "=") As YesNoAnyState
            Get
                Return Me.GetFilterValue(ViewTableName, FieldNames.ExportedToBanking, YesNoAnyState.Any)
            End Get
            Set(value As YesNoAnyState)
                ' Convert.ToString on the enum yields its member name, so assigning Any is
                ' described as "Exported To Banking= Any".
                Me.SetYesNoAnyStateFilter(ViewTableName, FieldNames.ExportedToBanking, value, arithOperator, String.Format("Exported To Banking{0} {1}", arithOperator, Convert.ToString(value)))

            End Set

        End Property

        ''' <summary>
        ''' Uses the same tri-state pattern as ExportedToBanking, applied to the Emailed column with
        ''' Any as the getter's default.
        ''' </summary>
        Public Property Emailed(Optional arithOperator As String = "=") As YesNoAnyState
            Get
                Return Me.GetFilterValue(ViewTableName, FieldNames.Emailed, YesNoAnyState.Any)
            End Get
            Set(value As YesNoAnyState)
                ' The description is the label followed by the operator and the enum member name,
                ' for example "Emailed= Any".
                Me.SetYesNoAnyStateFilter(ViewTableName, FieldNames.Emailed, value, arithOperator, String.Format("Emailed{0} {1}", arithOperator, Convert.ToString(value)))

            End Set

        End Property

        ''' <summary>
        ''' Sets the AdditionalNote filter as AnsiString text and shows the caller's description
        ''' instead of the raw note text.
        ''' </summary>
        Public Sub SetAdditionalNote(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.AdditionalNote, DbType.AnsiString, value, arithOperator, String.Format("Additional Note{0} {1}", arithOperator, description), FieldNames.AdditionalNote)
        End Sub

        ''' <summary>
        ''' This property and SetAdditionalNote write to the same field key, so either one can be
        ''' used to set or replace the note condition.
        ''' </summary>
        Public Property AdditionalNote(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, FieldNames.AdditionalNote, String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, FieldNames.AdditionalNote, DbType.AnsiString, value, arithOperator, String.Format("Additional Note {0} {1}", arithOperator, Convert.ToString(value)), FieldNames.AdditionalNote)

            End Set

        End Property

        ''' <summary>
        ''' Tri-state filter on the Exported column, separate from ExportedToBanking, with Any as
        ''' the getter's default.
        ''' </summary>
        Public Property Exported(Optional arithOperator As String = "=") As YesNoAnyState
            Get
                Return Me.GetFilterValue(ViewTableName, FieldNames.Exported, YesNoAnyState.Any)
            End Get
            Set(value As YesNoAnyState)
                Me.SetYesNoAnyStateFilter(ViewTableName, FieldNames.Exported, value, arithOperator, String.Format("Exported{0} {1}", arithOperator, Convert.ToString(value)))

            End Set

        End Property

    End Class

    Partial Public Class PaymentAccountSummaryCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Starts with no filters, which are then added through the properties and Set methods
        ''' below.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Lets code that holds a plain FilterArguments reach these typed accessors: the state of
        ''' args is loaded into this instance through the base LoadFromBaseArgs.
        ''' </summary>
        Public Sub New(args As FilterArguments)
            MyBase.LoadFromBaseArgs(args)
        End Sub


        ''' <summary>
        ''' Single-supplier filter as Int32. The caller's description, usually a supplier code or
        ''' name, replaces the numeric id in the summary, so SetSupplierId(12, "ACME") is described
        ''' as "Supplier= ACME".
        ''' </summary>
        Public Sub SetSupplierId(value As Integer, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.SupplierId, DbType.Int32, value, arithOperator, String.Format("Supplier{0} {1}", arithOperator, description), FieldNames.SupplierId)
        End Sub

        ''' <summary>
        ''' These attributes label the property "Supplier" and tie it to the view column SupplierId.
        ''' UIHint names the "MultiSelectSuppliers" editor template, even though this property
        ''' itself holds one Integer.
        ''' </summary>
        <DisplayName("Supplier")>
        <RadPropertyKey(ViewTableName, FieldNames.SupplierId)>
        <UIHint("MultiSelectSuppliers")>
        <RadListFilter(True, 0)>
        Public Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                ' 0 is the default argument passed to GetFilterValue, so a caller should treat 0
                ' as "no supplier chosen" rather than as a real id.
                Return Me.GetFilterValue(ViewTableName, FieldNames.SupplierId, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, FieldNames.SupplierId, DbType.Int32, value, arithOperator, String.Format("Supplier {0} {1}", arithOperator, Convert.ToString(value)), FieldNames.SupplierId)

            End Set

        End Property

        ''' <summary>
        ''' Returns Nothing when mSysArgs is unset, so no Supplier is built without system context.
        ''' Each read constructs a new Supplier and fetches the combo list again; nothing is cached
        ''' here.
        ''' </summary>
        Public ReadOnly Property Supplier_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New Supplier(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Normalises whatever the SupplierId filter holds into a list. A missing parameter gives
        ''' an empty list, an IList value is copied item by item, and a scalar is wrapped, so a
        ''' filter set by SupplierId = 5 reads back as {5}.
        ''' </summary>
        Public Property SupplierIds As List(Of Object)
            Get
                Dim filterParameter = GetFilterParameter(ViewTableName, FieldNames.SupplierId)
                If filterParameter Is Nothing Then Return New List(Of Object)

                ' A fresh list is returned, so adding to or removing from the result does not
                ' change the stored filter; the setter or SetSupplierIds must be called to apply
                ' changes.
                Dim list = New List(Of Object)

                ' The IList check is what lets one field key hold either a single id or a
                ' multi-select list, whichever writer ran last.
                If TypeOf filterParameter.FieldValue Is IList Then
                    For Each item In CType(filterParameter.FieldValue, IList)
                        list.Add(item)
                    Next
                Else
                    list.Add(filterParameter.FieldValue)
                End If

                Return list
            End Get
            Set(value As List(Of Object))
                ' Unlike SetSupplierIds, this setter passes no description or key, so whatever
                ' SetFilter uses when those are omitted applies to the summary text.
                Me.SetFilter(ViewTableName, FieldNames.SupplierId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' values become the filter, while codes are used only to build the description. The two
        ''' lists are not checked for equal length or matching order.
        ''' </summary>
        Public Sub SetSupplierIds(values As Generic.List(Of Object), codes As List(Of Object))
            Dim codeString As String
            If codes IsNot Nothing Then
                ' Joins the codes with ", ", so codes {"A1", "B2"} produce "Supplier = (A1, B2)".
                codeString = String.Join(", ", codes)
                ' Skipping the wrap when the join is empty avoids a description of "Supplier =
                ' ()". An empty codes list and a Nothing codes list both end as "".
                If Len(codeString) > 0 Then codeString = String.Format("Supplier = ({0})", codeString)
            Else
                codeString = ""

            End If
            ' The operator is fixed at "=" for the list, so the comparison against multiple ids is
            ' decided by how SetFilter treats a list value.
            Me.SetFilter(ViewTableName, FieldNames.SupplierId, DbType.Int32, values, "=", codeString, FieldNames.SupplierId)

        End Sub

        ''' <summary>
        ''' Filters on the supplier code text as AnsiString. This is a separate field from
        ''' SupplierId, so the two conditions can be set independently.
        ''' </summary>
        Public Sub SetSupplierCode(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.SupplierCode, DbType.AnsiString, value, arithOperator, String.Format("Supplier Code{0} {1}", arithOperator, description), FieldNames.SupplierCode)
        End Sub

        ''' <summary>
        ''' Getter default is String.Empty. The setter's description uses the raw value, for example
        ''' "Supplier Code = A1".
        ''' </summary>
        Public Property SupplierCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, FieldNames.SupplierCode, String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, FieldNames.SupplierCode, DbType.AnsiString, value, arithOperator, String.Format("Supplier Code {0} {1}", arithOperator, Convert.ToString(value)), FieldNames.SupplierCode)

            End Set

        End Property

        ''' <summary>
        ''' Caller-labelled form of the supplier description filter, with AnsiString matching on the
        ''' view's SupplierDescription column.
        ''' </summary>
        Public Sub SetSupplierDescription(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.SupplierDescription, DbType.AnsiString, value, arithOperator, String.Format("Supplier Description{0} {1}", arithOperator, description), FieldNames.SupplierDescription)
        End Sub

        ''' <summary>
        ''' This property and SetSupplierDescription share one field key, so a later call through
        ''' either replaces the earlier condition's value.
        ''' </summary>
        Public Property SupplierDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, FieldNames.SupplierDescription, String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, FieldNames.SupplierDescription, DbType.AnsiString, value, arithOperator, String.Format("Supplier Description {0} {1}", arithOperator, Convert.ToString(value)), FieldNames.SupplierDescription)

            End Set

        End Property

        ''' <summary>
        ''' Single-planting filter that follows the supplier pattern: the Int32 id is stored and the
        ''' caller's label is shown, as in "Planting= P7".
        ''' </summary>
        Public Sub SetPlantingId(value As Integer, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.PlantingId, DbType.Int32, value, arithOperator, String.Format("Planting{0} {1}", arithOperator, description), FieldNames.PlantingId)
        End Sub

        ''' <summary>
        ''' Getter default 0. Setting PlantingId("&gt;") = 3 is described as "Planting &gt; 3".
        ''' </summary>
        Public Property PlantingId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(ViewTableName, FieldNames.PlantingId, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, FieldNames.PlantingId, DbType.Int32, value, arithOperator, String.Format("Planting {0} {1}", arithOperator, Convert.ToString(value)), FieldNames.PlantingId)

            End Set

        End Property

        ''' <summary>
        ''' Planting combo source, returning Nothing without mSysArgs and fetching a new list on
        ''' every read.
        ''' </summary>
        Public ReadOnly Property Planting_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New Planting(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Same normalisation as SupplierIds: missing gives an empty list, an IList is copied, and
        ''' a scalar becomes a one-item list, always in a new list.
        ''' </summary>
        Public Property PlantingIds As List(Of Object)
            Get
                Dim filterParameter = GetFilterParameter(ViewTableName, FieldNames.PlantingId)
                If filterParameter Is Nothing Then Return New List(Of Object)

                Dim list = New List(Of Object)

                If TypeOf filterParameter.FieldValue Is IList Then
                    For Each item In CType(filterParameter.FieldValue, IList)
                        list.Add(item)
                    Next
                Else
                    list.Add(filterParameter.FieldValue)
                End If

                Return list
            End Get
            Set(value As List(Of Object))
                ' Stores the list under PlantingId with "=" and no description, so it shares the
                ' key used by PlantingId and SetPlantingIds.
                Me.SetFilter(ViewTableName, FieldNames.PlantingId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Description becomes "Planting = (codes)" only when the joined codes text is non-empty;
        ''' values alone drive the filter.
        ''' </summary>
        Public Sub SetPlantingIds(values As Generic.List(Of Object), codes As List(Of Object))
            Dim codeString As String
            If codes IsNot Nothing Then
                codeString = String.Join(", ", codes)
                If Len(codeString) > 0 Then codeString = String.Format("Planting = ({0})", codeString)
            Else
                codeString = ""

            End If
            Me.SetFilter(ViewTableName, FieldNames.PlantingId, DbType.Int32, values, "=", codeString, FieldNames.PlantingId)

        End Sub

        ''' <summary>
        ''' Text filter on the planting code, independent of the PlantingId filter.
        ''' </summary>
        Public Sub SetPlantingCode(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.PlantingCode, DbType.AnsiString, value, arithOperator, String.Format("Planting Code{0} {1}", arithOperator, description), FieldNames.PlantingCode)
        End Sub

        ''' <summary>
        ''' Getter default String.Empty; the setter describes the raw value, for example "Planting
        ''' Code = P7".
        ''' </summary>
        Public Property PlantingCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, FieldNames.PlantingCode, String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, FieldNames.PlantingCode, DbType.AnsiString, value, arithOperator, String.Format("Planting Code {0} {1}", arithOperator, Convert.ToString(value)), FieldNames.PlantingCode)

            End Set

        End Property

        ''' <summary>
        ''' Single-variety id filter with a caller-supplied label, so SetVarietyId(4, "Jasmine") is
        ''' described as "Variety= Jasmine".
        ''' </summary>
        Public Sub SetVarietyId(value As Integer, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.VarietyId, DbType.Int32, value, arithOperator, String.Format("Variety{0} {1}", arithOperator, description), FieldNames.VarietyId)
        End Sub

        ''' <summary>
        ''' Shares the VarietyId key with SetVarietyId and VarietyIds. 0 is passed as the default
        ''' argument.
        ''' </summary>
        Public Property VarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(ViewTableName, FieldNames.VarietyId, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, FieldNames.VarietyId, DbType.Int32, value, arithOperator, String.Format("Variety {0} {1}", arithOperator, Convert.ToString(value)), FieldNames.VarietyId)

            End Set

        End Property

        ''' <summary>
        ''' Variety combo source, returning Nothing until mSysArgs is set. A new Variety is created
        ''' on each read.
        ''' </summary>
        Public ReadOnly Property Variety_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New Variety(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Reads the VarietyId filter as a list, wrapping a scalar and copying an IList, so callers
        ''' always get a List(Of Object).
        ''' </summary>
        Public Property VarietyIds As List(Of Object)
            Get
                Dim filterParameter = GetFilterParameter(ViewTableName, FieldNames.VarietyId)
                If filterParameter Is Nothing Then Return New List(Of Object)

                Dim list = New List(Of Object)

                If TypeOf filterParameter.FieldValue Is IList Then
                    For Each item In CType(filterParameter.FieldValue, IList)
                        list.Add(item)
                    Next
                Else
                    list.Add(filterParameter.FieldValue)
                End If

                Return list
            End Get
            Set(value As List(Of Object))
                ' Replaces any existing VarietyId value with the list, fixed at "=" and without a
                ' description.
                Me.SetFilter(ViewTableName, FieldNames.VarietyId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Multi-select variety setter. Codes {"V1", "V2"} give "Variety = (V1, V2)", while Nothing
        ''' or an empty list gives an empty description.
        ''' </summary>
        Public Sub SetVarietyIds(values As Generic.List(Of Object), codes As List(Of Object))
            Dim codeString As String
            If codes IsNot Nothing Then
                codeString = String.Join(", ", codes)
                If Len(codeString) > 0 Then codeString = String.Format("Variety = ({0})", codeString)
            Else
                codeString = ""

            End If
            Me.SetFilter(ViewTableName, FieldNames.VarietyId, DbType.Int32, values, "=", codeString, FieldNames.VarietyId)

        End Sub

        ''' <summary>
        ''' Filters the variety code as AnsiString text, separately from the id filter.
        ''' </summary>
        Public Sub SetVarietyCode(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.VarietyCode, DbType.AnsiString, value, arithOperator, String.Format("Variety Code{0} {1}", arithOperator, description), FieldNames.VarietyCode)
        End Sub

        ''' <summary>
        ''' Getter default String.Empty; the description is built from the raw value.
        ''' </summary>
        Public Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, FieldNames.VarietyCode, String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, FieldNames.VarietyCode, DbType.AnsiString, value, arithOperator, String.Format("Variety Code {0} {1}", arithOperator, Convert.ToString(value)), FieldNames.VarietyCode)

            End Set

        End Property

        ''' <summary>
        ''' Caller-labelled filter on the variety description column.
        ''' </summary>
        Public Sub SetVarietyDescription(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.VarietyDescription, DbType.AnsiString, value, arithOperator, String.Format("Variety Description{0} {1}", arithOperator, description), FieldNames.VarietyDescription)
        End Sub

        ''' <summary>
        ''' Shares the VarietyDescription key with SetVarietyDescription, so the last write through
        ''' either sets the value.
        ''' </summary>
        Public Property VarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, FieldNames.VarietyDescription, String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, FieldNames.VarietyDescription, DbType.AnsiString, value, arithOperator, String.Format("Variety Description {0} {1}", arithOperator, Convert.ToString(value)), FieldNames.VarietyDescription)

            End Set

        End Property

        ''' <summary>
        ''' Sub-variety id filter. The label text is "Sub Variety", so SetSubVarietyId(2, "SV2") is
        ''' described as "Sub Variety= SV2".
        ''' </summary>
        Public Sub SetSubVarietyId(value As Integer, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.SubVarietyId, DbType.Int32, value, arithOperator, String.Format("Sub Variety{0} {1}", arithOperator, description), FieldNames.SubVarietyId)
        End Sub

        ''' <summary>
        ''' Getter default 0. The setter and SetSubVarietyId both target SubVarietyId.
        ''' </summary>
        Public Property SubVarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(ViewTableName, FieldNames.SubVarietyId, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, FieldNames.SubVarietyId, DbType.Int32, value, arithOperator, String.Format("Sub Variety {0} {1}", arithOperator, Convert.ToString(value)), FieldNames.SubVarietyId)

            End Set

        End Property

        ''' <summary>
        ''' Sub-variety combo source, returning Nothing without mSysArgs and fetching again on each
        ''' read.
        ''' </summary>
        Public ReadOnly Property SubVariety_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New SubVariety(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' List view of the SubVarietyId filter; an unset filter yields an empty list, not Nothing.
        ''' </summary>
        Public Property SubVarietyIds As List(Of Object)
            Get
                Dim filterParameter = GetFilterParameter(ViewTableName, FieldNames.SubVarietyId)
                If filterParameter Is Nothing Then Return New List(Of Object)

                Dim list = New List(Of Object)

                If TypeOf filterParameter.FieldValue Is IList Then
                    For Each item In CType(filterParameter.FieldValue, IList)
                        list.Add(item)
                    Next
                Else
                    list.Add(filterParameter.FieldValue)
                End If

                Return list
            End Get
            Set(value As List(Of Object))
                ' Stores the list under SubVarietyId with "=" and no description text.
                Me.SetFilter(ViewTableName, FieldNames.SubVarietyId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"S1"} produce "Sub Variety = (S1)". The guard keeps an empty join from producing
        ''' "Sub Variety = ()".
        ''' </summary>
        Public Sub SetSubVarietyIds(values As Generic.List(Of Object), codes As List(Of Object))
            Dim codeString As String
            If codes IsNot Nothing Then
                codeString = String.Join(", ", codes)
                If Len(codeString) > 0 Then codeString = String.Format("Sub Variety = ({0})", codeString)
            Else
                codeString = ""

            End If
            Me.SetFilter(ViewTableName, FieldNames.SubVarietyId, DbType.Int32, values, "=", codeString, FieldNames.SubVarietyId)

        End Sub

        ''' <summary>
        ''' AnsiString text filter on the sub-variety code.
        ''' </summary>
        Public Sub SetSubVarietyCode(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.SubVarietyCode, DbType.AnsiString, value, arithOperator, String.Format("Sub Variety Code{0} {1}", arithOperator, description), FieldNames.SubVarietyCode)
        End Sub

        ''' <summary>
        ''' Getter default String.Empty; the setter's description uses the raw value with the
        ''' operator between spaces.
        ''' </summary>
        Public Property SubVarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, FieldNames.SubVarietyCode, String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, FieldNames.SubVarietyCode, DbType.AnsiString, value, arithOperator, String.Format("Sub Variety Code {0} {1}", arithOperator, Convert.ToString(value)), FieldNames.SubVarietyCode)

            End Set

        End Property

        ''' <summary>
        ''' Caller-labelled filter on the sub-variety description.
        ''' </summary>
        Public Sub SetSubVarietyDescription(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.SubVarietyDescription, DbType.AnsiString, value, arithOperator, String.Format("Sub Variety Description{0} {1}", arithOperator, description), FieldNames.SubVarietyDescription)
        End Sub

        ''' <summary>
        ''' Same field key as SetSubVarietyDescription; the getter falls back to String.Empty.
        ''' </summary>
        Public Property SubVarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, FieldNames.SubVarietyDescription, String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, FieldNames.SubVarietyDescription, DbType.AnsiString, value, arithOperator, String.Format("Sub Variety Description {0} {1}", arithOperator, Convert.ToString(value)), FieldNames.SubVarietyDescription)

            End Set

        End Property

        ''' <summary>
        ''' Season id filter with the caller's label, so SetSeasonId(9, "2023A") is described as
        ''' "Season= 2023A".
        ''' </summary>
        Public Sub SetSeasonId(value As Integer, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.SeasonId, DbType.Int32, value, arithOperator, String.Format("Season{0} {1}", arithOperator, description), FieldNames.SeasonId)
        End Sub

        ''' <summary>
        ''' Getter default 0, shared key with SetSeasonId and SeasonIds.
        ''' </summary>
        Public Property SeasonId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(ViewTableName, FieldNames.SeasonId, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, FieldNames.SeasonId, DbType.Int32, value, arithOperator, String.Format("Season {0} {1}", arithOperator, Convert.ToString(value)), FieldNames.SeasonId)

            End Set

        End Property

        ''' <summary>
        ''' Season combo source, returning Nothing until mSysArgs is assigned.
        ''' </summary>
        Public ReadOnly Property Season_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New Season(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Returns the SeasonId filter as a new list, wrapping a single id or copying a stored
        ''' IList.
        ''' </summary>
        Public Property SeasonIds As List(Of Object)
            Get
                Dim filterParameter = GetFilterParameter(ViewTableName, FieldNames.SeasonId)
                If filterParameter Is Nothing Then Return New List(Of Object)

                Dim list = New List(Of Object)

                If TypeOf filterParameter.FieldValue Is IList Then
                    For Each item In CType(filterParameter.FieldValue, IList)
                        list.Add(item)
                    Next
                Else
                    list.Add(filterParameter.FieldValue)
                End If

                Return list
            End Get
            Set(value As List(Of Object))
                ' Writes the season list with "=" and no description, replacing any single-id
                ' value under the same key.
                Me.SetFilter(ViewTableName, FieldNames.SeasonId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Multi-select season setter. Codes {"S23", "S24"} give "Season = (S23, S24)", and the
        ''' values list is what filters.
        ''' </summary>
        Public Sub SetSeasonIds(values As Generic.List(Of Object), codes As List(Of Object))
            Dim codeString As String
            If codes IsNot Nothing Then
                codeString = String.Join(", ", codes)
                If Len(codeString) > 0 Then codeString = String.Format("Season = ({0})", codeString)
            Else
                codeString = ""

            End If
            Me.SetFilter(ViewTableName, FieldNames.SeasonId, DbType.Int32, values, "=", codeString, FieldNames.SeasonId)

        End Sub

        ''' <summary>
        ''' Text filter on the season code, separate from SeasonId.
        ''' </summary>
        Public Sub SetSeasonCode(value As String, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.SeasonCode, DbType.AnsiString, value, arithOperator, String.Format("Season Code{0} {1}", arithOperator, description), FieldNames.SeasonCode)
        End Sub

        ''' <summary>
        ''' Getter default String.Empty; the description is built from the raw value.
        ''' </summary>
        Public Property SeasonCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, FieldNames.SeasonCode, String.Empty)
            End Get
            Set(value As String)
                Me.SetFilter(ViewTableName, FieldNames.SeasonCode, DbType.AnsiString, value, arithOperator, String.Format("Season Code {0} {1}", arithOperator, Convert.ToString(value)), FieldNames.SeasonCode)

            End Set

        End Property

        ''' <summary>
        ''' Payment account id filter with the caller's label, so SetPaymentAccountId(1, "Main") is
        ''' described as "Payment Account= Main".
        ''' </summary>
        Public Sub SetPaymentAccountId(value As Integer, description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.PaymentAccountId, DbType.Int32, value, arithOperator, String.Format("Payment Account{0} {1}", arithOperator, description), FieldNames.PaymentAccountId)
        End Sub

        ''' <summary>
        ''' Getter default 0. This entity has only single-id accessors here, so its filter holds one
        ''' Int32 at a time.
        ''' </summary>
        Public Property PaymentAccountId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(ViewTableName, FieldNames.PaymentAccountId, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, FieldNames.PaymentAccountId, DbType.Int32, value, arithOperator, String.Format("Payment Account {0} {1}", arithOperator, Convert.ToString(value)), FieldNames.PaymentAccountId)

            End Set

        End Property

        ''' <summary>
        ''' Payment account combo source. It returns Nothing without mSysArgs, and each read builds
        ''' a new PaymentAccount and fetches its list.
        ''' </summary>
        Public ReadOnly Property PaymentAccount_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New PaymentAccount(mSysArgs).FetchListForComboControl
            End Get
        End Property

    End Class

End Class
