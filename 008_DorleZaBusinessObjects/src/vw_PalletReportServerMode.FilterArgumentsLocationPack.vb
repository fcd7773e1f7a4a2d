' Exposes the filterable columns of the pallet report view as properties of the nested
' FilterArguments class, so a caller builds a query filter by plain assignment. Each setter
' forwards to the inherited SetFilter with TABLE_NAME, a column key written as a string literal, a
' DbType matching the property type, the value and the comparison operator taken from the optional
' property argument, "=" when omitted. Each getter reads the same key back through GetFilterValue,
' passing "" for strings and 0 for numbers as the fallback. The write-only list properties attach
' several IDs to the singular Id column under their own description and parameter name. The class
' declares no fields, so all filter state passes through the inherited methods.
Imports System.Data.Linq.Mapping
Imports Dapper
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Core.Extensions
Imports Torvovia.Core.SmartQuery


Partial Public Class vw_PalletReportServerMode

#Region " FilterArguments "
  Partial Public Class FilterArguments : Inherits Torvovia.Core.BaseFilterArguments


#Region " Filter Properties "
  ''' <summary>
  ''' The optional argument picks the comparison at assignment time:
  ''' f.FruitLabelDescription("&lt;&gt;") = "X" sends operator "&lt;&gt;", while
  ''' f.FruitLabelDescription = "X" sends "=".
  ''' </summary>
  Public Property FruitLabelDescription(Optional ByVal arithOperator As String = "=") As String
    Get
      ' The key string must match the setter's key character for character, or the getter would
      ' read a different entry from the one the setter wrote.
      Return GetFilterValue(Of String)(TABLE_NAME, "FruitLabelDescription", "")
    End Get
    Set(ByVal value As String)
      ' DbType.AnsiString types the value as a non-Unicode string; every string property in this
      ' class uses the same DbType.
      SetFilter(TABLE_NAME, "FruitLabelDescription", DbType.AnsiString, value, arithOperator)
    End Set
  End Property
  ''' <summary>
  ''' Integer filters use 0 as the getter's fallback, so reading the property cannot tell a stored 0
  ''' from the fallback 0.
  ''' </summary>
  Public Property LocationRoomId(Optional ByVal arithOperator As String = "=") As Int32
    Get
      Return GetFilterValue(Of Int32)(TABLE_NAME, "LocationRoomId", 0)
    End Get
    Set(ByVal value As Int32)
      ' Tracing f.LocationRoomId(">=") = 5 gives SetFilter(TABLE_NAME, "LocationRoomId",
      ' DbType.Int32, 5, ">=").
      SetFilter(TABLE_NAME, "LocationRoomId", DbType.Int32, value, arithOperator)
    End Set
  End Property
  ''' <summary>
  ''' Has no getter, so the assigned list cannot be read back through this property.
  ''' </summary>
  Public WriteOnly Property LocationRoomIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
    Set(ByVal value As List(Of Int32))
      ' The column key stays the singular "LocationRoomId", the same key the scalar property uses,
      ' while description and parameterName carry the plural name, so the list is labelled and
      ' bound as its own parameter apart from any single value; the operator is passed with the
      ' list unchanged.
      SetFilter(TABLE_NAME, "LocationRoomId", DbType.Int32, value, arithOperator, description:="LocationRoomIds", parameterName:="LocationRoomIds")
    End Set
  End Property
  ''' <summary>
  ''' Code and description are filtered as separate string columns of the view; setting one does not
  ''' touch the other or the room Id.
  ''' </summary>
  Public Property LocationRoomCode(Optional ByVal arithOperator As String = "=") As String
    Get
      Return GetFilterValue(Of String)(TABLE_NAME, "LocationRoomCode", "")
    End Get
    Set(ByVal value As String)
      SetFilter(TABLE_NAME, "LocationRoomCode", DbType.AnsiString, value, arithOperator)
    End Set
  End Property
  Public Property LocationRoomDescription(Optional ByVal arithOperator As String = "=") As String
    Get
      Return GetFilterValue(Of String)(TABLE_NAME, "LocationRoomDescription", "")
    End Get
    Set(ByVal value As String)
      SetFilter(TABLE_NAME, "LocationRoomDescription", DbType.AnsiString, value, arithOperator)
    End Set
  End Property
  ''' <summary>
  ''' Row filters repeat the room pattern: an Int32 Id, a write-only list on the same Id key, then a
  ''' string code.
  ''' </summary>
  Public Property LocationRowId(Optional ByVal arithOperator As String = "=") As Int32
    Get
      Return GetFilterValue(Of Int32)(TABLE_NAME, "LocationRowId", 0)
    End Get
    Set(ByVal value As Int32)
      SetFilter(TABLE_NAME, "LocationRowId", DbType.Int32, value, arithOperator)
    End Set
  End Property
  Public WriteOnly Property LocationRowIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
    Set(ByVal value As List(Of Int32))
      ' Same shape as LocationRoomIds, with column "LocationRowId" and parameter and description
      ' "LocationRowIds".
      SetFilter(TABLE_NAME, "LocationRowId", DbType.Int32, value, arithOperator, description:="LocationRowIds", parameterName:="LocationRowIds")
    End Set
  End Property
  ''' <summary>
  ''' Unlike the room, the row has a code but no description filter.
  ''' </summary>
  Public Property LocationRowCode(Optional ByVal arithOperator As String = "=") As String
    Get
      Return GetFilterValue(Of String)(TABLE_NAME, "LocationRowCode", "")
    End Get
    Set(ByVal value As String)
      SetFilter(TABLE_NAME, "LocationRowCode", DbType.AnsiString, value, arithOperator)
    End Set
  End Property
  ''' <summary>
  ''' LocationColumn is a single Int32 filter with no list, code or description companion.
  ''' </summary>
  Public Property LocationColumn(Optional ByVal arithOperator As String = "=") As Int32
    Get
      Return GetFilterValue(Of Int32)(TABLE_NAME, "LocationColumn", 0)
    End Get
    Set(ByVal value As Int32)
      SetFilter(TABLE_NAME, "LocationColumn", DbType.Int32, value, arithOperator)
    End Set
  End Property
  ''' <summary>
  ''' The only Decimal filter in the class; the literal 0 passed as the fallback is widened to
  ''' Decimal to match the type argument.
  ''' </summary>
  Public Property PackQuantityTotal(Optional ByVal arithOperator As String = "=") As Decimal
    Get
      Return GetFilterValue(Of Decimal)(TABLE_NAME, "PackQuantityTotal", 0)
    End Get
    Set(ByVal value As Decimal)
      ' Tracing f.PackQuantityTotal(">") = 10.5D gives column "PackQuantityTotal", DbType.Decimal,
      ' value 10.5 and operator ">".
      SetFilter(TABLE_NAME, "PackQuantityTotal", DbType.Decimal, value, arithOperator)
    End Set
  End Property
  ''' <summary>
  ''' From here the Pack properties come in groups per lookup: an Int32 Id, a write-only Ids list on
  ''' the singular Id column, then Code and Description strings.
  ''' </summary>
  Public Property PackProductId(Optional ByVal arithOperator As String = "=") As Int32
    Get
      Return GetFilterValue(Of Int32)(TABLE_NAME, "PackProductId", 0)
    End Get
    Set(ByVal value As Int32)
      SetFilter(TABLE_NAME, "PackProductId", DbType.Int32, value, arithOperator)
    End Set
  End Property
  Public WriteOnly Property PackProductIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
    Set(ByVal value As List(Of Int32))
      ' As with every list setter, the column argument is the singular "PackProductId" while only
      ' the parameter name and description end in "Ids".
      SetFilter(TABLE_NAME, "PackProductId", DbType.Int32, value, arithOperator, description:="PackProductIds", parameterName:="PackProductIds")
    End Set
  End Property
  Public Property PackProductCode(Optional ByVal arithOperator As String = "=") As String
    Get
      Return GetFilterValue(Of String)(TABLE_NAME, "PackProductCode", "")
    End Get
    Set(ByVal value As String)
      SetFilter(TABLE_NAME, "PackProductCode", DbType.AnsiString, value, arithOperator)
    End Set
  End Property
  Public Property PackProductDescription(Optional ByVal arithOperator As String = "=") As String
    Get
      Return GetFilterValue(Of String)(TABLE_NAME, "PackProductDescription", "")
    End Get
    Set(ByVal value As String)
      SetFilter(TABLE_NAME, "PackProductDescription", DbType.AnsiString, value, arithOperator)
    End Set
  End Property
  ''' <summary>
  ''' A plain count column, so unlike the Id properties around it there is no list variant.
  ''' </summary>
  Public Property PackFruitPerPack(Optional ByVal arithOperator As String = "=") As Int32
    Get
      Return GetFilterValue(Of Int32)(TABLE_NAME, "PackFruitPerPack", 0)
    End Get
    Set(ByVal value As Int32)
      SetFilter(TABLE_NAME, "PackFruitPerPack", DbType.Int32, value, arithOperator)
    End Set
  End Property
  ''' <summary>
  ''' Variety follows the group pattern exactly; keep the four keys in step when renaming any one of
  ''' them.
  ''' </summary>
  Public Property PackVarietyId(Optional ByVal arithOperator As String = "=") As Int32
    Get
      Return GetFilterValue(Of Int32)(TABLE_NAME, "PackVarietyId", 0)
    End Get
    Set(ByVal value As Int32)
      SetFilter(TABLE_NAME, "PackVarietyId", DbType.Int32, value, arithOperator)
    End Set
  End Property
  Public WriteOnly Property PackVarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
    Set(ByVal value As List(Of Int32))
      ' Assigning a list here and a single value through PackVarietyId both name the column
      ' "PackVarietyId"; only the parameter name differs between the two calls.
      SetFilter(TABLE_NAME, "PackVarietyId", DbType.Int32, value, arithOperator, description:="PackVarietyIds", parameterName:="PackVarietyIds")
    End Set
  End Property
  Public Property PackVarietyCode(Optional ByVal arithOperator As String = "=") As String
    Get
      Return GetFilterValue(Of String)(TABLE_NAME, "PackVarietyCode", "")
    End Get
    Set(ByVal value As String)
      SetFilter(TABLE_NAME, "PackVarietyCode", DbType.AnsiString, value, arithOperator)
    End Set
  End Property
  Public Property PackVarietyDescription(Optional ByVal arithOperator As String = "=") As String
    Get
      Return GetFilterValue(Of String)(TABLE_NAME, "PackVarietyDescription", "")
    End Get
    Set(ByVal value As String)
      SetFilter(TABLE_NAME, "PackVarietyDescription", DbType.AnsiString, value, arithOperator)
    End Set
  End Property
  ''' <summary>
  ''' Grade group: Id, Ids list, Code, Description, keyed on "PackGradeId", "PackGradeCode" and
  ''' "PackGradeDescription".
  ''' </summary>
  Public Property PackGradeId(Optional ByVal arithOperator As String = "=") As Int32
    Get
      Return GetFilterValue(Of Int32)(TABLE_NAME, "PackGradeId", 0)
    End Get
    Set(ByVal value As Int32)
      SetFilter(TABLE_NAME, "PackGradeId", DbType.Int32, value, arithOperator)
    End Set
  End Property
  Public WriteOnly Property PackGradeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
    Set(ByVal value As List(Of Int32))
      SetFilter(TABLE_NAME, "PackGradeId", DbType.Int32, value, arithOperator, description:="PackGradeIds", parameterName:="PackGradeIds")
    End Set
  End Property
  Public Property PackGradeCode(Optional ByVal arithOperator As String = "=") As String
    Get
      Return GetFilterValue(Of String)(TABLE_NAME, "PackGradeCode", "")
    End Get
    Set(ByVal value As String)
      SetFilter(TABLE_NAME, "PackGradeCode", DbType.AnsiString, value, arithOperator)
    End Set
  End Property
  Public Property PackGradeDescription(Optional ByVal arithOperator As String = "=") As String
    Get
      Return GetFilterValue(Of String)(TABLE_NAME, "PackGradeDescription", "")
    End Get
    Set(ByVal value As String)
      SetFilter(TABLE_NAME, "PackGradeDescription", DbType.AnsiString, value, arithOperator)
    End Set
  End Property
  ''' <summary>
  ''' Produce group, same four-property shape as grade and variety.
  ''' </summary>
  Public Property PackProduceId(Optional ByVal arithOperator As String = "=") As Int32
    Get
      Return GetFilterValue(Of Int32)(TABLE_NAME, "PackProduceId", 0)
    End Get
    Set(ByVal value As Int32)
      SetFilter(TABLE_NAME, "PackProduceId", DbType.Int32, value, arithOperator)
    End Set
  End Property
  Public WriteOnly Property PackProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
    Set(ByVal value As List(Of Int32))
      SetFilter(TABLE_NAME, "PackProduceId", DbType.Int32, value, arithOperator, description:="PackProduceIds", parameterName:="PackProduceIds")
    End Set
  End Property
  Public Property PackProduceCode(Optional ByVal arithOperator As String = "=") As String
    Get
      Return GetFilterValue(Of String)(TABLE_NAME, "PackProduceCode", "")
    End Get
    Set(ByVal value As String)
      SetFilter(TABLE_NAME, "PackProduceCode", DbType.AnsiString, value, arithOperator)
    End Set
  End Property
  Public Property PackProduceDescription(Optional ByVal arithOperator As String = "=") As String
    Get
      Return GetFilterValue(Of String)(TABLE_NAME, "PackProduceDescription", "")
    End Get
    Set(ByVal value As String)
      SetFilter(TABLE_NAME, "PackProduceDescription", DbType.AnsiString, value, arithOperator)
    End Set
  End Property
  ''' <summary>
  ''' The handling unit group adds TypeCode and TypeDescription strings after the usual Id, Ids,
  ''' Code and Description.
  ''' </summary>
  Public Property PackHandlingUnitId(Optional ByVal arithOperator As String = "=") As Int32
    Get
      Return GetFilterValue(Of Int32)(TABLE_NAME, "PackHandlingUnitId", 0)
    End Get
    Set(ByVal value As Int32)
      SetFilter(TABLE_NAME, "PackHandlingUnitId", DbType.Int32, value, arithOperator)
    End Set
  End Property
  Public WriteOnly Property PackHandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
    Set(ByVal value As List(Of Int32))
      SetFilter(TABLE_NAME, "PackHandlingUnitId", DbType.Int32, value, arithOperator, description:="PackHandlingUnitIds", parameterName:="PackHandlingUnitIds")
    End Set
  End Property
  Public Property PackHandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
    Get
      Return GetFilterValue(Of String)(TABLE_NAME, "PackHandlingUnitCode", "")
    End Get
    Set(ByVal value As String)
      SetFilter(TABLE_NAME, "PackHandlingUnitCode", DbType.AnsiString, value, arithOperator)
    End Set
  End Property
  Public Property PackHandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
    Get
      Return GetFilterValue(Of String)(TABLE_NAME, "PackHandlingUnitDescription", "")
    End Get
    Set(ByVal value As String)
      SetFilter(TABLE_NAME, "PackHandlingUnitDescription", DbType.AnsiString, value, arithOperator)
    End Set
  End Property
  ''' <summary>
  ''' The type code and description are independent string filters; nothing in this class links them
  ''' to PackHandlingUnitId.
  ''' </summary>
  Public Property PackHandlingUnitTypeCode(Optional ByVal arithOperator As String = "=") As String
    Get
      Return GetFilterValue(Of String)(TABLE_NAME, "PackHandlingUnitTypeCode", "")
    End Get
    Set(ByVal value As String)
      SetFilter(TABLE_NAME, "PackHandlingUnitTypeCode", DbType.AnsiString, value, arithOperator)
    End Set
  End Property
  Public Property PackHandlingUnitTypeDescription(Optional ByVal arithOperator As String = "=") As String
    Get
      Return GetFilterValue(Of String)(TABLE_NAME, "PackHandlingUnitTypeDescription", "")
    End Get
    Set(ByVal value As String)
      SetFilter(TABLE_NAME, "PackHandlingUnitTypeDescription", DbType.AnsiString, value, arithOperator)
    End Set
  End Property
  ''' <summary>
  ''' Product size group, again Id, Ids list, Code and Description.
  ''' </summary>
  Public Property PackProductSizeId(Optional ByVal arithOperator As String = "=") As Int32
    Get
      Return GetFilterValue(Of Int32)(TABLE_NAME, "PackProductSizeId", 0)
    End Get
    Set(ByVal value As Int32)
      SetFilter(TABLE_NAME, "PackProductSizeId", DbType.Int32, value, arithOperator)
    End Set
  End Property
  Public WriteOnly Property PackProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
    Set(ByVal value As List(Of Int32))
      SetFilter(TABLE_NAME, "PackProductSizeId", DbType.Int32, value, arithOperator, description:="PackProductSizeIds", parameterName:="PackProductSizeIds")
    End Set
  End Property
  Public Property PackProductSizeCode(Optional ByVal arithOperator As String = "=") As String
    Get
      Return GetFilterValue(Of String)(TABLE_NAME, "PackProductSizeCode", "")
    End Get
    Set(ByVal value As String)
      SetFilter(TABLE_NAME, "PackProductSizeCode", DbType.AnsiString, value, arithOperator)
    End Set
  End Property
  Public Property PackProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
    Get
      Return GetFilterValue(Of String)(TABLE_NAME, "PackProductSizeDescription", "")
    End Get
    Set(ByVal value As String)
      SetFilter(TABLE_NAME, "PackProductSizeDescription", DbType.AnsiString, value, arithOperator)
    End Set
  End Property
  ''' <summary>
  ''' Product colour group; its keys use the spelling "Colour", which must match the view's column
  ''' names as written.
  ''' </summary>
  Public Property PackProductColourId(Optional ByVal arithOperator As String = "=") As Int32
    Get
      Return GetFilterValue(Of Int32)(TABLE_NAME, "PackProductColourId", 0)
    End Get
    Set(ByVal value As Int32)
      SetFilter(TABLE_NAME, "PackProductColourId", DbType.Int32, value, arithOperator)
    End Set
  End Property
  Public WriteOnly Property PackProductColourIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
    Set(ByVal value As List(Of Int32))
      SetFilter(TABLE_NAME, "PackProductColourId", DbType.Int32, value, arithOperator, description:="PackProductColourIds", parameterName:="PackProductColourIds")
    End Set
  End Property
  Public Property PackProductColourCode(Optional ByVal arithOperator As String = "=") As String
    Get
      Return GetFilterValue(Of String)(TABLE_NAME, "PackProductColourCode", "")
    End Get
    Set(ByVal value As String)
      SetFilter(TABLE_NAME, "PackProductColourCode", DbType.AnsiString, value, arithOperator)
    End Set
  End Property
  Public Property PackProductColourDescription(Optional ByVal arithOperator As String = "=") As String
    Get
      Return GetFilterValue(Of String)(TABLE_NAME, "PackProductColourDescription", "")
    End Get
    Set(ByVal value As String)
      SetFilter(TABLE_NAME, "PackProductColourDescription", DbType.AnsiString, value, arithOperator)
    End Set
  End Property
  ''' <summary>
  ''' Brand group, same four-property pattern.
  ''' </summary>
  Public Property PackBrandId(Optional ByVal arithOperator As String = "=") As Int32
    Get
      Return GetFilterValue(Of Int32)(TABLE_NAME, "PackBrandId", 0)
    End Get
    Set(ByVal value As Int32)
      SetFilter(TABLE_NAME, "PackBrandId", DbType.Int32, value, arithOperator)
    End Set
  End Property
  Public WriteOnly Property PackBrandIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
    Set(ByVal value As List(Of Int32))
      SetFilter(TABLE_NAME, "PackBrandId", DbType.Int32, value, arithOperator, description:="PackBrandIds", parameterName:="PackBrandIds")
    End Set
  End Property
  Public Property PackBrandCode(Optional ByVal arithOperator As String = "=") As String
    Get
      Return GetFilterValue(Of String)(TABLE_NAME, "PackBrandCode", "")
    End Get
    Set(ByVal value As String)
      SetFilter(TABLE_NAME, "PackBrandCode", DbType.AnsiString, value, arithOperator)
    End Set
  End Property
  Public Property PackBrandDescription(Optional ByVal arithOperator As String = "=") As String
    Get
      Return GetFilterValue(Of String)(TABLE_NAME, "PackBrandDescription", "")
    End Get
    Set(ByVal value As String)
      SetFilter(TABLE_NAME, "PackBrandDescription", DbType.AnsiString, value, arithOperator)
    End Set
  End Property
  ''' <summary>
  ''' Country of origin group, same pattern; its Id getter also falls back to 0.
  ''' </summary>
  Public Property PackCountryOfOriginId(Optional ByVal arithOperator As String = "=") As Int32
    Get
      Return GetFilterValue(Of Int32)(TABLE_NAME, "PackCountryOfOriginId", 0)
    End Get
    Set(ByVal value As Int32)
      SetFilter(TABLE_NAME, "PackCountryOfOriginId", DbType.Int32, value, arithOperator)
    End Set
  End Property
  Public WriteOnly Property PackCountryOfOriginIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
    Set(ByVal value As List(Of Int32))
      SetFilter(TABLE_NAME, "PackCountryOfOriginId", DbType.Int32, value, arithOperator, description:="PackCountryOfOriginIds", parameterName:="PackCountryOfOriginIds")
    End Set
  End Property
  Public Property PackCountryOfOriginCode(Optional ByVal arithOperator As String = "=") As String
    Get
      Return GetFilterValue(Of String)(TABLE_NAME, "PackCountryOfOriginCode", "")
    End Get
    Set(ByVal value As String)
      SetFilter(TABLE_NAME, "PackCountryOfOriginCode", DbType.AnsiString, value, arithOperator)
    End Set
  End Property
  Public Property PackCountryOfOriginDescription(Optional ByVal arithOperator As String = "=") As String
    Get
      Return GetFilterValue(Of String)(TABLE_NAME, "PackCountryOfOriginDescription", "")
    End Get
    Set(ByVal value As String)
      SetFilter(TABLE_NAME, "PackCountryOfOriginDescription", DbType.AnsiString, value, arithOperator)
    End Set
  End Property
  ''' <summary>
  ''' Product group, last of the Pack groups; its Description property follows below.
  ''' </summary>
  Public Property PackProductGroupId(Optional ByVal arithOperator As String = "=") As Int32
    Get
      Return GetFilterValue(Of Int32)(TABLE_NAME, "PackProductGroupId", 0)
    End Get
    Set(ByVal value As Int32)
      SetFilter(TABLE_NAME, "PackProductGroupId", DbType.Int32, value, arithOperator)
    End Set
  End Property
  Public WriteOnly Property PackProductGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
    Set(ByVal value As List(Of Int32))
      SetFilter(TABLE_NAME, "PackProductGroupId", DbType.Int32, value, arithOperator, description:="PackProductGroupIds", parameterName:="PackProductGroupIds")
    End Set
  End Property
  ''' <summary>
  ''' Filters on the group's code column; passing "" sets a filter with an empty value rather than
  ''' clearing one, as far as this setter is concerned, since it forwards the value unchanged.
  ''' </summary>
  Public Property PackProductGroupCode(Optional ByVal arithOperator As String = "=") As String
    Get
      Return GetFilterValue(Of String)(TABLE_NAME, "PackProductGroupCode", "")
    End Get
    Set(ByVal value As String)
      SetFilter(TABLE_NAME, "PackProductGroupCode", DbType.AnsiString, value, arithOperator)
    End Set
  End Property
  ''' <summary>
  ''' The getter reads the value stored under the "PackProductGroupDescription" key. Passing
  ''' an operator makes no difference to what is returned.
  ''' </summary>
  Public Property PackProductGroupDescription(Optional ByVal arithOperator As String = "=") As String
    Get
      Return GetFilterValue(Of String)(TABLE_NAME, "PackProductGroupDescription", "")
    End Get
    Set(value As String)
    	' Names the table constant through its owning class, vw_PalletReportServerMode.TABLE_NAME,
    	' where the other setters leave it unqualified; otherwise it sends the same AnsiString
    	' type and the given operator as every string setter.
    	SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PackProductGroupDescription", DbType.AnsiString, value, arithOperator)
    End Set
  End Property
#End Region

  End Class
#End Region

End Class
