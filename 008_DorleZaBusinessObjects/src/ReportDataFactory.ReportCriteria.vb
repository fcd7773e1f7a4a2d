' Exposes report criteria as typed properties on two nested filter-argument classes. Each property
' reads or writes a filter entry held by the FilterArguments base, keyed by ViewTableName plus a
' column name. Scalar setters take an optional comparison operator and build a caption from a
' label, the operator and the value. The Set... methods take their caption text from the caller
' instead. List properties return whatever value is stored, as a list, and the SetXxxIds methods
' turn display codes into a "Label = (a, b)" caption. A few flags are stored as custom filters
' keyed by name rather than by column, and ShowDeleted can also add a status filter.
Imports System.ComponentModel
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory

    Partial Public Class PackListingReportCriteriaArguments
        Inherits FilterArguments

#Region "Field Properties"

        ''' <summary>
        ''' Reads back the filter stored under FieldNames.PickRateId as a fresh list. If no filter
        ''' exists it returns an empty list, never Nothing. The list is newly built on each read, so
        ''' adding to or removing from it does not change the stored filter.
        ''' </summary>
        Public Property PickRateIds() As List(Of Object)
            Get
                ' The column key here must match the one used by the setter and by SetPickRateIds,
                ' or reads will miss the stored filter.
                Dim filter = MyBase.GetFilterParameter(ViewTableName, FieldNames.PickRateId)
                If filter Is Nothing Then Return New List(Of Object)

                Dim objects As New List(Of Object)
                ' A stored list or array is expanded item by item, so a stored {3, 7} returns 3
                ' and 7. A scalar such as 5 returns {5}. A String is not an IList, so it is
                ' wrapped whole rather than split into characters.
                If TypeOf filter.FieldValue Is IList Then
                    For Each value In DirectCast(filter.FieldValue, IList)
                        objects.Add(value)
                    Next
                Else
                    objects.Add(filter.FieldValue)
                End If

                Return objects
            End Get
            Set(value As List(Of Object))
                ' Stores the id list with the "=" operator and no caption text. Use SetPickRateIds
                ' when the criteria should show a readable caption.
                MyBase.SetFilter(ViewTableName, FieldNames.PickRateId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Filters on the given ids while building the caption from a separate list of display
        ''' codes. For example, values {3, 7} with codes {"A", "B"} gives the caption "Pick Rate =
        ''' (A, B)". The two lists are not checked against each other.
        ''' </summary>
        Public Sub SetPickRateIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim captionText As String
            If codes IsNot Nothing Then
                captionText = String.Join(", ", codes)
                ' An empty codes list joins to "", so the caption stays empty rather than becoming
                ' "Pick Rate = ()". Passing Nothing for codes also gives an empty caption.
                If Len(captionText) > 0 Then
                    captionText = "Pick Rate = (" + captionText + ")"
                End If
            Else
                captionText = String.Empty
            End If

            ' The values list is passed through unchanged, and the last argument reuses the column
            ' name as the key.
            MyBase.SetFilter(ViewTableName, FieldNames.PickRateId, DbType.Int32, values, "=", captionText, FieldNames.PickRateId)
        End Sub

        ''' <summary>
        ''' The caption uses the caller's description rather than the raw value, so a UI can filter
        ''' on a code but show friendlier text. With operator "=" and description "Export" the
        ''' caption is "Pick Rate Code= Export", with no space before the operator.
        ''' </summary>
        Public Sub SetPickRateCode(value As String, description As String, Optional arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, FieldNames.PickRateCode, DbType.String, value, arithOperator, "Pick Rate Code" + arithOperator + " " + description, NameOf(PickRateCode))
        End Sub
        ''' <summary>
        ''' arithOperator is a property parameter that only the setter uses. The getter ignores it
        ''' and returns the stored value, or String.Empty when no filter is set. For example,
        ''' PickRateCode("&lt;&gt;") = "P1" stores the operator "&lt;&gt;" with the caption "Pick
        ''' Rate Code &lt;&gt; P1".
        ''' </summary>
        Public Property PickRateCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(ViewTableName, FieldNames.PickRateCode, String.Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(ViewTableName, FieldNames.PickRateCode, DbType.String, value, arithOperator, "Pick Rate Code " + arithOperator + " " + Convert.ToString(value), NameOf(PickRateCode))
            End Set
        End Property
        ''' <summary>
        ''' Same pattern as SetPickRateCode: the value drives the filter and the description drives
        ''' the caption.
        ''' </summary>
        Public Sub SetPickRateDescription(value As String, description As String, Optional arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, FieldNames.PickRateDescription, DbType.String, value, arithOperator, "Pick Rate Description" + arithOperator + " " + description, NameOf(PickRateDescription))
        End Sub
        ''' <summary>
        ''' The getter returns String.Empty when no description filter exists, so an empty result
        ''' cannot be told apart from an unset filter.
        ''' </summary>
        Public Property PickRateDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(ViewTableName, FieldNames.PickRateDescription, String.Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(ViewTableName, FieldNames.PickRateDescription, DbType.String, value, arithOperator, "Pick Rate Description " + arithOperator + " " + Convert.ToString(value), NameOf(PickRateDescription))
            End Set
        End Property
        ''' <summary>
        ''' Caption-from-description form of the PickRatePayrollCode setter below.
        ''' </summary>
        Public Sub SetPickRatePayrollCode(value As String, description As String, Optional arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, FieldNames.PickRatePayrollCode, DbType.String, value, arithOperator, "Pick Rate Payroll Code" + arithOperator + " " + description, NameOf(PickRatePayrollCode))
        End Sub
        ''' <summary>
        ''' Same get/set pattern as PickRateCode, applied to the payroll code column.
        ''' </summary>
        Public Property PickRatePayrollCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(ViewTableName, FieldNames.PickRatePayrollCode, String.Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(ViewTableName, FieldNames.PickRatePayrollCode, DbType.String, value, arithOperator, "Pick Rate Payroll Code " + arithOperator + " " + Convert.ToString(value), NameOf(PickRatePayrollCode))
            End Set
        End Property
        ''' <summary>
        ''' The literal key "MarketerId" equals both FieldNames.MarketerId and NameOf(MarketerId),
        ''' so this method and the property setter address the same entry.
        ''' </summary>
        Public Sub SetMarketerId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, FieldNames.MarketerId, DbType.Int32, value, arithOperator, "Marketer" + arithOperator + " " + description, "MarketerId")
        End Sub
        ''' <summary>
        ''' The getter returns 0 when no filter is set, so a stored 0 looks the same as no filter.
        ''' This property and MarketerIds both use FieldNames.MarketerId. A value set here reads
        ''' back through MarketerIds as a one-item list.
        ''' </summary>
        Public Property MarketerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(ViewTableName, FieldNames.MarketerId, 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(ViewTableName, FieldNames.MarketerId, DbType.Int32, value, arithOperator, "Marketer " + arithOperator + " " + Convert.ToString(value), NameOf(MarketerId))
            End Set
        End Property
        ''' <summary>
        ''' Same list normalisation as PickRateIds, applied to the marketer column shared with
        ''' MarketerId.
        ''' </summary>
        Public Property MarketerIds() As List(Of Object)
            Get
                Dim filter = MyBase.GetFilterParameter(ViewTableName, FieldNames.MarketerId)
                If filter Is Nothing Then Return New List(Of Object)

                Dim objects As New List(Of Object)
                If TypeOf filter.FieldValue Is IList Then
                    For Each value In DirectCast(filter.FieldValue, IList)
                        objects.Add(value)
                    Next
                Else
                    objects.Add(filter.FieldValue)
                End If

                Return objects
            End Get
            Set(value As List(Of Object))
                ' Stores the list with "=" and no caption. SetMarketerIds below supplies a
                ' caption.
                MyBase.SetFilter(ViewTableName, FieldNames.MarketerId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' For example, codes {"M1"} gives the caption "Marketer = (M1)". An empty or Nothing codes
        ''' list leaves the caption empty.
        ''' </summary>
        Public Sub SetMarketerIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim captionText As String
            If codes IsNot Nothing Then
                captionText = String.Join(", ", codes)
                If Len(captionText) > 0 Then
                    captionText = "Marketer = (" + captionText + ")"
                End If
            Else
                captionText = String.Empty
            End If

            MyBase.SetFilter(ViewTableName, FieldNames.MarketerId, DbType.Int32, values, "=", captionText, FieldNames.MarketerId)
        End Sub

        ''' <summary>
        ''' Filters on the marketer code value, with the caller's description in the caption.
        ''' </summary>
        Public Sub SetMarketerCode(value As String, description As String, Optional arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, FieldNames.MarketerCode, DbType.String, value, arithOperator, "Marketer Code" + arithOperator + " " + description, NameOf(MarketerCode))
        End Sub
        ''' <summary>
        ''' The getter falls back to String.Empty. The setter's operator is written into both the
        ''' filter and the caption.
        ''' </summary>
        Public Property MarketerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(ViewTableName, FieldNames.MarketerCode, String.Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(ViewTableName, FieldNames.MarketerCode, DbType.String, value, arithOperator, "Marketer Code " + arithOperator + " " + Convert.ToString(value), NameOf(MarketerCode))
            End Set
        End Property
        ''' <summary>
        ''' Description-based caption variant of the MarketerDescription setter.
        ''' </summary>
        Public Sub SetMarketerDescription(value As String, description As String, Optional arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, FieldNames.MarketerDescription, DbType.String, value, arithOperator, "Marketer Description" + arithOperator + " " + description, NameOf(MarketerDescription))
        End Sub
        ''' <summary>
        ''' Same scalar string pattern, applied to the marketer description column.
        ''' </summary>
        Public Property MarketerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(ViewTableName, FieldNames.MarketerDescription, String.Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(ViewTableName, FieldNames.MarketerDescription, DbType.String, value, arithOperator, "Marketer Description " + arithOperator + " " + Convert.ToString(value), NameOf(MarketerDescription))
            End Set
        End Property
        ''' <summary>
        ''' The literal "PayrollSeasonId" matches FieldNames.PayrollSeasonId, so this method shares
        ''' its entry with PayrollSeasonId and PayrollSeasonIds.
        ''' </summary>
        Public Sub SetPayrollSeasonId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, FieldNames.PayrollSeasonId, DbType.Int32, value, arithOperator, "Payroll Season" + arithOperator + " " + description, "PayrollSeasonId")
        End Sub
        ''' <summary>
        ''' The getter returns 0 when no filter is set. A value set here is returned by
        ''' PayrollSeasonIds as a one-item list.
        ''' </summary>
        Public Property PayrollSeasonId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(ViewTableName, FieldNames.PayrollSeasonId, 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(ViewTableName, FieldNames.PayrollSeasonId, DbType.Int32, value, arithOperator, "Payroll Season " + arithOperator + " " + Convert.ToString(value), NameOf(PayrollSeasonId))
            End Set
        End Property
        ''' <summary>
        ''' Payroll season code filter, with the caption taken from description.
        ''' </summary>
        Public Sub SetPayrollSeasonCode(value As String, description As String, Optional arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, FieldNames.PayrollSeasonCode, DbType.String, value, arithOperator, "Payroll Season Code" + arithOperator + " " + description, NameOf(PayrollSeasonCode))
        End Sub
        ''' <summary>
        ''' The getter falls back to String.Empty. The setter builds its caption from the value
        ''' itself.
        ''' </summary>
        Public Property PayrollSeasonCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(ViewTableName, FieldNames.PayrollSeasonCode, String.Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(ViewTableName, FieldNames.PayrollSeasonCode, DbType.String, value, arithOperator, "Payroll Season Code " + arithOperator + " " + Convert.ToString(value), NameOf(PayrollSeasonCode))
            End Set
        End Property
        ''' <summary>
        ''' Uses NameOf for the key, which resolves to the same text as FieldNames.PickerGroupId.
        ''' </summary>
        Public Sub SetPickerGroupId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, FieldNames.PickerGroupId, DbType.Int32, value, arithOperator, "Picker Group" + arithOperator + " " + description, NameOf(PickerGroupId))
        End Sub
        ''' <summary>
        ''' The getter returns 0 when no picker group filter is set. The entry is shared with
        ''' PickerGroupIds.
        ''' </summary>
        Public Property PickerGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(ViewTableName, FieldNames.PickerGroupId, 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(ViewTableName, FieldNames.PickerGroupId, DbType.Int32, value, arithOperator, "Picker Group " + arithOperator + " " + Convert.ToString(value), NameOf(PickerGroupId))
            End Set
        End Property
        ''' <summary>
        ''' Returns Nothing until mSysArgs is set. After that, each read creates a new PickerGroup
        ''' and returns its FetchListForComboControl result, so repeated reads repeat that work.
        ''' </summary>
        Public ReadOnly Property PickerGroup_DataSource As DataTable
            Get
                If MyBase.mSysArgs Is Nothing Then Return Nothing
                Dim oPickerGroup As New PickerGroup(MyBase.mSysArgs)
                Return oPickerGroup.FetchListForComboControl
            End Get
        End Property
        ''' <summary>
        ''' List view of the picker group filter shared with PickerGroupId. It returns an empty list
        ''' when the filter is absent.
        ''' </summary>
        Public Property PickerGroupIds() As List(Of Object)
            Get
                Dim filter = MyBase.GetFilterParameter(ViewTableName, FieldNames.PickerGroupId)
                If filter Is Nothing Then Return New List(Of Object)

                Dim objects As New List(Of Object)
                If TypeOf filter.FieldValue Is IList Then
                    For Each value In DirectCast(filter.FieldValue, IList)
                        objects.Add(value)
                    Next
                Else
                    objects.Add(filter.FieldValue)
                End If

                Return objects
            End Get
            Set(value As List(Of Object))
                MyBase.SetFilter(ViewTableName, FieldNames.PickerGroupId, DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' For example, codes {"G1", "G2"} gives the caption "Picker Group = (G1, G2)". The caption
        ''' stays empty when codes is Nothing or joins to an empty string.
        ''' </summary>
        Public Sub SetPickerGroupIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim captionText As String
            If codes IsNot Nothing Then
                captionText = String.Join(", ", codes)
                If Len(captionText) > 0 Then
                    captionText = "Picker Group = (" + captionText + ")"
                End If
            Else
                captionText = String.Empty
            End If

            MyBase.SetFilter(ViewTableName, FieldNames.PickerGroupId, DbType.Int32, values, "=", captionText, FieldNames.PickerGroupId)
        End Sub

        ''' <summary>
        ''' Filters on the picker group code, with the caption taken from the caller's description.
        ''' </summary>
        Public Sub SetPickerGroupCode(value As String, description As String, Optional arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, FieldNames.PickerGroupCode, DbType.String, value, arithOperator, "Picker Group Code" + arithOperator + " " + description, NameOf(PickerGroupCode))
        End Sub
        ''' <summary>
        ''' The operator parameter affects only the setter. The getter returns String.Empty when
        ''' unset.
        ''' </summary>
        Public Property PickerGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(ViewTableName, FieldNames.PickerGroupCode, String.Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(ViewTableName, FieldNames.PickerGroupCode, DbType.String, value, arithOperator, "Picker Group Code " + arithOperator + " " + Convert.ToString(value), NameOf(PickerGroupCode))
            End Set
        End Property
        ''' <summary>
        ''' Caption-from-description variant for the picker group description column.
        ''' </summary>
        Public Sub SetPickerGroupDescription(value As String, description As String, Optional arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, FieldNames.PickerGroupDescription, DbType.String, value, arithOperator, "Picker Group Description" + arithOperator + " " + description, NameOf(PickerGroupDescription))
        End Sub
        ''' <summary>
        ''' Same scalar string pattern as the other description properties.
        ''' </summary>
        Public Property PickerGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(ViewTableName, FieldNames.PickerGroupDescription, String.Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(ViewTableName, FieldNames.PickerGroupDescription, DbType.String, value, arithOperator, "Picker Group Description " + arithOperator + " " + Convert.ToString(value), NameOf(PickerGroupDescription))
            End Set
        End Property
        ''' <summary>
        ''' The market column is keyed by the literal "MarketId", which appears here, in the setter
        ''' and in SetMarketIds. FieldNames defines no MarketId constant, so a column rename must
        ''' update all three literals.
        ''' </summary>
        Public Property MarketIds() As List(Of Object)
            Get
                Dim filter = MyBase.GetFilterParameter(ViewTableName, "MarketId")
                If filter Is Nothing Then Return New List(Of Object)

                Dim objects As New List(Of Object)
                If TypeOf filter.FieldValue Is IList Then
                    For Each value In DirectCast(filter.FieldValue, IList)
                        objects.Add(value)
                    Next
                Else
                    objects.Add(filter.FieldValue)
                End If

                Return objects
            End Get
            Set(value As List(Of Object))
                ' Stores the list with "=" and no caption.
                MyBase.SetFilter(ViewTableName, "MarketId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' For example, codes {"NZ"} gives the caption "Market = (NZ)". An empty or Nothing codes
        ''' list leaves the caption empty.
        ''' </summary>
        Public Sub SetMarketIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim captionText As String
            If codes IsNot Nothing Then
                captionText = String.Join(", ", codes)
                If Len(captionText) > 0 Then
                    captionText = "Market = (" + captionText + ")"
                End If
            Else
                captionText = String.Empty
            End If

            MyBase.SetFilter(ViewTableName, "MarketId", DbType.Int32, values, "=", captionText, "MarketId")
        End Sub

        ''' <summary>
        ''' List view of the FieldNames.PickerId filter. A stored scalar is wrapped into a one-item
        ''' list.
        ''' </summary>
        Public Property PickerIds() As List(Of Object)
            Get
                Dim filter = MyBase.GetFilterParameter(ViewTableName, FieldNames.PickerId)
                If filter Is Nothing Then Return New List(Of Object)

                Dim objects As New List(Of Object)
                If TypeOf filter.FieldValue Is IList Then
                    For Each value In DirectCast(filter.FieldValue, IList)
                        objects.Add(value)
                    Next
                Else
                    objects.Add(filter.FieldValue)
                End If

                Return objects
            End Get
            Set(value As List(Of Object))
                MyBase.SetFilter(ViewTableName, FieldNames.PickerId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Caption example: codes {"P01", "P02"} gives "Picker = (P01, P02)". The ids in values are
        ''' what the filter actually uses.
        ''' </summary>
        Public Sub SetPickerIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim captionText As String
            If codes IsNot Nothing Then
                captionText = String.Join(", ", codes)
                If Len(captionText) > 0 Then
                    captionText = "Picker = (" + captionText + ")"
                End If
            Else
                captionText = String.Empty
            End If

            MyBase.SetFilter(ViewTableName, FieldNames.PickerId, DbType.Int32, values, "=", captionText, FieldNames.PickerId)
        End Sub


        ''' <summary>
        ''' Shares the FieldNames.PayrollSeasonId entry with the scalar PayrollSeasonId property. It
        ''' returns an empty list when that entry is absent.
        ''' </summary>
        Public Property PayrollSeasonIds() As List(Of Object)
            Get
                Dim filter = MyBase.GetFilterParameter(ViewTableName, FieldNames.PayrollSeasonId)
                If filter Is Nothing Then Return New List(Of Object)

                Dim objects As New List(Of Object)
                If TypeOf filter.FieldValue Is IList Then
                    For Each value In DirectCast(filter.FieldValue, IList)
                        objects.Add(value)
                    Next
                Else
                    objects.Add(filter.FieldValue)
                End If

                Return objects
            End Get
            Set(value As List(Of Object))
                MyBase.SetFilter(ViewTableName, FieldNames.PayrollSeasonId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Caption example: codes {"S1"} gives "Payroll Season = (S1)". It stores values with the
        ''' "=" operator.
        ''' </summary>
        Public Sub SetPayrollSeasonIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim captionText As String
            If codes IsNot Nothing Then
                captionText = String.Join(", ", codes)
                If Len(captionText) > 0 Then
                    captionText = "Payroll Season = (" + captionText + ")"
                End If
            Else
                captionText = String.Empty
            End If

            MyBase.SetFilter(ViewTableName, FieldNames.PayrollSeasonId, DbType.Int32, values, "=", captionText, FieldNames.PayrollSeasonId)
        End Sub

        ''' <summary>
        ''' The getter defaults to YesNoAnyState.Any when no filter is stored. The setter maps the
        ''' enum to caption text and passes it to SetYesNoAnyStateFilter instead of SetFilter. For
        ''' example, Yes with "=" gives the caption "Inwards Product= Inwards Only".
        ''' </summary>
        Public Property InwardsProduct(Optional ByVal arithOperator As String = "=") As YesNoAnyState
            Get
                Return MyBase.GetFilterValue(Of YesNoAnyState)(ViewTableName, FieldNames.InwardsProduct, YesNoAnyState.Any)
            End Get
            Set(value As YesNoAnyState)
                Dim captionText As String = ""
                Select Case value
                    Case YesNoAnyState.Any : captionText = "Both"
                    Case YesNoAnyState.No : captionText = "Outwards Only"
                    Case YesNoAnyState.Yes : captionText = "Inwards Only"
                    ' Covers integers cast to the enum outside its three named members. For
                    ' example, a value of 5 gives the caption "5".
                    Case Else : captionText = Convert.ToString(CInt(value))
                End Select

                Me.SetYesNoAnyStateFilter(ViewTableName, FieldNames.InwardsProduct, value, arithOperator, "Inwards Product" + arithOperator + " " + captionText)
            End Set
        End Property
        ''' <summary>
        ''' Stored as a custom filter keyed by name rather than by column, and read back as False
        ''' when absent. The setter only writes when value is True. Assigning False makes no call
        ''' and leaves any earlier stored value in place.
        ''' </summary>
        Public Property PalletisedInventoryOnly() As Boolean
            Get
                Return MyBase.GetCustomFilterValue(Of Boolean)("PalletisedInventoryOnly", False)
            End Get
            Set(ByVal value As Boolean)
                If value Then MyBase.SetCustomFilter("PalletisedInventoryOnly", value, "Palletised Inventory Only")
            End Set
        End Property
        ''' <summary>
        ''' The flag is always written as a custom filter. When it is False, a column filter
        ''' excluding PackStatusID 4 is also added under the key "ShowDeletedFilter". Setting True
        ''' afterwards updates only the flag and makes no call for that column filter.
        ''' </summary>
        Public Property ShowDeleted() As Boolean
            Get
                Return MyBase.GetCustomFilterValue(Of Boolean)("ShowDeleted", False)
            End Get
            Set(ByVal value As Boolean)
                MyBase.SetCustomFilter("ShowDeleted", value, "Show Deleted")
                If Not value Then
                    ' The key matches FieldNames.ShowDeletedFilter, and the column comes from
                    ' FieldNames.PackStatusId.
                    MyBase.SetFilter(ViewTableName, FieldNames.PackStatusId, DbType.Int32, 4, "<>", "Deleted<> Deleted", "ShowDeletedFilter")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Column names used as filter keys with ViewTableName. Values are passed exactly as
        ''' written, including mixed casing such as "ProductID" and "ProduceId".
        ''' </summary>
        Class FieldNames

            Public Const ProductId As String = "ProductID"
            Public Const ProduceId As String = "ProduceId"
            Public Const VarietyId As String = "VarietyId"
            Public Const GradeId As String = "GradeId"
            Public Const HandlingUnitId As String = "HandlingUnitId"
            Public Const PackTypeId As String = "PackTypeId"
            Public Const ProductSizeId As String = "ProductSizeId"
            Public Const ProductColourId As String = "ProductColourId"
            Public Const BrandId As String = "BrandID"
            Public Const PackedOnDate As String = "PackedOnDate"
            Public Const BestBeforeDate As String = "BestBeforeDate"
            ''' <summary>
            ''' Used by ShowDeleted to add the status exclusion filter.
            ''' </summary>
            Public Const PackStatusId As String = "PackStatusID"
            Public Const PalletTypeId As String = "PalletTypeID"
            Public Const ProductOwnerId As String = "ProductOwnerID"
            Public Const PalletNumber As String = "PalletNumber"
            Public Const PackrunCode As String = "PackrunCode"
            Public Const PackNumber As String = "PackNumber"
            Public Const SupplierId As String = "SupplierId"
            Public Const SupplierModuleId As String = "SupplierModuleId"
            Public Const PalletId As String = "PalletID"
            Public Const PackrunId As String = "PackrunID"
            Public Const Reprint As String = "Reprint"
            Public Const ReasonForLossId As String = "ReasonForLossID"
            Public Const Contract As String = "Contract"
            Public Const ProduceCode As String = "ProduceCode"
            Public Const Weight As String = "Weight"
            Public Const FruitPerPack As String = "FruitPerPack"
            Public Const ProductDescription As String = "ProductDescription"
            Public Const ProductCode As String = "ProductCode"
            Public Const BrandCode As String = "BrandCode"
            Public Const PackStatusDescription As String = "PackStatusDescription"
            Public Const SupplierModuleCode As String = "SupplierModuleCode"
            Public Const SupplierCode As String = "SupplierCode"
            Public Const VarietyCode As String = "VarietyCode"
            Public Const GradeCode As String = "GradeCode"
            Public Const HandlingUnitCode As String = "HandlingUnitCode"
            Public Const PackTypeCode As String = "PackTypeCode"
            Public Const ProductSizeCode As String = "ProductSizeCode"
            Public Const ProductColourCode As String = "ProductColourCode"
            Public Const PalletTypeCode As String = "PalletTypeCode"
            Public Const ProductOwnerCode As String = "ProductOwnerCode"
            Public Const PackedOrderLineId As String = "PackedOrderLineID"
            Public Const FacilityId As String = "FacilityId"
            Public Const FacilityCode As String = "FacilityCode"
            Public Const ReasonForLossCode As String = "ReasonForLossCode"
            Public Const InwardsProduct As String = "InwardsProduct"
            ''' <summary>
            ''' Same text as the key literal passed in the ShowDeleted setter.
            ''' </summary>
            Public Const ShowDeletedFilter As String = "ShowDeletedFilter"
            Public Const PickerId As String = "PickerId"
            Public Const PickerCode As String = "PickerCode"
            ''' <summary>
            ''' These picker name constants keep their square brackets in the value, so any key
            ''' lookup must use the bracketed text.
            ''' </summary>
            Public Const PickerFirstName As String = "[Picker First Name]"
            Public Const PickerLastName As String = "[Picker Last Name]"
            Public Const PickerPayrollCode As String = "[Picker Payroll Code]"
            Public Const PickerMachineCode As String = "[Picker Machine Code]"
            Public Const FieldPackQualityId As String = "FieldPackQualityId"
            Public Const FieldPackQualityCode As String = "FieldPackQualityCode"
            Public Const FieldPackQualityDescription As String = "FieldPackQualityDescription"
            Public Const FieldPackQualityExportCode As String = "FieldPackQualityExportCode"
            ''' <summary>
            ''' These PickRate, Marketer, PayrollSeason and PickerGroup constants are the keys used
            ''' by the properties above. Changing a value moves reads and writes together.
            ''' </summary>
            Public Const PickRateId As String = "PickRateId"
            Public Const PickRateCode As String = "PickRateCode"
            Public Const PickRateDescription As String = "PickRateDescription"
            Public Const PickRatePayrollCode As String = "PickRatePayrollCode"
            Public Const MarketerId As String = "MarketerId"
            Public Const MarketerCode As String = "MarketerCode"
            Public Const MarketerDescription As String = "MarketerDescription"
            Public Const PayrollSeasonId As String = "PayrollSeasonId"
            Public Const PayrollSeasonCode As String = "PayrollSeasonCode"
            Public Const PickerGroupId As String = "PickerGroupId"
            Public Const PickerGroupCode As String = "PickerGroupCode"
            Public Const PickerGroupDescription As String = "PickerGroupDescription"
        End Class

#End Region

    End Class
    Partial Public Class OrderSummaryReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Builds criteria with no filters loaded.
        ''' </summary>
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Builds criteria from an existing FilterArguments by passing it to LoadFromBaseArgs after
        ''' base construction. This lets arguments built as the base type be reused as order summary
        ''' criteria.
        ''' </summary>
        Public Sub New(args As FilterArguments)
            MyBase.New()

            Me.LoadFromBaseArgs(args)
        End Sub


        ''' <summary>
        ''' Uses the literal "OrderStatusDescription" for both the column and the final key. The
        ''' property setter below uses the same literal.
        ''' </summary>
        Public Sub SetOrderStatusDescription(value As String, description As String, Optional arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, "OrderStatusDescription", DbType.String, value, arithOperator, "Order Status Description" + arithOperator + " " + description, "OrderStatusDescription")
        End Sub
        ''' <summary>
        ''' The DisplayName and RadPropertyKey attributes pair this property with ViewTableName and
        ''' its column. The getter returns String.Empty when unset, and the setter puts its operator
        ''' into both the filter and the caption.
        ''' </summary>
        <DisplayName("Order Status Description"), RadPropertyKey(ViewTableName, "OrderStatusDescription")>
        Public Property OrderStatusDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(ViewTableName, "OrderStatusDescription", String.Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(ViewTableName, "OrderStatusDescription", DbType.String, value, arithOperator, "Order Status Description " + arithOperator + " " + Convert.ToString(value), "OrderStatusDescription")
            End Set
        End Property

        ''' <summary>
        ''' The column is the literal "OrderTypeDescription", while the key argument comes from
        ''' NameOf and resolves to the same text.
        ''' </summary>
        Public Sub SetOrderTypeDescription(value As String, description As String, Optional arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, "OrderTypeDescription", DbType.String, value, arithOperator, "Order Type Description" + arithOperator + " " + description, NameOf(OrderTypeDescription))
        End Sub
        ''' <summary>
        ''' Same scalar string pattern: the operator is used only when setting, and the default is
        ''' String.Empty.
        ''' </summary>
        Public Property OrderTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(ViewTableName, "OrderTypeDescription", String.Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(ViewTableName, "OrderTypeDescription", DbType.String, value, arithOperator, "Order Type Description " + arithOperator + " " + Convert.ToString(value), NameOf(OrderTypeDescription))
            End Set
        End Property

        ''' <summary>
        ''' For example, value "CTN" with description "Carton" and operator "=" gives the caption
        ''' "Order Unit Type Code= Carton".
        ''' </summary>
        Public Sub SetOrderUnitTypeCode(value As String, description As String, Optional arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, "OrderUnitTypeCode", DbType.String, value, arithOperator, "Order Unit Type Code" + arithOperator + " " + description, NameOf(OrderUnitTypeCode))
        End Sub
        ''' <summary>
        ''' Unit type code filter. Reads fall back to String.Empty when nothing is stored.
        ''' </summary>
        Public Property OrderUnitTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(ViewTableName, "OrderUnitTypeCode", String.Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(ViewTableName, "OrderUnitTypeCode", DbType.String, value, arithOperator, "Order Unit Type Code " + arithOperator + " " + Convert.ToString(value), NameOf(OrderUnitTypeCode))
            End Set
        End Property

        ''' <summary>
        ''' Filters on the customer description column, with the caption built from the caller's
        ''' description and the operator.
        ''' </summary>
        Public Sub SetCustomerDescription(value As String, description As String, Optional arithOperator As String = "=")
            MyBase.SetFilter(ViewTableName, "CustomerDescription", DbType.String, value, arithOperator, "Customer Description" + arithOperator + " " + description, NameOf(CustomerDescription))
        End Sub


    End Class

End Class
