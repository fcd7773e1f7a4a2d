' Holds the pallet indicator report's filter criteria as typed properties over the inherited
' FilterArguments store. Every setter goes through SetFilter, passing the view table name, a field
' name from the nested FieldNames constants, a DbType, the value, a comparison operator, a
' readable description and a parameter name. Every getter reads back through GetFilterValue or
' GetFilterParameter using the same view and field key. Variety, produce, location room and
' location row each get a single-value property, a list property and a Set...Ids method that all
' share one field key, plus code filters. Variety, produce and location room also get description
' filters. The _DataSource properties supply lookup tables for picking values.
Imports Torvovia.Core

Partial Public Class ReportDataFactory
    Partial Public Class PalletIndicatorReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' The operator argument only shapes what the setter stores, because the getter reads by
        ''' view and field alone and passes 0 as the default. Setting VarietyId("&gt;") = 5 stores
        ''' the operator &gt; and the description "Variety &gt; 5".
        ''' </summary>
        Public Property VarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.VarietyId, 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, FieldNames.VarietyId, DbType.Int32, value, arithOperator, "Variety " & arithOperator & " " & Convert.ToString(value), FieldNames.VarietyId)
            End Set
        End Property
        ''' <summary>
        ''' Returns Nothing without querying while mSysArgs is unset; otherwise it builds a Variety
        ''' from those system arguments and returns its combo list table.
        ''' </summary>
        Public ReadOnly Property Variety_DataSource As DataTable
            Get
                Return If(mSysArgs Is Nothing, Nothing, New Variety(mSysArgs).FetchListForComboControl)
            End Get
        End Property


        ''' <summary>
        ''' Uses the same VarietyId key as VarietyId and SetVarietyIds, so this property reads
        ''' whatever those members stored under that key.
        ''' </summary>
        Public Property VarietyIds As List(Of Object)
            Get
                Dim param = GetFilterParameter(ViewTableName, FieldNames.VarietyId)
                ' A field with no filter yields an empty list, never Nothing, so callers can loop
                ' over the result without a null check.
                If param Is Nothing Then
                    Return New List(Of Object)
                End If

                'Test if value is a list
                Dim result As New List(Of Object)
                ' A list stored by SetVarietyIds or by this property's setter is copied item by
                ' item into a new list. A scalar stored by the VarietyId setter comes back as a
                ' one-item list, so VarietyId = 7 reads here as {7}.
                If TypeOf (param.FieldValue) Is IList Then
                    For Each item As Object In DirectCast(param.FieldValue, IList)
                        result.Add(item)
                    Next
                Else
                    'Single value
                    result.Add(param.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                ' Stores the list with operator = and passes no description or parameter name,
                ' unlike SetVarietyIds, which also builds the description text.
                SetFilter(ViewTableName, FieldNames.VarietyId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The values are what the filter compares against, and the codes only feed the description
        ''' text.
        ''' </summary>
        Public Sub SetVarietyIds(values As List(Of Object), codes As List(Of Object))
            Dim desc As String
            'Set filter description
            If codes Is Nothing = False Then
                ' With codes {"GS", "PK"} the join gives "GS, PK" and the description becomes
                ' "Variety = (GS, PK)". An empty codes list joins to an empty string, so the
                ' description stays empty, the same as passing Nothing.
                desc = String.Join(", ", codes)
                If Len(desc) > 0 Then desc = "Variety" & " = (" & desc & ")"
            Else
                desc = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.VarietyId, DbType.Int32, values, "=", desc, FieldNames.VarietyId)
        End Sub
        ''' <summary>
        ''' The caller's description is placed after the operator with no space before the operator.
        ''' Value "A1", description "Apple" and operator "=" give the description "Variety Code=
        ''' Apple".
        ''' </summary>
        Public Sub SetVarietyCode(value As String, description As String,
                                  Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.VarietyCode, DbType.String, value, arithOperator, "Variety Code" & arithOperator & " " & description, FieldNames.VarietyCode)
        End Sub
        ''' <summary>
        ''' The getter defaults to String.Empty. Unlike SetVarietyCode, the setter puts the value
        ''' itself into the description, with spaces on both sides, as in "Variety Code = A1".
        ''' </summary>
        Public Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.VarietyCode, String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, FieldNames.VarietyCode, DbType.String, value, arithOperator, "Variety Code " & arithOperator & " " & Convert.ToString(value), FieldNames.VarietyCode)
            End Set
        End Property
        ''' <summary>
        ''' Filters on the VarietyDescription field, which is separate from VarietyCode, so a code
        ''' filter and a description filter can both be set.
        ''' </summary>
        Public Sub SetVarietyDescription(value As String, description As String,
                                         Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.VarietyDescription, DbType.String, value, arithOperator, "Variety Description" & arithOperator & " " & description, FieldNames.VarietyDescription)
        End Sub
        Public Property VarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.VarietyDescription, String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, FieldNames.VarietyDescription, DbType.String, value, arithOperator, "Variety Description " & arithOperator & " " & Convert.ToString(value), FieldNames.VarietyDescription)
            End Set
        End Property
        ''' <summary>
        ''' Follows the Variety pattern on the ProduceId field, with the caller choosing the text
        ''' shown after the operator.
        ''' </summary>
        Public Sub SetProduceId(value As Integer, description As String,
                                Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "Produce" & arithOperator & " " & description, FieldNames.ProduceId)
        End Sub
        Public Property ProduceId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.ProduceId, 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "Produce " & arithOperator & " " & Convert.ToString(value), FieldNames.ProduceId)
            End Set
        End Property
        ''' <summary>
        ''' Returns Nothing while mSysArgs is unset; otherwise it returns the combo list that a new
        ''' Produce fetches.
        ''' </summary>
        Public ReadOnly Property Produce_DataSource As DataTable
            Get
                Return If(mSysArgs Is Nothing, Nothing, New Produce(mSysArgs).FetchListForComboControl)
            End Get
        End Property

        ''' <summary>
        ''' Reads the ProduceId key the same way VarietyIds reads its key. No stored filter gives an
        ''' empty list, an IList is copied, and a single value is wrapped in a one-item list.
        ''' </summary>
        Public Property ProduceIds As List(Of Object)
            Get
                Dim param = GetFilterParameter(ViewTableName, FieldNames.ProduceId)
                If param Is Nothing Then
                    Return New List(Of Object)
                End If

                'Test if value is a list
                Dim result As New List(Of Object)
                If TypeOf (param.FieldValue) Is IList Then
                    For Each item As Object In DirectCast(param.FieldValue, IList)
                        result.Add(item)
                    Next
                Else
                    'Single value
                    result.Add(param.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.ProduceId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Produce codes {"AP"} yield the description "Produce = (AP)". Passing Nothing or an empty
        ''' list leaves the description empty, while the values are still applied with operator =.
        ''' </summary>
        Public Sub SetProduceIds(values As List(Of Object), codes As List(Of Object))
            Dim desc As String
            'Set filter description
            If codes Is Nothing = False Then
                desc = String.Join(", ", codes)
                If Len(desc) > 0 Then desc = "Produce" & " = (" & desc & ")"
            Else
                desc = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.ProduceId, DbType.Int32, values, "=", desc, FieldNames.ProduceId)
        End Sub
        ''' <summary>
        ''' The code and description setters for produce build their text exactly as the variety
        ''' ones do, each on its own field key.
        ''' </summary>
        Public Sub SetProduceCode(value As String, description As String,
                                  Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.ProduceCode, DbType.String, value, arithOperator, "Produce Code" & arithOperator & " " & description, FieldNames.ProduceCode)
        End Sub
        Public Property ProduceCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ProduceCode, String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, FieldNames.ProduceCode, DbType.String, value, arithOperator, "Produce Code " & arithOperator & " " & Convert.ToString(value), FieldNames.ProduceCode)
            End Set
        End Property
        Public Sub SetProduceDescription(value As String, description As String,
                                         Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.ProduceDescription, DbType.String, value, arithOperator, "Produce Description" & arithOperator & " " & description, FieldNames.ProduceDescription)
        End Sub
        Public Property ProduceDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.ProduceDescription, String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, FieldNames.ProduceDescription, DbType.String, value, arithOperator, "Produce Description " & arithOperator & " " & Convert.ToString(value), FieldNames.ProduceDescription)
            End Set
        End Property
        ''' <summary>
        ''' Location room follows the same single-value, list and lookup pattern on the
        ''' LocationRoomId field.
        ''' </summary>
        Public Sub SetLocationRoomId(value As Integer, description As String,
                                     Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.LocationRoomId, DbType.Int32, value, arithOperator, "Location Room" & arithOperator & " " & description, FieldNames.LocationRoomId)
        End Sub
        Public Property LocationRoomId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.LocationRoomId, 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, FieldNames.LocationRoomId, DbType.Int32, value, arithOperator, "Location Room " & arithOperator & " " & Convert.ToString(value), FieldNames.LocationRoomId)
            End Set
        End Property
        Public ReadOnly Property LocationRoom_DataSource As DataTable
            Get
                ' The lookup comes from a new LocationRoom built with mSysArgs, and it is Nothing
                ' until those arguments exist.
                Return If(mSysArgs Is Nothing, Nothing, New LocationRoom(mSysArgs).FetchListForComboControl)
            End Get
        End Property

        ''' <summary>
        ''' Reads the LocationRoomId key, which it shares with LocationRoomId and
        ''' SetLocationRoomIds. A scalar comes back as a one-item list, and an absent filter comes
        ''' back as an empty list.
        ''' </summary>
        Public Property LocationRoomIds As List(Of Object)
            Get
                Dim param = GetFilterParameter(ViewTableName, FieldNames.LocationRoomId)
                If param Is Nothing Then
                    Return New List(Of Object)
                End If

                'Test if value is a list
                Dim result As New List(Of Object)
                If TypeOf (param.FieldValue) Is IList Then
                    For Each item As Object In DirectCast(param.FieldValue, IList)
                        result.Add(item)
                    Next
                Else
                    'Single value
                    result.Add(param.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.LocationRoomId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Room codes {"R1", "R2"} give the description "Location Room = (R1, R2)". The values list
        ''' is stored as an Int32 filter with operator =.
        ''' </summary>
        Public Sub SetLocationRoomIds(values As List(Of Object), codes As List(Of Object))
            Dim desc As String
            'Set filter description
            If codes Is Nothing = False Then
                desc = String.Join(", ", codes)
                If Len(desc) > 0 Then desc = "Location Room" & " = (" & desc & ")"
            Else
                desc = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.LocationRoomId, DbType.Int32, values, "=", desc, FieldNames.LocationRoomId)
        End Sub
        ''' <summary>
        ''' Room code and room description each have their own field key, so they filter
        ''' independently of LocationRoomId.
        ''' </summary>
        Public Sub SetLocationRoomCode(value As String, description As String,
                                       Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.LocationRoomCode, DbType.String, value, arithOperator, "Location Room Code" & arithOperator & " " & description, FieldNames.LocationRoomCode)
        End Sub
        Public Property LocationRoomCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.LocationRoomCode, String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, FieldNames.LocationRoomCode, DbType.String, value, arithOperator, "Location Room Code " & arithOperator & " " & Convert.ToString(value), FieldNames.LocationRoomCode)
            End Set
        End Property
        Public Sub SetLocationRoomDescription(value As String, description As String,
                                              Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.LocationRoomDescription, DbType.String, value, arithOperator, "Location Room Description" & arithOperator & " " & description, FieldNames.LocationRoomDescription)
        End Sub
        Public Property LocationRoomDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.LocationRoomDescription, String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, FieldNames.LocationRoomDescription, DbType.String, value, arithOperator, "Location Room Description " & arithOperator & " " & Convert.ToString(value), FieldNames.LocationRoomDescription)
            End Set
        End Property
        ''' <summary>
        ''' Location row repeats the pattern on LocationRowId, but it has a code filter and no
        ''' description filter.
        ''' </summary>
        Public Sub SetLocationRowId(value As Integer, description As String,
                                    Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.LocationRowId, DbType.Int32, value, arithOperator, "Location Row" & arithOperator & " " & description, FieldNames.LocationRowId)
        End Sub
        Public Property LocationRowId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.LocationRowId, 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, FieldNames.LocationRowId, DbType.Int32, value, arithOperator, "Location Row " & arithOperator & " " & Convert.ToString(value), FieldNames.LocationRowId)
            End Set
        End Property
        Public ReadOnly Property LocationRow_DataSource As DataTable
            Get
                ' Returns Nothing while mSysArgs is unset; otherwise it returns a new
                ' LocationRow's combo list.
                Return If(mSysArgs Is Nothing, Nothing, New LocationRow(mSysArgs).FetchListForComboControl)
            End Get
        End Property

        ''' <summary>
        ''' A stored IList is copied, a scalar is wrapped, and a missing LocationRowId filter gives
        ''' an empty list.
        ''' </summary>
        Public Property LocationRowIds As List(Of Object)
            Get
                Dim param = GetFilterParameter(ViewTableName, FieldNames.LocationRowId)
                If param Is Nothing Then
                    Return New List(Of Object)
                End If

                'Test if value is a list
                Dim result As New List(Of Object)
                If TypeOf (param.FieldValue) Is IList Then
                    For Each item As Object In DirectCast(param.FieldValue, IList)
                        result.Add(item)
                    Next
                Else
                    'Single value
                    result.Add(param.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.LocationRowId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Row codes {"A"} give the description "Location Row = (A)". Passing Nothing for the codes
        ''' still sets the filter on the values, with an empty description.
        ''' </summary>
        Public Sub SetLocationRowIds(values As List(Of Object), codes As List(Of Object))
            Dim desc As String
            'Set filter description
            If codes Is Nothing = False Then
                desc = String.Join(", ", codes)
                If Len(desc) > 0 Then desc = "Location Row" & " = (" & desc & ")"
            Else
                desc = String.Empty
            End If
            SetFilter(ViewTableName, FieldNames.LocationRowId, DbType.Int32, values, "=", desc, FieldNames.LocationRowId)
        End Sub
        ''' <summary>
        ''' This setter uses the caller's description, whereas the LocationRowCode property's setter
        ''' below repeats the value itself.
        ''' </summary>
        Public Sub SetLocationRowCode(value As String, description As String,
                                      Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.LocationRowCode, DbType.String, value, arithOperator, "Location Row Code" & arithOperator & " " & description, FieldNames.LocationRowCode)
        End Sub
        Public Property LocationRowCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, FieldNames.LocationRowCode, String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, FieldNames.LocationRowCode, DbType.String, value, arithOperator, "Location Row Code " & arithOperator & " " & Convert.ToString(value), FieldNames.LocationRowCode)
            End Set
        End Property
        ''' <summary>
        ''' Location column is a plain Int32 filter with only single-value members: there is no list
        ''' property, Set...Ids method or data source for it.
        ''' </summary>
        Public Sub SetLocationColumn(value As Integer, description As String,
                                     Optional arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.LocationColumn, DbType.Int32, value, arithOperator, "Location Column" & arithOperator & " " & description, FieldNames.LocationColumn)
        End Sub
        ''' <summary>
        ''' The getter passes 0 as the default, and the operator argument only reaches the setter's
        ''' stored filter and description.
        ''' </summary>
        Public Property LocationColumn(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.LocationColumn, 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, FieldNames.LocationColumn, DbType.Int32, value, arithOperator, "Location Column " & arithOperator & " " & Convert.ToString(value), FieldNames.LocationColumn)
            End Set
        End Property

        ''' <summary>
        ''' The string values, not the constant names, are what get passed as field and parameter
        ''' names. PalletStatusId and PalletTypeId hold "PalletStatusID" and "PalletTypeID" with
        ''' different capitalisation, so changing a value changes which field name is sent.
        ''' </summary>
        Public Class FieldNames
            Public Const PalletId As String = "PalletId"
            Public Const PalletNumber As String = "PalletNumber"
            Public Const PalletIndicatorId As String = "PalletIndicatorId"
            Public Const PalletIndicatorCode As String = "PalletIndicatorCode"
            Public Const PalletIndicatorDescription As String = "PalletIndicatorDescription"
            Public Const PalletIndicatorTypeId As String = "PalletIndicatorTypeId"
            Public Const PalletIndicatorTypeCode As String = "PalletIndicatorTypeCode"
            Public Const PalletIndicatorTypeDescription As String = "PalletIndicatorTypeDescription"
            Public Const FacilityId As String = "FacilityId"
            Public Const FacilityCode As String = "FacilityCode"
            Public Const FacilityDescription As String = "FacilityDescription"
            Public Const PalletStatusId As String = "PalletStatusID"
            Public Const PalletStatusDescription As String = "PalletStatusDescription"
            Public Const PalletTypeId As String = "PalletTypeID"
            Public Const PalletTypeCode As String = "PalletTypeCode"
            Public Const PalletTypeDescription As String = "PalletTypeDescription"
            Public Const ProductId As String = "ProductId"
            Public Const ProductCode As String = "ProductCode"
            Public Const ProductDescription As String = "ProductDescription"
            Public Const VarietyId As String = "VarietyId"
            Public Const VarietyCode As String = "VarietyCode"
            Public Const VarietyDescription As String = "VarietyDescription"
            Public Const ProduceId As String = "ProduceId"
            Public Const ProduceCode As String = "ProduceCode"
            Public Const ProduceDescription As String = "ProduceDescription"
            Public Const LocationRoomId As String = "LocationRoomId"
            Public Const LocationRoomCode As String = "LocationRoomCode"
            Public Const LocationRoomDescription As String = "LocationRoomDescription"
            Public Const LocationRowId As String = "LocationRowId"
            Public Const LocationRowCode As String = "LocationRowCode"
            Public Const LocationColumn As String = "LocationColumn"
        End Class
    End Class
End Class
