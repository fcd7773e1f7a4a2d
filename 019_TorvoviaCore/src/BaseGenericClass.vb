' Gives data objects reflection-based property access and UI metadata. GetProperty and SetProperty
' read and write public properties by name and swallow failures. GetPropertyValue,
' SetPropertyValue and PropertyIsReadOnly wrap that access, and the latter two throw
' SystemException when the property cannot be found or set. GetUIControlData scans the class's
' public instance properties for DataAnnotations and Rad attributes and returns one GenericUIData
' per displayable property. GetFetchListForComboControlForProperty finds the DataTable that fills
' a combo box for a property.
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.Reflection

Public Class BaseGenericClass : Implements IWelteLix


'Method: GetFetchListForComboControlForProperty
'Purpose: This method will determine if a Data Table already exists (through _DataSource or the value), OR if the
'         underlying value will bave have the means to get one (through FetchListForComboControl method).
'Input:   Property name
'Output:  Data Table
  Public Function GetFetchListForComboControlForProperty(ByVal propertyName As String, ByVal addItem As Constants.addItemIndex) As DataTable Implements IWelteLix.GetFetchListForComboControlForProperty
    ' By convention a property such as Country takes its list from a Country_DataSource property.
    ' The test reads the value, not the property, so a _DataSource property that returns Nothing
    ' sends the call to the else branch.
    Dim dataSourceName As String = propertyName & "_DataSource"
    Dim retDataTable As DataTable

    If GetProperty(Me, dataSourceName, Nothing) IsNot Nothing Then
      retDataTable = CType(GetPropertyValue(dataSourceName, Nothing), DataTable)
      If retDataTable Is Nothing Then
        Throw New SystemException("Datatable is nothing for " & dataSourceName & ".")
      End If
    Else
      'Retrieve value of object - to determine if it inherits from IDataObject.
      Dim val As Object = GetProperty(Me, propertyName, Nothing)

      ' With no value there is nothing to ask for a list, so Nothing is returned and addItem is
      ' not applied.
      If val Is Nothing Then
        Return Nothing
      End If

      Dim di As IDataObject

      Try
        di = CType(val, IDataObject)
      Catch ex As Exception
        Throw New SystemException("Unable to cast lazy load property of " & propertyName & " into an IDataObject.")
      End Try
      retDataTable = di.FetchListForComboControl
    End If
    Data.AddItemToDataTable(retDataTable, addItem)
    Return retDataTable
  End Function

  Public Function GetPropertyValue(ByVal propertyName As String, ByVal defaultValue As Object) As Object Implements IWelteLix.GetPropertyValue
    Return GetProperty(Me, propertyName, defaultValue)
  End Function

  Public Function GetUIControlData(ByVal standardGapBetweenControlsInPixels As Integer, ByVal onlyListFilters As Boolean) As Microsoft.VisualBasic.Collection Implements Interfaces.IWelteLix.GetUIControlData
    Dim type As Type = Me.GetType
    System.ComponentModel.TypeDescriptor.GetProperties(Me.GetType)
    Dim info() As PropertyInfo
    info = type.GetProperties(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public)
    Dim propName As String
    Dim displayNameAttrib As DisplayNameAttribute
    Dim col As Microsoft.VisualBasic.Collection = New Microsoft.VisualBasic.Collection
    Dim itm As GenericUIData

    'Loop through Public Properties, looking for a DisplayName attribute
    For i As Integer = 0 To info.Length - 1
      propName = info(i).Name
      ' CreatedDateTime is left out of normal UI data but kept when listing filters.
      If propName <> "CreatedDateTime" OrElse onlyListFilters Then

        Try
          ' GetCustomAttribute throws AmbiguousMatchException when a property carries more than
          ' one DisplayName attribute, and such a property is skipped.
          displayNameAttrib = DirectCast(Attribute.GetCustomAttribute(info(i), GetType(DisplayNameAttribute)), DisplayNameAttribute)
        Catch ex As Exception
          Continue For
      End Try

        ' Only properties with a DisplayName attribute become UI items. With onlyListFilters they
        ' also need a RadListFilter attribute whose EnableFilteringOnClass is true.
        If displayNameAttrib IsNot Nothing Then
          Dim listFilterAttrib As RadListFilterAttribute = Nothing
          If onlyListFilters Then
            listFilterAttrib = DirectCast(Attribute.GetCustomAttribute(info(i), GetType(RadListFilterAttribute)), RadListFilterAttribute)
            If listFilterAttrib Is Nothing OrElse Not listFilterAttrib.EnableFilteringOnClass Then
              Continue For
            End If
          End If

          itm = New GenericUIData(standardGapBetweenControlsInPixels)
          With itm
            .PropertyName = info(i).Name
            .RadListFilterAttrib = listFilterAttrib
            Dim dataTypeAttrib As DataTypeAttribute = DirectCast(Attribute.GetCustomAttribute(info(i), GetType(DataTypeAttribute)), DataTypeAttribute)
            ' A DataType annotation is used in place of the CLR type name, and only one of the two
            ' is set.
            If dataTypeAttrib IsNot Nothing Then
              .DataAnnotationsDataType = dataTypeAttrib.DataType
            Else
              .DataTypeName = info(i).PropertyType.Name
            End If
            .DisplayNameAttrib = displayNameAttrib
            .RequiredAttrib = DirectCast(Attribute.GetCustomAttribute(info(i), GetType(RequiredAttribute)), RequiredAttribute)
            .StringLengthAttrib = DirectCast(Attribute.GetCustomAttribute(info(i), GetType(StringLengthAttribute)), StringLengthAttribute)
            Dim uiHintAttrib As UIHintAttribute = DirectCast(Attribute.GetCustomAttribute(info(i), GetType(UIHintAttribute)), UIHintAttribute)
            If uiHintAttrib IsNot Nothing Then
              .UIHint = uiHintAttrib.UIHint
            End If

            Dim propertyKeyAttrib As RadPropertyKey = DirectCast(Attribute.GetCustomAttribute(info(i), GetType(RadPropertyKey)), RadPropertyKey)
            If propertyKeyAttrib IsNot Nothing Then
              .RadPropertyKey = propertyKeyAttrib
            End If
          End With
          ' Items are keyed by property name so callers can fetch one by name, and they keep the
          ' order GetProperties returned.
          col.Add(itm, itm.PropertyName, , )
        End If
      End If 'If propName <> "CreatedDateTime" OrElse onlyListFilters Then
    Next
    Return col
  End Function

  ''' <summary>
  ''' Method: PropertyIsReadOnly
  ''' Purpose: Determine if the given property is read only
  ''' </summary>
  ''' <param name="propertyName"></param>
  ''' <returns></returns>
  Public Function PropertyIsReadOnly(propertyName As String) As Boolean Implements IWelteLix.PropertyIsReadOnly
    ' Type.GetProperty searches public properties only, and a property without a setter counts as
    ' read-only.
    Dim pty As PropertyInfo = Me.GetType.GetProperty(propertyName)
    If pty IsNot Nothing Then
      Return Not pty.CanWrite
    Else
      Throw New SystemException("Unable to determine if property is read only for " & Me.GetType.Name & "." & propertyName & ".")
    End If
  End Function

  ''' <summary>
  ''' Method: SetPropertyValue
  ''' Purpose: Set property to supplied value
  ''' </summary>
  ''' <param name="propertyName">Property name</param>
  ''' <param name="value">New value for given property</param>
  ''' <remarks></remarks>
  Public Sub SetPropertyValue(ByVal propertyName As String, ByVal value As Object) Implements IWelteLix.SetPropertyValue
    ' SetProperty reports every failure as False, and this turns that into an exception naming the
    ' type and property.
    If SetProperty(Me, propertyName, value) = False Then
      Throw New SystemException("Unable to set property value for " & Me.GetType.Name & "." & propertyName & ".")
    End If
  End Sub

  Private Function GetProperty(ByVal obj As Object, ByVal propertyName As String, ByVal defaultValue As Object) As Object
    Dim info As PropertyInfo
    Try
      info = obj.GetType.GetProperty(propertyName)
      If info IsNot Nothing Then
        ' Indexed properties are read with Nothing passed for every index argument.
        If info.GetIndexParameters.Length > 0 Then
          Dim prms() As ParameterInfo = info.GetIndexParameters
          Dim o(prms.Length - 1) As Object
          For i As Integer = 0 To prms.Length - 1
            o(i) = Nothing
          Next
          Return info.GetValue(obj, o)
        End If
        Return info.GetValue(obj, Nothing)
      End If
    Catch ex As Exception
      Trace.WriteLine("Error (BaseGenericClass.GetProperty) :" & ex.ToString)
    End Try
    Return defaultValue
  End Function

  ''' <summary>
  ''' Method: SetProperty
  ''' Purpose: Set property to supplied value
  ''' </summary>
  ''' <param name="obj">Object containing the propertyname</param>
  ''' <param name="propertyName">Property name</param>
  ''' <param name="val">New value for given property</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function SetProperty(ByVal obj As Object, ByVal propertyName As String, ByVal val As Object) As Boolean
    Dim info As PropertyInfo
    Try
      info = obj.GetType.GetProperty(propertyName)
      If info Is Nothing Then Return False
      ' Convert.ChangeType converts the value to the property's type first; for example, the
      ' string "42" becomes Integer 42. A conversion it cannot make, or a missing property, yields
      ' False rather than an exception.
      val = Convert.ChangeType(val, info.PropertyType)

      info.SetValue(obj, val, Nothing)
      Return True
    Catch
      Return False
    End Try
  End Function
End Class
