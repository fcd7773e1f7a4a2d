' Maps the names of filterable members, found by reflection, to the view column names in
' FieldNames, and exposes the view name through an instance property. The accepted names are the
' FilterArguments property names, so a reflected filter property can be turned into the column key
' used for filtering.
Imports System.Reflection

Partial Public Class vw_BatchSummaryReworkReport

   Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
      ' Matching uses the member's name alone, so a same-named member of any type maps the same
      ' way. TcEs is the only name whose column, TCEs, differs from it.
      Select Case m.Name
         Case "Weight" : Return FieldNames.Weight
         Case "Count" : Return FieldNames.Count
         Case "TcEs" : Return FieldNames.TcEs
         Case "PlantingCode" : Return FieldNames.PlantingCode
         Case "SupplierModuleCode" : Return FieldNames.SupplierModuleCode
         Case "SupplierModuleDescription" : Return FieldNames.SupplierModuleDescription
         Case "BatchCode" : Return FieldNames.BatchCode
         Case "BatchId" : Return FieldNames.BatchId
         Case "ReworkResultDescription" : Return FieldNames.ReworkResultDescription
         Case "GradeCode" : Return FieldNames.GradeCode
         Case "GradeDescription" : Return FieldNames.GradeDescription
         Case "HandlingUnitCode" : Return FieldNames.HandlingUnitCode
         Case "HandlingUnitDescription" : Return FieldNames.HandlingUnitDescription
         Case "ProductSizeCode" : Return FieldNames.ProductSizeCode
         Case "ProductSizeDescription" : Return FieldNames.ProductSizeDescription
         Case "ProductDescription" : Return FieldNames.ProductDescription
         Case "ProductCode" : Return FieldNames.ProductCode
         Case "FruitPerPack" : Return FieldNames.FruitPerPack
         ' Any other name throws, including BatchIds and TableName, so callers building filter
         ' expressions must handle NotSupportedException.
         Case Else : Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
      End Select
   End Function

#Region "Public Properties"

   ''' <summary>
   ''' An instance wrapper around TABLE_NAME that returns the same view name for every instance.
   ''' </summary>
   Public ReadOnly Property TableName As String
      Get
         Return TABLE_NAME
      End Get
   End Property

#End Region

End Class
