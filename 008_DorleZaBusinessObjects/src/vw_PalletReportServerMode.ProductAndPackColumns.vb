' Maps the product, pack, location, supplier, price and date columns of a pallet report view onto
' the properties of one partial class through LINQ to SQL Column attributes. Each property is
' backed by the private field named in its Storage argument. When LINQ to SQL reads a row it
' writes those fields directly, and each getter just returns its field. The setters are reached
' only from calling code, and each assigns after an inequality test suited to its type: ordinal
' String.Equals for text, and = for Integer, Boolean, Decimal and Date. Most attributes come as an
' Id, Code and Description trio, often repeated under a Pack prefix, and no property reads or
' updates any other, so every value is whatever the row or the last assignment left.
Partial Public Class vw_PalletReportServerMode

#Region "Columns"

    ''' <summary>
    ''' No column here is marked IsPrimaryKey, so LINQ to SQL neither tracks identity for this type
    ''' nor accepts inserts, updates or deletes through it; each query returns fresh instances, and
    ''' a setter call changes only that in-memory copy.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_BrandCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)>
    Public Property BrandCode() As String
        Get
            ' Row materialisation fills _BrandCode directly because the attribute names it as
            ' Storage. The value returned here is therefore exactly the view's text, and the
            ' setter below plays no part in loading a row.
            Return Me._BrandCode
        End Get
        Set(value As String)
            ' The shared String.Equals overload accepts Nothing on either side and compares
            ' ordinally, so "ABC" and "abc" count as different and the field is overwritten.
            If (String.Equals(Me._BrandCode, value) = False) Then
                ' This runs only when calling code assigns. The setter does nothing besides this
                ' write, so skipping an equal value changes nothing observable. Nothing is
                ' accepted and stored here even though the column is mapped CanBeNull:=False.
                Me._BrandCode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Descriptions come from varchar(50) NOT NULL, so the view always gives a string of at most 50
    ''' characters; the setter neither trims nor truncates, so a longer value set in code stays in
    ''' memory as given.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_BrandDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property BrandDescription() As String
        Get
            Return Me._BrandDescription
        End Get
        Set(value As String)
            ' SQL Server treats "Red" and "Red " as equal in varchar comparisons by ignoring
            ' trailing spaces, but String.Equals does not. Assigning "Red " over "Red" therefore
            ' replaces the field, and later in-memory comparisons see two different descriptions.
            If (String.Equals(Me._BrandDescription, value) = False) Then
                Me._BrandDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' This int NOT NULL column maps to a non-nullable Integer. If the view ever returns NULL here,
    ''' materialisation throws instead of yielding 0; making it optional means changing both the
    ''' type to Integer? and CanBeNull.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PickingMethodId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property PickingMethodId() As Integer
        Get
            Return Me._PickingMethodId
        End Get
        Set(value As Integer)
            ' For Integer the test is plain inequality: with 4 held, assigning 4 is skipped and
            ' assigning 0 writes 0. No range is enforced, so a zero or negative Id set in code is
            ' kept as given.
            If ((Me._PickingMethodId = value) = False) Then
                Me._PickingMethodId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Picking method codes allow 15 characters, while most codes here allow 10, so a layout sized
    ''' for the 10-character codes needs more room for this one.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PickingMethodCode", DbType:="varchar(15) NOT NULL", CanBeNull:=False)>
    Public Property PickingMethodCode() As String
        Get
            Return Me._PickingMethodCode
        End Get
        Set(value As String)
            If (String.Equals(Me._PickingMethodCode, value) = False) Then
                Me._PickingMethodCode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Code and description arrive as separate columns. Assigning a new PickingMethodCode does not
    ''' refresh this description, so after an in-memory edit the pair can name different picking
    ''' methods.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PickingMethodDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PickingMethodDescription() As String
        Get
            Return Me._PickingMethodDescription
        End Get
        Set(value As String)
            If (String.Equals(Me._PickingMethodDescription, value) = False) Then
                Me._PickingMethodDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' A bit column: 1 reads as True and 0 as False. Because it is NOT NULL, there is no third
    ''' state for unknown.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_InwardsProduct", DbType:="bit NOT NULL", CanBeNull:=False)>
    Public Property InwardsProduct() As Boolean
        Get
            Return Me._InwardsProduct
        End Get
        Set(value As Boolean)
            ' This is a plain Boolean comparison with no third value. Code that needs to mark the
            ' flag as not yet known has to keep that state outside this property.
            If ((Me._InwardsProduct = value) = False) Then
                Me._InwardsProduct = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' FruitPerPack and PackFruitPerPack at 358 are separate columns of the view, and nothing in
    ''' this class keeps them equal, so a report must choose one of them deliberately.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FruitPerPack", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property FruitPerPack() As Integer
        Get
            Return Me._FruitPerPack
        End Get
        Set(value As Integer)
            ' Nothing here rejects zero or negative counts. With 0 held, the integer division
            ' Total \ FruitPerPack throws DivideByZeroException, while Total / FruitPerPack gives
            ' Double.PositiveInfinity for a positive total, so callers must test for 0 first.
            If ((Me._FruitPerPack = value) = False) Then
                Me._FruitPerPack = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The unprefixed origin columns and the Pack-prefixed set starting at PackCountryOfOriginId
    ''' are loaded independently; one row can carry different values in each set.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CountryOfOriginId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property CountryOfOriginId() As Integer
        Get
            Return Me._CountryOfOriginId
        End Get
        Set(value As Integer)
            ' Changing the Id alone leaves CountryOfOriginCode and CountryOfOriginDescription as
            ' they were. Nothing here looks the codes up again, so the three can disagree after an
            ' in-memory edit.
            If ((Me._CountryOfOriginId = value) = False) Then
                Me._CountryOfOriginId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' varchar(10) limits what the view can return to ten characters, but the setter checks no
    ''' length. A caller can therefore hold a longer code here than any row of the view could
    ''' contain.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CountryOfOriginCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)>
    Public Property CountryOfOriginCode() As String
        Get
            Return Me._CountryOfOriginCode
        End Get
        Set(value As String)
            If (String.Equals(Me._CountryOfOriginCode, value) = False) Then
                Me._CountryOfOriginCode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' varchar holds text in the server's single-byte code page, so every description loaded from
    ''' the view fits that code page. The setter, by contrast, accepts any Unicode string assigned
    ''' in code.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CountryOfOriginDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property CountryOfOriginDescription() As String
        Get
            Return Me._CountryOfOriginDescription
        End Get
        Set(value As String)
            If (String.Equals(Me._CountryOfOriginDescription, value) = False) Then
                Me._CountryOfOriginDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The name stands with "ID" in capitals, unlike most Id properties here; since the property
    ''' name is also the column name, changing its casing touches the mapping as well as every
    ''' caller.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProductGroupID", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property ProductGroupID() As Integer
        Get
            Return Me._ProductGroupID
        End Get
        Set(value As Integer)
            If ((Me._ProductGroupID = value) = False) Then
                Me._ProductGroupID = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' String.Equals in the setter is case-sensitive, so "ap" and "AP" are different values in
    ''' memory. A LINQ to SQL filter on this column is evaluated on the server under the column's
    ''' collation, where the same two values may match.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProductGroupCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)>
    Public Property ProductGroupCode() As String
        Get
            Return Me._ProductGroupCode
        End Get
        Set(value As String)
            If (String.Equals(Me._ProductGroupCode, value) = False) Then
                Me._ProductGroupCode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' As a NOT NULL column, every loaded row carries a string here. A report that shows a
    ''' placeholder for a missing group should test for an empty or blank string rather than for
    ''' Nothing, unless code has assigned Nothing itself.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProductGroupDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property ProductGroupDescription() As String
        Get
            Return Me._ProductGroupDescription
        End Get
        Set(value As String)
            If (String.Equals(Me._ProductGroupDescription, value) = False) Then
                Me._ProductGroupDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The unprefixed item brand and PackItemBrandId at 718 are separate columns with no link
    ''' enforced here.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ItemBrandID", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property ItemBrandID() As Integer
        Get
            Return Me._ItemBrandID
        End Get
        Set(value As Integer)
            If ((Me._ItemBrandID = value) = False) Then
                Me._ItemBrandID = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Codes and Ids come from separate columns, so sorting by ItemBrandCode and sorting by
    ''' ItemBrandID can give different orders. For example, Id 2 with code "ZZ" comes after Id 9
    ''' with code "AA" when sorted by code, but before it when sorted by Id.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ItemBrandCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)>
    Public Property ItemBrandCode() As String
        Get
            Return Me._ItemBrandCode
        End Get
        Set(value As String)
            If (String.Equals(Me._ItemBrandCode, value) = False) Then
                Me._ItemBrandCode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Descriptions here are 50 characters wide. A fixed-width export that pads to 50 characters
    ''' fits every value loaded from the view, but not necessarily one assigned in code, since the
    ''' setter checks no length.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ItemBrandDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property ItemBrandDescription() As String
        Get
            Return Me._ItemBrandDescription
        End Get
        Set(value As String)
            If (String.Equals(Me._ItemBrandDescription, value) = False) Then
                Me._ItemBrandDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' PLU is held as text, so comparison is by character: "04011" and "4011" are different values,
    ''' and a text sort puts "10" before "9".
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FruitLabelPLU", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property FruitLabelPLU() As String
        Get
            Return Me._FruitLabelPLU
        End Get
        Set(value As String)
            ' Leading zeros survive because the value is never parsed. Converting with CInt before
            ' comparing would turn "04011" and "4011" into the same 4011, and CInt throws
            ' InvalidCastException for a PLU that holds letters.
            If (String.Equals(Me._FruitLabelPLU, value) = False) Then
                Me._FruitLabelPLU = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The fruit label code is ten characters, while the PLU beside it may reach 50. A display
    ''' sized for this code is too narrow for the PLU.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FruitLabelCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)>
    Public Property FruitLabelCode() As String
        Get
            Return Me._FruitLabelCode
        End Get
        Set(value As String)
            If (String.Equals(Me._FruitLabelCode, value) = False) Then
                Me._FruitLabelCode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' String.Equals returns False when one side is Nothing. With "" held, assigning Nothing
    ''' therefore writes Nothing, and a later .Length on the getter's result throws
    ''' NullReferenceException.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FruitLabelDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property FruitLabelDescription() As String
        Get
            Return Me._FruitLabelDescription
        End Get
        Set(value As String)
            If (String.Equals(Me._FruitLabelDescription, value) = False) Then
                Me._FruitLabelDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Room, row code and column are separate fields. Each of them is NOT NULL, so every row
    ''' carries all three.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LocationRoomId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property LocationRoomId() As Integer
        Get
            Return Me._LocationRoomId
        End Get
        Set(value As Integer)
            ' Room, row and column are set independently. Changing a location in memory means
            ' assigning each of LocationRoomId, LocationRowId and LocationColumn, because none of
            ' these setters updates the others.
            If ((Me._LocationRoomId = value) = False) Then
                Me._LocationRoomId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The room code and LocationRoomId are both loaded from the row. A grouping built on the code
    ''' merges any rooms that share a code, while one built on the Id keeps them apart.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LocationRoomCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)>
    Public Property LocationRoomCode() As String
        Get
            Return Me._LocationRoomCode
        End Get
        Set(value As String)
            If (String.Equals(Me._LocationRoomCode, value) = False) Then
                Me._LocationRoomCode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Building a display string such as LocationRoomCode &amp; "-" &amp; LocationRowCode &amp; "-"
    ''' &amp; LocationColumn converts the Integer column to text without padding. With codes "C1"
    ''' and "R3", column 9 prints as "C1-R3-9" and column 10 as "C1-R3-10", so the strings have
    ''' different widths.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LocationRoomDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property LocationRoomDescription() As String
        Get
            Return Me._LocationRoomDescription
        End Get
        Set(value As String)
            If (String.Equals(Me._LocationRoomDescription, value) = False) Then
                Me._LocationRoomDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' A location row is identified both by this Id and by LocationRowCode. Joining on the Id
    ''' compares integers exactly, whereas joining on the code brings in text rules such as case and
    ''' trailing-space handling.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LocationRowId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property LocationRowId() As Integer
        Get
            Return Me._LocationRowId
        End Get
        Set(value As Integer)
            If ((Me._LocationRowId = value) = False) Then
                Me._LocationRowId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' LocationRowCode is text, so ordering by it is by string: row "10" sorts before row "9".
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LocationRowCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)>
    Public Property LocationRowCode() As String
        Get
            Return Me._LocationRowCode
        End Get
        Set(value As String)
            If (String.Equals(Me._LocationRowCode, value) = False) Then
                Me._LocationRowCode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' LocationColumn is an int, so it orders numerically (9 before 10), unlike the row code at
    ''' 286; sorting on both mixes the two orders.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LocationColumn", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property LocationColumn() As Integer
        Get
            Return Me._LocationColumn
        End Get
        Set(value As Integer)
            ' There is no bounds check, so a column of 0 or -1 assigned in code is stored. A grid
            ' that indexes cells by LocationColumn must validate the value before using it as an
            ' index.
            If ((Me._LocationColumn = value) = False) Then
                Me._LocationColumn = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Decimal = compares numeric value, so assigning 12.50 while 12.5 is held counts as no change,
    ''' and the held value keeps its single decimal place when formatted.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackQuantityTotal", DbType:="decimal NOT NULL", CanBeNull:=False)>
    Public Property PackQuantityTotal() As Decimal
        Get
            Return Me._PackQuantityTotal
        End Get
        Set(value As Decimal)
            ' Decimal arithmetic on this total stays exact in base 10, so summing 0.1 ten times
            ' gives exactly 1.0, which Double would not. A result larger than Decimal.MaxValue
            ' throws OverflowException rather than wrapping.
            If ((Me._PackQuantityTotal = value) = False) Then
                Me._PackQuantityTotal = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackProductId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property PackProductId() As Integer
        Get
            Return Me._PackProductId
        End Get
        Set(value As Integer)
            If ((Me._PackProductId = value) = False) Then
                Me._PackProductId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Pack product code allows 50 characters and its description 100, wider than the other code
    ''' and description pairs in this record.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackProductCode", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackProductCode() As String
        Get
            Return Me._PackProductCode
        End Get
        Set(value As String)
            If (String.Equals(Me._PackProductCode, value) = False) Then
                Me._PackProductCode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' At up to 100 characters, this description can exceed a 50-character field. A layout that
    ''' assumes the usual description width has to truncate or wrap it.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackProductDescription", DbType:="varchar(100) NOT NULL", CanBeNull:=False)>
    Public Property PackProductDescription() As String
        Get
            Return Me._PackProductDescription
        End Get
        Set(value As String)
            If (String.Equals(Me._PackProductDescription, value) = False) Then
                Me._PackProductDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Multiplying this Integer by an Integer pack count yields an Integer, and VB checks overflow
    ''' by default. For example, 100000 packs of 30000 fruit exceeds Integer.MaxValue and throws
    ''' OverflowException, so widen to Long first for large totals.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackFruitPerPack", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property PackFruitPerPack() As Integer
        Get
            Return Me._PackFruitPerPack
        End Get
        Set(value As Integer)
            If ((Me._PackFruitPerPack = value) = False) Then
                Me._PackFruitPerPack = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Pack variety is separate from the planting variety at PackPlantingVarietyCode; one row can
    ''' carry a different value in each.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackVarietyId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property PackVarietyId() As Integer
        Get
            Return Me._PackVarietyId
        End Get
        Set(value As Integer)
            If ((Me._PackVarietyId = value) = False) Then
                Me._PackVarietyId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' PackVarietyCode and PackPlantingVarietyCode are both ten-character codes. Comparing them in
    ''' memory is ordinal, so two codes that differ only in case are reported as a mismatch.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackVarietyCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)>
    Public Property PackVarietyCode() As String
        Get
            Return Me._PackVarietyCode
        End Get
        Set(value As String)
            If (String.Equals(Me._PackVarietyCode, value) = False) Then
                Me._PackVarietyCode = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackVarietyDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackVarietyDescription() As String
        Get
            Return Me._PackVarietyDescription
        End Get
        Set(value As String)
            If (String.Equals(Me._PackVarietyDescription, value) = False) Then
                Me._PackVarietyDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Grade, produce, handling unit, size, colour, brand, origin, product group and item brand
    ''' each follow the Id, Code, Description pattern under the Pack prefix. Within any one trio,
    ''' the three values come only from the view and are never checked against each other here.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackGradeId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property PackGradeId() As Integer
        Get
            Return Me._PackGradeId
        End Get
        Set(value As Integer)
            If ((Me._PackGradeId = value) = False) Then
                Me._PackGradeId = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackGradeCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)>
    Public Property PackGradeCode() As String
        Get
            Return Me._PackGradeCode
        End Get
        Set(value As String)
            If (String.Equals(Me._PackGradeCode, value) = False) Then
                Me._PackGradeCode = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackGradeDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackGradeDescription() As String
        Get
            Return Me._PackGradeDescription
        End Get
        Set(value As String)
            If (String.Equals(Me._PackGradeDescription, value) = False) Then
                Me._PackGradeDescription = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackProduceId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property PackProduceId() As Integer
        Get
            Return Me._PackProduceId
        End Get
        Set(value As Integer)
            If ((Me._PackProduceId = value) = False) Then
                Me._PackProduceId = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackProduceCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)>
    Public Property PackProduceCode() As String
        Get
            Return Me._PackProduceCode
        End Get
        Set(value As String)
            If (String.Equals(Me._PackProduceCode, value) = False) Then
                Me._PackProduceCode = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackProduceDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackProduceDescription() As String
        Get
            Return Me._PackProduceDescription
        End Get
        Set(value As String)
            If (String.Equals(Me._PackProduceDescription, value) = False) Then
                Me._PackProduceDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The handling unit is described by this Id, a 20-character code and a description, and
    ''' separately by its type code. Because the type has no Id here, changing the unit in memory
    ''' does not change PackHandlingUnitTypeCode.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackHandlingUnitId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property PackHandlingUnitId() As Integer
        Get
            Return Me._PackHandlingUnitId
        End Get
        Set(value As Integer)
            If ((Me._PackHandlingUnitId = value) = False) Then
                Me._PackHandlingUnitId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Handling unit codes allow 20 characters, twice the usual code width here.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackHandlingUnitCode", DbType:="varchar(20) NOT NULL", CanBeNull:=False)>
    Public Property PackHandlingUnitCode() As String
        Get
            Return Me._PackHandlingUnitCode
        End Get
        Set(value As String)
            If (String.Equals(Me._PackHandlingUnitCode, value) = False) Then
                Me._PackHandlingUnitCode = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackHandlingUnitDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackHandlingUnitDescription() As String
        Get
            Return Me._PackHandlingUnitDescription
        End Get
        Set(value As String)
            If (String.Equals(Me._PackHandlingUnitDescription, value) = False) Then
                Me._PackHandlingUnitDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The handling unit type has a code and a description but no Id column, so grouping by type
    ''' has to use this code.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackHandlingUnitTypeCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)>
    Public Property PackHandlingUnitTypeCode() As String
        Get
            Return Me._PackHandlingUnitTypeCode
        End Get
        Set(value As String)
            If (String.Equals(Me._PackHandlingUnitTypeCode, value) = False) Then
                Me._PackHandlingUnitTypeCode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' This value is loaded alongside PackHandlingUnitTypeCode and can repeat across many handling
    ''' units. Grouping by description merges any types that happen to share the same text.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackHandlingUnitTypeDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackHandlingUnitTypeDescription() As String
        Get
            Return Me._PackHandlingUnitTypeDescription
        End Get
        Set(value As String)
            If (String.Equals(Me._PackHandlingUnitTypeDescription, value) = False) Then
                Me._PackHandlingUnitTypeDescription = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackProductSizeId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property PackProductSizeId() As Integer
        Get
            Return Me._PackProductSizeId
        End Get
        Set(value As Integer)
            If ((Me._PackProductSizeId = value) = False) Then
                Me._PackProductSizeId = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackProductSizeCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)>
    Public Property PackProductSizeCode() As String
        Get
            Return Me._PackProductSizeCode
        End Get
        Set(value As String)
            If (String.Equals(Me._PackProductSizeCode, value) = False) Then
                Me._PackProductSizeCode = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackProductSizeDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackProductSizeDescription() As String
        Get
            Return Me._PackProductSizeDescription
        End Get
        Set(value As String)
            If (String.Equals(Me._PackProductSizeDescription, value) = False) Then
                Me._PackProductSizeDescription = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackProductColourId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property PackProductColourId() As Integer
        Get
            Return Me._PackProductColourId
        End Get
        Set(value As Integer)
            If ((Me._PackProductColourId = value) = False) Then
                Me._PackProductColourId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Colour codes allow 15 characters, unlike the 10-character size code above.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackProductColourCode", DbType:="varchar(15) NOT NULL", CanBeNull:=False)>
    Public Property PackProductColourCode() As String
        Get
            Return Me._PackProductColourCode
        End Get
        Set(value As String)
            If (String.Equals(Me._PackProductColourCode, value) = False) Then
                Me._PackProductColourCode = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackProductColourDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackProductColourDescription() As String
        Get
            Return Me._PackProductColourDescription
        End Get
        Set(value As String)
            If (String.Equals(Me._PackProductColourDescription, value) = False) Then
                Me._PackProductColourDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' BrandCode and BrandDescription near the top of this region have no Id beside them, unlike
    ''' this Pack-prefixed brand. Of the two brand sets in this region, only the pack brand offers
    ''' an integer key.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackBrandId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property PackBrandId() As Integer
        Get
            Return Me._PackBrandId
        End Get
        Set(value As Integer)
            If ((Me._PackBrandId = value) = False) Then
                Me._PackBrandId = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackBrandCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)>
    Public Property PackBrandCode() As String
        Get
            Return Me._PackBrandCode
        End Get
        Set(value As String)
            If (String.Equals(Me._PackBrandCode, value) = False) Then
                Me._PackBrandCode = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackBrandDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackBrandDescription() As String
        Get
            Return Me._PackBrandDescription
        End Get
        Set(value As String)
            If (String.Equals(Me._PackBrandDescription, value) = False) Then
                Me._PackBrandDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The Pack-prefixed origin set is independent of CountryOfOriginId at 94; nothing here
    ''' reconciles the two.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackCountryOfOriginId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property PackCountryOfOriginId() As Integer
        Get
            Return Me._PackCountryOfOriginId
        End Get
        Set(value As Integer)
            If ((Me._PackCountryOfOriginId = value) = False) Then
                Me._PackCountryOfOriginId = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackCountryOfOriginCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)>
    Public Property PackCountryOfOriginCode() As String
        Get
            Return Me._PackCountryOfOriginCode
        End Get
        Set(value As String)
            If (String.Equals(Me._PackCountryOfOriginCode, value) = False) Then
                Me._PackCountryOfOriginCode = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackCountryOfOriginDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackCountryOfOriginDescription() As String
        Get
            Return Me._PackCountryOfOriginDescription
        End Get
        Set(value As String)
            If (String.Equals(Me._PackCountryOfOriginDescription, value) = False) Then
                Me._PackCountryOfOriginDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' This property is spelled with "Id", while the unprefixed ProductGroupID uses "ID". VB
    ''' identifiers ignore the difference, but reflection's GetProperty matches case by default, so
    ''' a lookup by name string must use the exact spelling.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackProductGroupId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property PackProductGroupId() As Integer
        Get
            Return Me._PackProductGroupId
        End Get
        Set(value As Integer)
            If ((Me._PackProductGroupId = value) = False) Then
                Me._PackProductGroupId = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackProductGroupCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)>
    Public Property PackProductGroupCode() As String
        Get
            Return Me._PackProductGroupCode
        End Get
        Set(value As String)
            If (String.Equals(Me._PackProductGroupCode, value) = False) Then
                Me._PackProductGroupCode = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackProductGroupDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackProductGroupDescription() As String
        Get
            Return Me._PackProductGroupDescription
        End Get
        Set(value As String)
            If (String.Equals(Me._PackProductGroupDescription, value) = False) Then
                Me._PackProductGroupDescription = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackItemBrandId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property PackItemBrandId() As Integer
        Get
            Return Me._PackItemBrandId
        End Get
        Set(value As Integer)
            If ((Me._PackItemBrandId = value) = False) Then
                Me._PackItemBrandId = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackItemBrandCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)>
    Public Property PackItemBrandCode() As String
        Get
            Return Me._PackItemBrandCode
        End Get
        Set(value As String)
            If (String.Equals(Me._PackItemBrandCode, value) = False) Then
                Me._PackItemBrandCode = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackItemBrandDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackItemBrandDescription() As String
        Get
            Return Me._PackItemBrandDescription
        End Get
        Set(value As String)
            If (String.Equals(Me._PackItemBrandDescription, value) = False) Then
                Me._PackItemBrandDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Text like FruitLabelPLU at 202, so "04011" and "4011" do not match.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackFruitLabelPLU", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackFruitLabelPLU() As String
        Get
            Return Me._PackFruitLabelPLU
        End Get
        Set(value As String)
            If (String.Equals(Me._PackFruitLabelPLU, value) = False) Then
                Me._PackFruitLabelPLU = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The pack fruit label set has a PLU, a Code and a Description but no Id, as does the
    ''' unprefixed fruit label set. Joining the two sets therefore has to go through text values,
    ''' with the ordinal and collation rules that text comparison brings.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackFruitLabelCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)>
    Public Property PackFruitLabelCode() As String
        Get
            Return Me._PackFruitLabelCode
        End Get
        Set(value As String)
            If (String.Equals(Me._PackFruitLabelCode, value) = False) Then
                Me._PackFruitLabelCode = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackFruitLabelDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackFruitLabelDescription() As String
        Get
            Return Me._PackFruitLabelDescription
        End Get
        Set(value As String)
            If (String.Equals(Me._PackFruitLabelDescription, value) = False) Then
                Me._PackFruitLabelDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' DefaultSalesPrice, PackingCost and ProductDefaultValue are independent columns; none is
    ''' derived from another in this class.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DefaultSalesPrice", DbType:="decimal NOT NULL", CanBeNull:=False)>
    Public Property DefaultSalesPrice() As Decimal
        Get
            Return Me._DefaultSalesPrice
        End Get
        Set(value As Decimal)
            If ((Me._DefaultSalesPrice = value) = False) Then
                Me._DefaultSalesPrice = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' A bare decimal DbType means decimal(18,0) in SQL Server. If this mapping is used to create a
    ''' table through DataContext.CreateDatabase, a cost such as 12.75 would be stored rounded to
    ''' 13.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackingCost", DbType:="decimal NOT NULL", CanBeNull:=False)>
    Public Property PackingCost() As Decimal
        Get
            Return Me._PackingCost
        End Get
        Set(value As Decimal)
            If ((Me._PackingCost = value) = False) Then
                Me._PackingCost = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' A margin such as DefaultSalesPrice - PackingCost is computed by the caller in Decimal and
    ''' can come out negative. No setter here rejects a cost that is above the price.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ProductDefaultValue", DbType:="decimal NOT NULL", CanBeNull:=False)>
    Public Property ProductDefaultValue() As Decimal
        Get
            Return Me._ProductDefaultValue
        End Get
        Set(value As Decimal)
            If ((Me._ProductDefaultValue = value) = False) Then
                Me._ProductDefaultValue = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Batch has an int Id and a text code of up to 50 characters; the code sorts as text, so "B10"
    ''' comes before "B9".
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackBatchId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property PackBatchId() As Integer
        Get
            Return Me._PackBatchId
        End Get
        Set(value As Integer)
            If ((Me._PackBatchId = value) = False) Then
                Me._PackBatchId = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackBatchCode", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackBatchCode() As String
        Get
            Return Me._PackBatchCode
        End Get
        Set(value As String)
            If (String.Equals(Me._PackBatchCode, value) = False) Then
                Me._PackBatchCode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Planting Id and code, like the batch pair above, are NOT NULL, so every pallet row carries a
    ''' planting.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackPlantingId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property PackPlantingId() As Integer
        Get
            Return Me._PackPlantingId
        End Get
        Set(value As Integer)
            If ((Me._PackPlantingId = value) = False) Then
                Me._PackPlantingId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Planting and batch codes share the 50-character width. A combined label such as
    ''' PackBatchCode &amp; "/" &amp; PackPlantingCode can therefore reach 101 characters.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackPlantingCode", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackPlantingCode() As String
        Get
            Return Me._PackPlantingCode
        End Get
        Set(value As String)
            If (String.Equals(Me._PackPlantingCode, value) = False) Then
                Me._PackPlantingCode = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The supplier module and the supplier are separate Id, Code and Description sets. Changing
    ''' PackSupplierId does not change this module, so code that reassigns a supplier must set both
    ''' when they are meant to match.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackSupplierModuleId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property PackSupplierModuleId() As Integer
        Get
            Return Me._PackSupplierModuleId
        End Get
        Set(value As Integer)
            If ((Me._PackSupplierModuleId = value) = False) Then
                Me._PackSupplierModuleId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Supplier module codes allow 30 characters.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackSupplierModuleCode", DbType:="varchar(30) NOT NULL", CanBeNull:=False)>
    Public Property PackSupplierModuleCode() As String
        Get
            Return Me._PackSupplierModuleCode
        End Get
        Set(value As String)
            If (String.Equals(Me._PackSupplierModuleCode, value) = False) Then
                Me._PackSupplierModuleCode = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackSupplierModuleDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackSupplierModuleDescription() As String
        Get
            Return Me._PackSupplierModuleDescription
        End Get
        Set(value As String)
            If (String.Equals(Me._PackSupplierModuleDescription, value) = False) Then
                Me._PackSupplierModuleDescription = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackSupplierId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property PackSupplierId() As Integer
        Get
            Return Me._PackSupplierId
        End Get
        Set(value As Integer)
            If ((Me._PackSupplierId = value) = False) Then
                Me._PackSupplierId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Supplier codes allow 15 characters and supplier descriptions 100.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackSupplierCode", DbType:="varchar(15) NOT NULL", CanBeNull:=False)>
    Public Property PackSupplierCode() As String
        Get
            Return Me._PackSupplierCode
        End Get
        Set(value As String)
            If (String.Equals(Me._PackSupplierCode, value) = False) Then
                Me._PackSupplierCode = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackSupplierDescription", DbType:="varchar(100) NOT NULL", CanBeNull:=False)>
    Public Property PackSupplierDescription() As String
        Get
            Return Me._PackSupplierDescription
        End Get
        Set(value As String)
            If (String.Equals(Me._PackSupplierDescription, value) = False) Then
                Me._PackSupplierDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' PackPickingMethodId is separate from PickingMethodId at 34, with its own code and
    ''' description at 982 and 994.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackPickingMethodId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property PackPickingMethodId() As Integer
        Get
            Return Me._PackPickingMethodId
        End Get
        Set(value As Integer)
            If ((Me._PackPickingMethodId = value) = False) Then
                Me._PackPickingMethodId = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The planting variety has a code and a description but no Id column here, unlike the pack
    ''' variety at 370.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackPlantingVarietyCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)>
    Public Property PackPlantingVarietyCode() As String
        Get
            Return Me._PackPlantingVarietyCode
        End Get
        Set(value As String)
            If (String.Equals(Me._PackPlantingVarietyCode, value) = False) Then
                Me._PackPlantingVarietyCode = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackPlantingVarietyDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackPlantingVarietyDescription() As String
        Get
            Return Me._PackPlantingVarietyDescription
        End Get
        Set(value As String)
            If (String.Equals(Me._PackPlantingVarietyDescription, value) = False) Then
                Me._PackPlantingVarietyDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' This code is fifteen characters wide, the same as the unprefixed PickingMethodCode, so a
    ''' field sized for one fits the other.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackPickingMethodCode", DbType:="varchar(15) NOT NULL", CanBeNull:=False)>
    Public Property PackPickingMethodCode() As String
        Get
            Return Me._PackPickingMethodCode
        End Get
        Set(value As String)
            If (String.Equals(Me._PackPickingMethodCode, value) = False) Then
                Me._PackPickingMethodCode = value
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackPickingMethodDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)>
    Public Property PackPickingMethodDescription() As String
        Get
            Return Me._PackPickingMethodDescription
        End Get
        Set(value As String)
            If (String.Equals(Me._PackPickingMethodDescription, value) = False) Then
                Me._PackPickingMethodDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' SQL datetime stores time only to steps of .000, .003 and .007 seconds, so a value ending
    ''' .998 comes back as .997 and one ending .999 rolls into the next second; compare these dates
    ''' by range, not by exact equality with a .NET Date.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackedOnDate", DbType:="datetime NOT NULL", CanBeNull:=False)>
    Public Property PackedOnDate() As Date
        Get
            ' LINQ to SQL returns datetime values with Kind Unspecified. ToUniversalTime treats an
            ' Unspecified value as local time, so calling it on this result shifts it by the
            ' machine's offset.
            Return Me._PackedOnDate
        End Get
        Set(value As Date)
            ' Date = compares ticks only and ignores Kind, so a Utc and a Local value with the
            ' same ticks count as equal and the held Kind is kept.
            If ((Me._PackedOnDate = value) = False) Then
                Me._PackedOnDate = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' HarvestDate and BatchHarvestDate at 1030 are separate columns; a row can hold different
    ''' values in each.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_HarvestDate", DbType:="datetime NOT NULL", CanBeNull:=False)>
    Public Property HarvestDate() As Date
        Get
            Return Me._HarvestDate
        End Get
        Set(value As Date)
            ' The comparison includes the time of day. With 14:30 on a given day held, assigning
            ' midnight of that same day counts as a change, so compare HarvestDate.Date when only
            ' the day matters.
            If ((Me._HarvestDate = value) = False) Then
                Me._HarvestDate = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Subtracting one of these dates from another gives a TimeSpan whose Days property counts
    ''' whole 24-hour spans. Two values 23 hours apart therefore yield 0 days, even when they fall
    ''' on different calendar dates.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_BatchHarvestDate", DbType:="datetime NOT NULL", CanBeNull:=False)>
    Public Property BatchHarvestDate() As Date
        Get
            Return Me._BatchHarvestDate
        End Get
        Set(value As Date)
            If ((Me._BatchHarvestDate = value) = False) Then
                Me._BatchHarvestDate = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' SQL datetime cannot hold Date.MinValue, the value of an unset Date, so passing an
    ''' uninitialised Date in a query filter on these date columns fails at the server before any
    ''' rows come back.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_BestBeforeDate", DbType:="datetime NOT NULL", CanBeNull:=False)>
    Public Property BestBeforeDate() As Date
        Get
            Return Me._BestBeforeDate
        End Get
        Set(value As Date)
            If ((Me._BestBeforeDate = value) = False) Then
                Me._BestBeforeDate = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The pack run is given only by its Id; this view supplies no code or description for it.
    ''' </summary>
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_PackrunId", DbType:="int NOT NULL", CanBeNull:=False)>
    Public Property PackrunId() As Integer
        Get
            Return Me._PackrunId
        End Get
        Set(value As Integer)
            ' As with the other Ids, a 0 or negative value assigned here is stored unchanged.
            ' Grouping rows by PackrunId then places any such edited rows in a group of their own.
            If ((Me._PackrunId = value) = False) Then
                Me._PackrunId = value
            End If
        End Set
    End Property

#End Region

End Class
