' Builds the filter criteria for the optimised pallet report. The nested arguments class wraps the
' filter store inherited from Torvovia.Core.FilterArguments with typed accessors for pallet type,
' bin pallet type, facility, packed-at facility, product, variety, grade, produce, handling unit,
' handling unit type, pack type, product size and product colour. Values go in through SetFilter
' or SetYesNoAnyStateFilter with a table or CTE name, a column, a type, an operator and usually a
' readable description and lookup key. They come back out through GetFilterValue for single values
' or GetFilterParameter for lists. The *_DataSource properties build lookup tables from mSysArgs
' for selection controls, and the Set...Ids methods turn the chosen display codes into the
' description text while passing the IDs to the query.
Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

#Region "Optimised Pallet Report"

    ''' <summary>
    ''' The Optimised Pallet Report Criteria Arguments
    ''' </summary>
    Partial Public Class OptimisedPalletReportCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' Returns Nothing while mSysArgs is Nothing, so any control bound to it must allow for a
        ''' missing source. Otherwise it asks the core Data helper for a table built from mSysArgs,
        ''' grouped on column PalletTypeID of table Pallet, with Pallet Type as the caption.
        ''' </summary>
        Public ReadOnly Property PalletType_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If

                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, "Pallet", "PalletTypeID", "Pallet Type")
            End Get
        End Property

        ''' <summary>
        ''' Reads the PalletTypeID filter back as a flat list for a multi-select control. The setter
        ''' passes only table, column, type, values and "=", with no description or key, while this
        ''' getter looks the parameter up by PalletTypeID, the same text used as the column name.
        ''' </summary>
        Public Property PalletTypeIds() As List(Of Object)
            Get
                'First get the Filter parameters using the field name
                Dim mFilterParameter As Torvovia.Core.FilterParameter = Me.GetFilterParameter("PalletTypeID")

                'Convert to a value that the control can use
                If mFilterParameter Is Nothing Then
                    ' A criterion that has never been set reads as a new empty list rather than
                    ' Nothing, so a caller can iterate the result without a null check.
                    Return New List(Of Object)
                Else
                    Dim mVals As New List(Of Object)
                    ' Arrays and List(Of T) both implement IList and are unpacked item by item
                    ' into a new list. A stored Integer() {3, 7} therefore gives {3, 7}, and
                    ' changing the returned list leaves the stored collection as it was.
                    If TypeOf mFilterParameter.FieldValue Is IList Then
                        For Each mItem As Object In DirectCast(mFilterParameter.FieldValue, IList)
                            mVals.Add(mItem)
                        Next
                    Else
                        ' Any non-list value becomes a one-item list. A single stored 5 gives {5},
                        ' and a String, which is not an IList, also lands as one item rather than
                        ' being split.
                        mVals.Add(mFilterParameter.FieldValue)
                    End If
                    Return mVals
                End If
            End Get
            Set(ByVal value As List(Of Object))
                'Set the filter using the parameters
                Me.SetFilter("Pallet", "PalletTypeID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Writes the same Pallet.PalletTypeID filter as the PalletTypeIds setter, but also passes
        ''' a readable description and the key PalletTypeID. values are the IDs used in the query,
        ''' and codes only feed the description text, so the two lists are not checked against each
        ''' other.
        ''' </summary>
        Public Sub SetPalletTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim mSetValDescription As String = Nothing
            If codes IsNot Nothing Then
                ' The codes are joined with a comma and a space, so codes {"A", "B"} give "A, B".
                mSetValDescription = String.Join(", ", codes)
                ' Only a non-empty join is wrapped, so {"A", "B"} becomes "Pallet Type = (A, B)".
                ' An empty codes list joins to "" and stays empty.
                If Len(mSetValDescription) > 0 Then
                    mSetValDescription = "Pallet Type = (" & mSetValDescription & ")"
                End If
            Else
                ' A Nothing codes list also ends up as an empty description rather than Nothing,
                ' and the IDs in values are still passed on either way.
                mSetValDescription = String.Empty
            End If

            'Set the filter using the parameters
            Me.SetFilter("Pallet", "PalletTypeID", DbType.Int32, values, "=", mSetValDescription, "PalletTypeID")
        End Sub

        ''' <summary>
        ''' The getter ignores arithOperator and reads IsBinPalletType from dbo.PalletType, passing
        ''' YesNoAnyState.Any as the default value. This table name is schema-qualified, unlike the
        ''' Pallet table used by the ID filters in this class.
        ''' </summary>
        Public Property IsBinPalletType(Optional arithOperator As String = "=") As Torvovia.Core.Data.YesNoAnyState
            Get
                Return Me.GetFilterValue("dbo.PalletType", "IsBinPalletType", Torvovia.Core.Data.YesNoAnyState.Any)
            End Get
            Set(value As Torvovia.Core.Data.YesNoAnyState)
                ' The description has no space before the operator: setting Any with "=" gives "Is
                ' Bin Pallet Type= Any", because Convert.ToString turns the enum into its member
                ' name.
                Me.SetYesNoAnyStateFilter("dbo.PalletType", "IsBinPalletType", value, arithOperator, "Is Bin Pallet Type" & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property

        ''' <summary>
        ''' Single-facility form for callers that already hold the display text. value is the ID
        ''' used in the query, and description only appears in the readable text, so 4 with "Main"
        ''' gives "Facility= Main". It uses the same table, column and key FacilityId as the
        ''' FacilityId property and SetFacilityIds.
        ''' </summary>
        Public Sub SetFacilityId(value As Integer, description As String, Optional arithOperator As String = "=")
            Me.SetFilter("Pallet", "FacilityId", DbType.Int32, value, arithOperator, "Facility" & arithOperator & " " & description, "FacilityId")
        End Sub

        ''' <summary>
        ''' The getter ignores arithOperator and passes 0 as the default value to GetFilterValue for
        ''' Pallet.FacilityId.
        ''' </summary>
        Public Property FacilityId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue("Pallet", "FacilityId", 0)
            End Get
            Set(value As Integer)
                ' Unlike SetFacilityId, this description uses the raw ID with a space before the
                ' operator, so 4 with "=" gives "Facility = 4".
                Me.SetFilter("Pallet", "FacilityId", DbType.Int32, value, arithOperator, "Facility " & arithOperator & " " & Convert.ToString(value), "FacilityId")
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as PalletType_DataSource: Nothing without mSysArgs, otherwise a table
        ''' grouped on Pallet.FacilityId with Facility as the caption.
        ''' </summary>
        Public ReadOnly Property Facility_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If

                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, "Pallet", "FacilityId", "Facility")
            End Get
        End Property

        ''' <summary>
        ''' Looks up the key FacilityId, the key SetFacilityId, the FacilityId property and
        ''' SetFacilityIds all pass. A single Integer stored there is returned through the non-list
        ''' branch as a one-item list.
        ''' </summary>
        Public Property FacilityIds() As List(Of Object)
            Get
                'First get the Filter parameters using the field name
                Dim mFilterParameter As Torvovia.Core.FilterParameter = Me.GetFilterParameter("FacilityId")

                'Convert to a value that the control can use
                If mFilterParameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim mVals As New List(Of Object)
                    If TypeOf mFilterParameter.FieldValue Is IList Then
                        For Each mItem As Object In DirectCast(mFilterParameter.FieldValue, IList)
                            mVals.Add(mItem)
                        Next
                    Else
                        mVals.Add(mFilterParameter.FieldValue)
                    End If
                    Return mVals
                End If
            End Get
            Set(ByVal value As List(Of Object))
                'Set the filter using the parameters
                Me.SetFilter("Pallet", "FacilityId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"F1", "F2"} give "Facility = (F1, F2)". Empty or Nothing codes give an empty
        ''' description, and the IDs are still applied to Pallet.FacilityId.
        ''' </summary>
        Public Sub SetFacilityIds(values As List(Of Object), codes As List(Of Object))
            Dim mSetValDescription As String = Nothing
            If codes IsNot Nothing Then
                mSetValDescription = String.Join(", ", codes)
                If Len(mSetValDescription) > 0 Then
                    mSetValDescription = "Facility = (" & mSetValDescription & ")"
                End If
            Else
                mSetValDescription = String.Empty
            End If

            'Set the filter using the parameters
            Me.SetFilter("Pallet", "FacilityId", DbType.Int32, values, "=", mSetValDescription, "FacilityId")
        End Sub

        ''' <summary>
        ''' The column written here is FacilityId of table Facility, but the key is
        ''' PackedAtFacilityId. That key name is what separates this lookup from FacilityIds, which
        ''' asks for FacilityId.
        ''' </summary>
        Public Property PackedFacilityIds() As List(Of Object)
            Get
                'First get the Filter parameters using the field name
                Dim mFilterParameter As Torvovia.Core.FilterParameter = Me.GetFilterParameter("PackedAtFacilityId")

                'Convert to a value that the control can use
                If mFilterParameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim mVals As New List(Of Object)
                    If TypeOf mFilterParameter.FieldValue Is IList Then
                        For Each mItem As Object In DirectCast(mFilterParameter.FieldValue, IList)
                            mVals.Add(mItem)
                        Next
                    Else
                        mVals.Add(mFilterParameter.FieldValue)
                    End If
                    Return mVals
                End If
            End Get
            Set(ByVal value As List(Of Object))
                'Set the filter using the parameters
                Me.SetFilter("Facility", "FacilityId", DbType.Int32, value, "=", String.Empty, "PackedAtFacilityId")
            End Set
        End Property

        ''' <summary>
        ''' Same description rules as SetFacilityIds, producing for example "Packed At Facility =
        ''' (F1)". The values go to Facility.FacilityId under the key PackedAtFacilityId, which
        ''' PackedFacilityIds reads back.
        ''' </summary>
        Public Sub SetPackedFacilityIds(values As List(Of Object), codes As List(Of Object))
            Dim mSetValDescription As String = Nothing
            If codes IsNot Nothing Then
                mSetValDescription = String.Join(", ", codes)
                If Len(mSetValDescription) > 0 Then
                    mSetValDescription = "Packed At Facility = (" & mSetValDescription & ")"
                End If
            Else
                mSetValDescription = String.Empty
            End If

            'Set the filter using the parameters
            Me.SetFilter("Facility", "FacilityId", DbType.Int32, values, "=", mSetValDescription, "PackedAtFacilityId")
        End Sub

        ''' <summary>
        ''' The column is PalletProductId of cte_ProductDetails_2, but the key passed is ProductId,
        ''' which is the key ProductIds looks up. The getter ignores arithOperator and defaults to
        ''' 0, and the setter describes the raw ID, so 12 gives "Product = 12".
        ''' </summary>
        Public Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue("cte_ProductDetails_2", "PalletProductId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter("cte_ProductDetails_2", "PalletProductId", DbType.Int32, value, arithOperator, "Product " & arithOperator & " " & Convert.ToString(value), "ProductId")
            End Set
        End Property

        ''' <summary>
        ''' Groups on PalletProductId, the column the single ProductId property filters on, not the
        ''' ProductId column used by the list setters.
        ''' </summary>
        Public ReadOnly Property Product_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If

                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, "cte_ProductDetails_2", "PalletProductId", "Product")
            End Get
        End Property

        ''' <summary>
        ''' The setter writes column ProductId with no key, while SetProductIds writes the same
        ''' column with key ProductId. This getter searches for ProductId, a name shared by both
        ''' those calls and by the single ProductId property.
        ''' </summary>
        Public Property ProductIds() As List(Of Object)
            Get
                'First get the Filter parameters using the field name
                Dim mFilterParameter As Torvovia.Core.FilterParameter = Me.GetFilterParameter("ProductId")

                'Convert to a value that the control can use
                If mFilterParameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim mVals As New List(Of Object)
                    If TypeOf mFilterParameter.FieldValue Is IList Then
                        For Each mItem As Object In DirectCast(mFilterParameter.FieldValue, IList)
                            mVals.Add(mItem)
                        Next
                    Else
                        mVals.Add(mFilterParameter.FieldValue)
                    End If
                    Return mVals
                End If
            End Get
            Set(ByVal value As List(Of Object))
                'Set the filter using the parameters
                Me.SetFilter("cte_ProductDetails_2", "ProductId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Example: codes {"P1"} give "Product = (P1)". The IDs in values filter
        ''' cte_ProductDetails_2.ProductId regardless of whether any codes were supplied.
        ''' </summary>
        Public Sub SetProductIds(values As List(Of Object), codes As List(Of Object))
            Dim mSetValDescription As String = Nothing
            If codes IsNot Nothing Then
                mSetValDescription = String.Join(", ", codes)
                If Len(mSetValDescription) > 0 Then
                    mSetValDescription = "Product = (" & mSetValDescription & ")"
                End If
            Else
                mSetValDescription = String.Empty
            End If

            'Set the filter using the parameters
            Me.SetFilter("cte_ProductDetails_2", "ProductId", DbType.Int32, values, "=", mSetValDescription, "ProductId")
        End Sub

        ''' <summary>
        ''' Only this property form sets a single variety; there is no overload taking a description
        ''' here. The getter defaults to 0 and ignores arithOperator, and 9 with "=" is described as
        ''' "Variety = 9".
        ''' </summary>
        Public Property VarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue("cte_ProductDetails_2", "VarietyId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter("cte_ProductDetails_2", "VarietyId", DbType.Int32, value, arithOperator, "Variety " & arithOperator & " " & Convert.ToString(value), "VarietyId")
            End Set
        End Property

        ''' <summary>
        ''' Lookup source for the variety selector, grouped on cte_ProductDetails_2.VarietyId with
        ''' Variety as the caption.
        ''' </summary>
        Public ReadOnly Property Variety_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If

                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, "cte_ProductDetails_2", "VarietyId", "Variety")
            End Get
        End Property

        ''' <summary>
        ''' Read-back for the VarietyId key, which both the single VarietyId property and
        ''' SetVarietyIds pass. A stored list is copied, and a single value is wrapped.
        ''' </summary>
        Public Property VarietyIds() As List(Of Object)
            Get
                'First get the Filter parameters using the field name
                Dim mFilterParameter As Torvovia.Core.FilterParameter = Me.GetFilterParameter("VarietyId")

                'Convert to a value that the control can use
                If mFilterParameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim mVals As New List(Of Object)
                    If TypeOf mFilterParameter.FieldValue Is IList Then
                        For Each mItem As Object In DirectCast(mFilterParameter.FieldValue, IList)
                            mVals.Add(mItem)
                        Next
                    Else
                        mVals.Add(mFilterParameter.FieldValue)
                    End If
                    Return mVals
                End If
            End Get
            Set(ByVal value As List(Of Object))
                'Set the filter using the parameters
                Me.SetFilter("cte_ProductDetails_2", "VarietyId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The description reads "Variety = (...)" only when the joined codes are non-empty.
        ''' </summary>
        Public Sub SetVarietyIds(values As List(Of Object), codes As List(Of Object))
            Dim mSetValDescription As String = Nothing
            If codes IsNot Nothing Then
                mSetValDescription = String.Join(", ", codes)
                If Len(mSetValDescription) > 0 Then
                    mSetValDescription = "Variety = (" & mSetValDescription & ")"
                End If
            Else
                mSetValDescription = String.Empty
            End If

            'Set the filter using the parameters
            Me.SetFilter("cte_ProductDetails_2", "VarietyId", DbType.Int32, values, "=", mSetValDescription, "VarietyId")
        End Sub

        ''' <summary>
        ''' Description form with no space before the operator, so 2 with "Class 1" gives "Grade=
        ''' Class 1". The ID filters cte_ProductDetails_2.GradeId under the key GradeId.
        ''' </summary>
        Public Sub SetGradeId(value As Integer, description As String, Optional arithOperator As String = "=")
            Me.SetFilter("cte_ProductDetails_2", "GradeId", DbType.Int32, value, arithOperator, "Grade" & arithOperator & " " & description, "GradeId")
        End Sub

        ''' <summary>
        ''' The getter defaults to 0 and ignores arithOperator. The setter describes the raw ID, so
        ''' 2 gives "Grade = 2", unlike the text built by SetGradeId.
        ''' </summary>
        Public Property GradeId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue("cte_ProductDetails_2", "GradeId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter("cte_ProductDetails_2", "GradeId", DbType.Int32, value, arithOperator, "Grade " & arithOperator & " " & Convert.ToString(value), "GradeId")
            End Set
        End Property

        ''' <summary>
        ''' Grade lookup built from mSysArgs, or Nothing while it is unset.
        ''' </summary>
        Public ReadOnly Property Grade_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If

                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, "cte_ProductDetails_2", "GradeId", "Grade")
            End Get
        End Property

        ''' <summary>
        ''' Returns the GradeId filter as a list. An empty list means no grade filter has been found
        ''' under that key.
        ''' </summary>
        Public Property GradeIds() As List(Of Object)
            Get
                'First get the Filter parameters using the field name
                Dim mFilterParameter As Torvovia.Core.FilterParameter = Me.GetFilterParameter("GradeId")

                'Convert to a value that the control can use
                If mFilterParameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim mVals As New List(Of Object)
                    If TypeOf mFilterParameter.FieldValue Is IList Then
                        For Each mItem As Object In DirectCast(mFilterParameter.FieldValue, IList)
                            mVals.Add(mItem)
                        Next
                    Else
                        mVals.Add(mFilterParameter.FieldValue)
                    End If
                    Return mVals
                End If
            End Get
            Set(ByVal value As List(Of Object))
                'Set the filter using the parameters
                Me.SetFilter("cte_ProductDetails_2", "GradeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' For example, codes {"G1", "G2"} give "Grade = (G1, G2)". An empty codes list leaves the
        ''' description empty.
        ''' </summary>
        Public Sub SetGradeIds(values As List(Of Object), codes As List(Of Object))
            Dim mSetValDescription As String = Nothing
            If codes IsNot Nothing Then
                mSetValDescription = String.Join(", ", codes)
                If Len(mSetValDescription) > 0 Then
                    mSetValDescription = "Grade = (" & mSetValDescription & ")"
                End If
            Else
                mSetValDescription = String.Empty
            End If

            'Set the filter using the parameters
            Me.SetFilter("cte_ProductDetails_2", "GradeId", DbType.Int32, values, "=", mSetValDescription, "GradeId")
        End Sub

        ''' <summary>
        ''' Sets a single produce ID with caller-supplied text, formatted as "Produce" followed by
        ''' the operator, a space and the description.
        ''' </summary>
        Public Sub SetProduceId(value As Integer, description As String, Optional arithOperator As String = "=")
            Me.SetFilter("cte_ProductDetails_2", "ProduceId", DbType.Int32, value, arithOperator, "Produce" & arithOperator & " " & description, "ProduceId")
        End Sub

        ''' <summary>
        ''' The getter defaults to 0 and ignores arithOperator, and the setter describes the raw ID,
        ''' so 5 gives "Produce = 5".
        ''' </summary>
        Public Property ProduceId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue("cte_ProductDetails_2", "ProduceId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter("cte_ProductDetails_2", "ProduceId", DbType.Int32, value, arithOperator, "Produce " & arithOperator & " " & Convert.ToString(value), "ProduceId")
            End Set
        End Property

        ''' <summary>
        ''' Produce lookup grouped on cte_ProductDetails_2.ProduceId.
        ''' </summary>
        Public ReadOnly Property Produce_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If

                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, "cte_ProductDetails_2", "ProduceId", "Produce")
            End Get
        End Property

        ''' <summary>
        ''' Reads the ProduceId key back as a list, unpacking any stored IList.
        ''' </summary>
        Public Property ProduceIds() As List(Of Object)
            Get
                'First get the Filter parameters using the field name
                Dim mFilterParameter As Torvovia.Core.FilterParameter = Me.GetFilterParameter("ProduceId")

                'Convert to a value that the control can use
                If mFilterParameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim mVals As New List(Of Object)
                    If TypeOf mFilterParameter.FieldValue Is IList Then
                        For Each mItem As Object In DirectCast(mFilterParameter.FieldValue, IList)
                            mVals.Add(mItem)
                        Next
                    Else
                        mVals.Add(mFilterParameter.FieldValue)
                    End If
                    Return mVals
                End If
            End Get
            Set(ByVal value As List(Of Object))
                'Set the filter using the parameters
                Me.SetFilter("cte_ProductDetails_2", "ProduceId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Builds "Produce = (...)" from the codes and applies the IDs to ProduceId under the key
        ''' ProduceId.
        ''' </summary>
        Public Sub SetProduceIds(values As List(Of Object), codes As List(Of Object))
            Dim mSetValDescription As String = Nothing
            If codes IsNot Nothing Then
                mSetValDescription = String.Join(", ", codes)
                If Len(mSetValDescription) > 0 Then
                    mSetValDescription = "Produce = (" & mSetValDescription & ")"
                End If
            Else
                mSetValDescription = String.Empty
            End If

            'Set the filter using the parameters
            Me.SetFilter("cte_ProductDetails_2", "ProduceId", DbType.Int32, values, "=", mSetValDescription, "ProduceId")
        End Sub

        ''' <summary>
        ''' Here the caption has a space inside, "Handling Unit", but none before the operator, so
        ''' "=" with "Tray" gives "Handling Unit= Tray".
        ''' </summary>
        Public Sub SetHandlingUnitId(value As Integer, description As String, Optional arithOperator As String = "=")
            Me.SetFilter("cte_ProductDetails_2", "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit" & arithOperator & " " & description, "HandlingUnitId")
        End Sub

        ''' <summary>
        ''' The getter defaults to 0 and ignores arithOperator, and the setter describes the raw ID,
        ''' for example "Handling Unit = 3".
        ''' </summary>
        Public Property HandlingUnitId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue("cte_ProductDetails_2", "HandlingUnitId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter("cte_ProductDetails_2", "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit " & arithOperator & " " & Convert.ToString(value), "HandlingUnitId")
            End Set
        End Property

        ''' <summary>
        ''' Handling unit lookup from mSysArgs, grouped on HandlingUnitId with Handling Unit as the
        ''' caption.
        ''' </summary>
        Public ReadOnly Property HandlingUnit_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If

                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, "cte_ProductDetails_2", "HandlingUnitId", "Handling Unit")
            End Get
        End Property

        ''' <summary>
        ''' Read-back for the HandlingUnitId key that SetHandlingUnitId, the HandlingUnitId property
        ''' and SetHandlingUnitIds pass.
        ''' </summary>
        Public Property HandlingUnitIds() As List(Of Object)
            Get
                'First get the Filter parameters using the field name
                Dim mFilterParameter As Torvovia.Core.FilterParameter = Me.GetFilterParameter("HandlingUnitId")

                'Convert to a value that the control can use
                If mFilterParameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim mVals As New List(Of Object)
                    If TypeOf mFilterParameter.FieldValue Is IList Then
                        For Each mItem As Object In DirectCast(mFilterParameter.FieldValue, IList)
                            mVals.Add(mItem)
                        Next
                    Else
                        mVals.Add(mFilterParameter.FieldValue)
                    End If
                    Return mVals
                End If
            End Get
            Set(ByVal value As List(Of Object))
                'Set the filter using the parameters
                Me.SetFilter("cte_ProductDetails_2", "HandlingUnitId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' A separate criterion on HandlingUnitTypeId, looked up under its own key. It is set only
        ''' through this property or SetHandlingUnitTypeIds, with no single-value or data source
        ''' member in this class.
        ''' </summary>
        Public Property HandlingUnitTypeIds() As List(Of Object)
            Get
                'First get the Filter parameters using the field name
                Dim mFilterParameter As Torvovia.Core.FilterParameter = Me.GetFilterParameter("HandlingUnitTypeId")

                'Convert to a value that the control can use
                If mFilterParameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim mVals As New List(Of Object)
                    If TypeOf mFilterParameter.FieldValue Is IList Then
                        For Each mItem As Object In DirectCast(mFilterParameter.FieldValue, IList)
                            mVals.Add(mItem)
                        Next
                    Else
                        mVals.Add(mFilterParameter.FieldValue)
                    End If
                    Return mVals
                End If
            End Get
            Set(ByVal value As List(Of Object))
                'Set the filter using the parameters
                Me.SetFilter("cte_ProductDetails_2", "HandlingUnitTypeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"H1"} give "Handling Unit = (H1)". The IDs are applied to HandlingUnitId even
        ''' when codes is Nothing.
        ''' </summary>
        Public Sub SetHandlingUnitIds(values As List(Of Object), codes As List(Of Object))
            Dim mSetValDescription As String = Nothing
            If codes IsNot Nothing Then
                mSetValDescription = String.Join(", ", codes)
                If Len(mSetValDescription) > 0 Then
                    mSetValDescription = "Handling Unit = (" & mSetValDescription & ")"
                End If
            Else
                mSetValDescription = String.Empty
            End If

            'Set the filter using the parameters
            Me.SetFilter("cte_ProductDetails_2", "HandlingUnitId", DbType.Int32, values, "=", mSetValDescription, "HandlingUnitId")
        End Sub

        ''' <summary>
        ''' This description has no space before "=", so codes {"T1"} give "Handling Unit Type=
        ''' (T1)".
        ''' </summary>
        Public Sub SetHandlingUnitTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim mSetValDescription As String = Nothing
            If codes IsNot Nothing Then
                mSetValDescription = String.Join(", ", codes)
                If Len(mSetValDescription) > 0 Then
                    mSetValDescription = "Handling Unit Type= (" & mSetValDescription & ")"
                End If
            Else
                mSetValDescription = String.Empty
            End If

            'Set the filter using the parameters
            Me.SetFilter("cte_ProductDetails_2", "HandlingUnitTypeId", DbType.Int32, values, "=", mSetValDescription, "HandlingUnitTypeId")
        End Sub

        ''' <summary>
        ''' Read-back for the PackTypeId key. Pack type has only the list forms in this class.
        ''' </summary>
        Public Property PackTypeIds() As List(Of Object)
            Get
                'First get the Filter parameters using the field name
                Dim mFilterParameter As Torvovia.Core.FilterParameter = Me.GetFilterParameter("PackTypeId")

                'Convert to a value that the control can use
                If mFilterParameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim mVals As New List(Of Object)
                    If TypeOf mFilterParameter.FieldValue Is IList Then
                        For Each mItem As Object In DirectCast(mFilterParameter.FieldValue, IList)
                            mVals.Add(mItem)
                        Next
                    Else
                        mVals.Add(mFilterParameter.FieldValue)
                    End If
                    Return mVals
                End If
            End Get
            Set(ByVal value As List(Of Object))
                'Set the filter using the parameters
                Me.SetFilter("cte_ProductDetails_2", "PackTypeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"K1", "K2"} give "Pack Type = (K1, K2)", and the IDs filter
        ''' cte_ProductDetails_2.PackTypeId.
        ''' </summary>
        Public Sub SetPackTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim mSetValDescription As String = Nothing
            If codes IsNot Nothing Then
                mSetValDescription = String.Join(", ", codes)
                If Len(mSetValDescription) > 0 Then
                    mSetValDescription = "Pack Type = (" & mSetValDescription & ")"
                End If
            Else
                mSetValDescription = String.Empty
            End If

            'Set the filter using the parameters
            Me.SetFilter("cte_ProductDetails_2", "PackTypeId", DbType.Int32, values, "=", mSetValDescription, "PackTypeId")
        End Sub

        ''' <summary>
        ''' Single product size with caller text, for example 6 with "Large" giving "Product Size=
        ''' Large".
        ''' </summary>
        Public Sub SetProductSizeId(value As Integer, description As String, Optional arithOperator As String = "=")
            Me.SetFilter("cte_ProductDetails_2", "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size" & arithOperator & " " & description, "ProductSizeId")
        End Sub

        ''' <summary>
        ''' The getter defaults to 0 and ignores arithOperator, and the setter describes the raw ID,
        ''' so 6 gives "Product Size = 6".
        ''' </summary>
        Public Property ProductSizeId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue("cte_ProductDetails_2", "ProductSizeId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter("cte_ProductDetails_2", "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size " & arithOperator & " " & Convert.ToString(value), "ProductSizeId")
            End Set
        End Property

        ''' <summary>
        ''' Product size lookup grouped on cte_ProductDetails_2.ProductSizeId, or Nothing while
        ''' mSysArgs is unset.
        ''' </summary>
        Public ReadOnly Property ProductSize_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If

                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, "cte_ProductDetails_2", "ProductSizeId", "Product Size")
            End Get
        End Property

        ''' <summary>
        ''' Returns the ProductSizeId filter as a list. A never-set filter gives an empty list.
        ''' </summary>
        Public Property ProductSizeIds() As List(Of Object)
            Get
                'First get the Filter parameters using the field name
                Dim mFilterParameter As Torvovia.Core.FilterParameter = Me.GetFilterParameter("ProductSizeId")

                'Convert to a value that the control can use
                If mFilterParameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim mVals As New List(Of Object)
                    If TypeOf mFilterParameter.FieldValue Is IList Then
                        For Each mItem As Object In DirectCast(mFilterParameter.FieldValue, IList)
                            mVals.Add(mItem)
                        Next
                    Else
                        mVals.Add(mFilterParameter.FieldValue)
                    End If
                    Return mVals
                End If
            End Get
            Set(ByVal value As List(Of Object))
                'Set the filter using the parameters
                Me.SetFilter("cte_ProductDetails_2", "ProductSizeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Builds "Product Size = (...)" from non-empty codes and passes the IDs with the key
        ''' ProductSizeId.
        ''' </summary>
        Public Sub SetProductSizeIds(values As List(Of Object), codes As List(Of Object))
            Dim mSetValDescription As String = Nothing
            If codes IsNot Nothing Then
                mSetValDescription = String.Join(", ", codes)
                If Len(mSetValDescription) > 0 Then
                    mSetValDescription = "Product Size = (" & mSetValDescription & ")"
                End If
            Else
                mSetValDescription = String.Empty
            End If

            'Set the filter using the parameters
            Me.SetFilter("cte_ProductDetails_2", "ProductSizeId", DbType.Int32, values, "=", mSetValDescription, "ProductSizeId")
        End Sub

        ''' <summary>
        ''' Single product colour with caller text, formatted as "Product Colour" followed by the
        ''' operator, a space and the description, under the key ProductColourId.
        ''' </summary>
        Public Sub SetProductColourId(value As Integer, description As String, Optional arithOperator As String = "=")
            Me.SetFilter("cte_ProductDetails_2", "ProductColourId", DbType.Int32, value, arithOperator, "Product Colour" & arithOperator & " " & description, "ProductColourId")
        End Sub

        ''' <summary>
        ''' The getter defaults to 0 and ignores arithOperator. Product colour has only single-value
        ''' forms in this class, so the setter's raw-ID description reads, for example, "Product
        ''' Colour = 8".
        ''' </summary>
        Public Property ProductColourId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue("cte_ProductDetails_2", "ProductColourId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter("cte_ProductDetails_2", "ProductColourId", DbType.Int32, value, arithOperator, "Product Colour " & arithOperator & " " & Convert.ToString(value), "ProductColourId")
            End Set
        End Property

    End Class

#End Region

End Class
