' Adds typed filter accessors to the nested DeletedStockPivotCriteriaArguments class, one region
' per pivot dimension: several lookup dimensions with an id, a code and a description, a text
' transaction type, and a packing date. Every write goes through the inherited SetFilter, passing
' ViewTableName, a field name, a DbType, an operator, a readable description and a key. Every read
' goes back through GetFilterValue or GetFilterParameter with the same table and field name, so
' the field-name strings are what tie a reader to its writers. The _DataSource properties build a
' lookup object from mSysArgs to fill combo controls. The plural Ids properties turn whatever is
' stored under an id field into a List(Of Object). The class keeps no state of its own here; all
' criteria live in the inherited filter store.
Imports System.ComponentModel
Imports System.Convert
Imports System.Xml.Serialization
Imports System.Data
Imports System.ServiceModel
Imports System.Web
Imports Torvovia.Core
Imports SerialPort
Imports Microsoft.WindowsAzure.Storage
Imports System.Data.OleDb
Imports System.Web.Mail
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers
Imports Newtonsoft.Json
Imports Microsoft.WindowsAzure.Storage.Table
Imports DorleZa.Models
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports DorleZa.FreshPlatformApiCommunication
Imports WinSCP
Imports DorleZa.MYOBApiCommunication

Partial Public Class ReportDataFactory
	Implements IReportDataFactory

       Partial Public Class DeletedStockPivotCriteriaArguments
           Inherits FilterArguments

           '********'********'********'********'********'********'********'********'********'********'********'******** 
           'underlying constants to provide table name to access underlying field references
           '********'********'********'********'********'********'********'********'********'********'********'********

#Region "Variety Variables for PivotTables"

#Region "Variety Variables for PivotTables"

           '********'********'********'********'********'********'********'********'********'********'********'********
           'Variable or field level properties linked to the Variable
           '    To maintain a link from a variable in a filter, via a meaningful name to that 
           '    variable we set up additional members linking to a particular variable. 
           '    These will relevant to a field on which a criteria can be placed.
           '    We think of them as Variable level properties. For example there can be 
           '    'Variable level' properties such as Value Description (which may be fairly 
           '    complex involving look ups in other tables)
           '********'********'********'********'********'********'********'********'********'********'********'********


           Public ReadOnly Property Variety_DataSource As DataTable
               Get
                   ' The lookup object needs mSysArgs to be built, so until the system arguments
                   ' are set this property returns Nothing rather than an empty table; anything
                   ' bound to it must accept a Nothing source.
                   If mSysArgs Is Nothing Then
                       Return Nothing
                   Else
                       ' Each read builds a fresh Variety from mSysArgs, uses it only for this
                       ' call and returns its FetchListForComboControl table directly; nothing is
                       ' cached, so every read calls the fetch again.
                       With New Variety(mSysArgs)
                           Return .FetchListForComboControl
                       End With
                   End If

               End Get
           End Property
           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Property VarietyIds As Generic.List(Of Object)
               '********'********'********'********'********'********'********'********'********'********'********'********

               Get
                   ' Reads the raw parameter rather than using GetFilterValue, because the value
                   ' stored under "VarietyId" may be a single id or a list of ids, and both shapes
                   ' must come back as a list.
                   Dim Parameter As FilterParameter = GetFilterParameter(ViewTableName, "VarietyId")
                   ' When no VarietyId criterion exists the result is an empty list; both branches
                   ' assign a list, so callers get an empty list rather than Nothing.
                   If Parameter Is Nothing Then
                       ' Inside a property Get, assigning to the property's own name sets the
                       ' return value, as in a VB Function; it does not run the setter, so no
                       ' filter is written here.
                       VarietyIds = New Generic.List(Of Object)
                   Else
                       ' A new list is built instead of handing back the stored one, so a caller
                       ' that adds or removes items changes only its copy and not the stored
                       ' criterion.
                       Dim IntegerList As New Generic.List(Of Object)
                       ' A stored list, such as the one SetVarietyIds writes, is copied item by
                       ' item; arrays also pass this test because they implement IList, while a
                       ' String does not and falls to the single-value branch.
                       If TypeOf Parameter.FieldValue Is IList Then
                           For Each listitem In CType(Parameter.FieldValue, IList)
                               IntegerList.Add(listitem)
                           Next
                       Else
                           ' Any value that is not a list becomes a one-item list, e.g. a stored
                           ' Int32 5 gives {5}; a Nothing FieldValue fails the IList test as well
                           ' and gives a one-item list holding Nothing.
                           IntegerList.Add(Parameter.FieldValue)
                       End If
                       ' Sets the Get's return value to the copied list.
                       VarietyIds = IntegerList
                   End If

               End Get
               Set(ByVal value As Generic.List(Of Object))
                   ' This setter uses the shorter SetFilter overload, with no readable description
                   ' and no key; SetVarietyIds writes the same field and also records the "Variety
                   ' = (...)" text and the key.
                   SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, "=")
               End Set

           End Property

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Sub SetVarietyIds(ByVal values As Generic.List(Of Object), ByVal codes As Generic.List(Of Object))
               '********'********'********'********'********'********'********'********'********'********'********'********
               Dim KeyCriteriaDescription As String

               ' The codes list feeds only the readable description; it is never matched against
               ' values, so its count and order need not line up with the ids.
               If codes IsNot Nothing Then
                   ' String.Join uses each item's ToString and writes Nothing items as empty text,
                   ' e.g. codes {"A1", "B2"} join to "A1, B2".
                   KeyCriteriaDescription = String.Join(", ", codes)
                   ' An empty codes list joins to an empty string, which is left empty instead of
                   ' becoming "Variety = ()".
                   If Len(KeyCriteriaDescription) > 0 Then
                       ' Worked example: the joined text "A1, B2" becomes "Variety = (A1, B2)".
                       KeyCriteriaDescription = "Variety = (" & KeyCriteriaDescription & ")"
                   End If
               Else
                   ' A Nothing codes list gives the same empty description as an empty one.
                   KeyCriteriaDescription = String.Empty
               End If

               ' The operator is fixed to "=" whatever the number of ids, and the key "VarietyId"
               ' is passed along with the description built above.
               SetFilter(ViewTableName, "VarietyId", DbType.Int32, values,
                   "=", KeyCriteriaDescription, "VarietyId")

           End Sub


           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Sub SetVarietyCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
               '********'********'********'********'********'********'********'********'********'********'********'********

               SetFilter(ViewTableName, "[Variety Code]", DbType.String, value,
                   arithOperator, "[ Variety  Code]" & arithOperator & " " & description, "VarietyCode")

           End Sub

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
               '********'********'********'********'********'********'********'********'********'********'********'********

               Get
                   ' Reading does not use arithOperator; it returns only the stored value for
                   ' "[Variety Code]", with String.Empty passed as the fallback argument. This
                   ' bracketed field name must match the one used by SetVarietyCode and by the
                   ' setter below.
                   Return GetFilterValue(Of String)(ViewTableName, "[Variety Code]", String.Empty)
               End Get

               Set(ByVal value As String)
                   ' Builds the description from the value itself, with a space on each side of
                   ' the operator: setting "X" with ">" records "[ Variety  Code] > X".
                   ' SetVarietyCode instead takes a separate description and writes "[ Variety
                   ' Code]> " followed by it.
                   SetFilter(ViewTableName, "[Variety Code]", DbType.String, value,
                   arithOperator, "[ Variety  Code] " & arithOperator & " " & Convert.ToString(value), "VarietyCode")
               End Set

           End Property

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Sub SetVarietyDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
               '********'********'********'********'********'********'********'********'********'********'********'********

               SetFilter(ViewTableName, "[Variety Description]", DbType.String, value,
                   arithOperator, "[ Variety  Description]" & arithOperator & " " & description, "VarietyDescription")

           End Sub

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
               '********'********'********'********'********'********'********'********'********'********'********'********

               Get
                   ' As with VarietyCode, the operator plays no part in reading; the string
                   ' "[Variety Description]" is all that links this getter to
                   ' SetVarietyDescription and to the setter.
                   Return GetFilterValue(Of String)(ViewTableName, "[Variety Description]", String.Empty)
               End Get

               Set(ByVal value As String)

                   ' Convert.ToString returns a String argument as it is, and & treats Nothing as
                   ' empty text, so a Nothing value gives the description "[ Variety  Description]
                   ' = " with nothing after it.
                   SetFilter(ViewTableName, "[Variety Description]", DbType.String, value,
                   arithOperator, "[ Variety  Description] " & arithOperator & " " & Convert.ToString(value), "VarietyDescription")
               End Set

           End Property

#End Region

#Region "Grade Variables for PivotTables"

           '********'********'********'********'********'********'********'********'********'********'********'********
           'Variable or field level properties linked to the Variable
           '    To maintain a link from a variable in a filter, via a meaningful name to that 
           '    variable we set up additional members linking to a particular variable. 
           '    These will relevant to a field on which a criteria can be placed.
           '    We think of them as Variable level properties. For example there can be 
           '    'Variable level' properties such as Value Description (which may be fairly 
           '    complex involving look ups in other tables)
           '********'********'********'********'********'********'********'********'********'********'********'********


           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Sub SetGradeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
               '********'********'********'********'********'********'********'********'********'********'********'********

               SetFilter(ViewTableName, "GradeId", DbType.Int32, value,
                   arithOperator, "Grade" & arithOperator & " " & description, "GradeId")

           End Sub

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
               '********'********'********'********'********'********'********'********'********'********'********'********

               Get
                   ' Returns the stored GradeId as an Integer, with 0 passed as the fallback
                   ' argument; the operator that was used when it was set is not reported back.
                   Return GetFilterValue(Of Integer)(ViewTableName, "GradeId", 0)
               End Get

               Set(ByVal value As Integer)
                   ' Writes one Int32 under "GradeId", the same field that GradeIds reads and
                   ' SetGradeIds writes, so the GradeIds getter sees this scalar and wraps it in a
                   ' one-item list. Example: GradeId(">=") = 3 records "Grade >= 3".
                   SetFilter(ViewTableName, "GradeId", DbType.Int32, value,
                   arithOperator, "Grade " & arithOperator & " " & Convert.ToString(value), "GradeId")
               End Set

           End Property
           ''' <summary>
           ''' Gives the grade rows for a combo control, and Nothing while mSysArgs is not set.
           ''' </summary>
           Public ReadOnly Property Grade_DataSource As DataTable
               Get
                   If mSysArgs Is Nothing Then
                       Return Nothing
                   Else
                       ' A new Grade is built from mSysArgs on each read, and its
                       ' FetchListForComboControl table is returned directly with no copy kept
                       ' here.
                       With New Grade(mSysArgs)
                           Return .FetchListForComboControl
                       End With
                   End If

               End Get
           End Property
           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Property GradeIds As Generic.List(Of Object)
               '********'********'********'********'********'********'********'********'********'********'********'********

               Get
                   ' Reads the raw parameter so that both a scalar from SetGradeId or GradeId and
                   ' a list from SetGradeIds or GradeIds can be returned as a list.
                   Dim Parameter As FilterParameter = GetFilterParameter(ViewTableName, "GradeId")
                   If Parameter Is Nothing Then
                       ' No criterion gives an empty list; as in every Get here, assigning to the
                       ' property name only sets the return value.
                       GradeIds = New Generic.List(Of Object)
                   Else
                       ' A fresh list on each read: a stored list {4, 9} comes back as a new {4,
                       ' 9} whose changes do not reach the criterion.
                       Dim IntegerList As New Generic.List(Of Object)
                       ' Only IList values are copied element by element; anything else takes the
                       ' single-value branch.
                       If TypeOf Parameter.FieldValue Is IList Then
                           For Each listitem In CType(Parameter.FieldValue, IList)
                               IntegerList.Add(listitem)
                           Next
                       Else
                           ' Example: after SetGradeId(2, "...") the FieldValue is the Integer 2,
                           ' which is not an IList, so the result is {2}.
                           IntegerList.Add(Parameter.FieldValue)
                       End If
                       GradeIds = IntegerList
                   End If

               End Get
               Set(ByVal value As Generic.List(Of Object))
                   ' Stores the list with "=" but with no description or key, so a criterion set
                   ' this way carries no "Grade = (...)" text.
                   SetFilter(ViewTableName, "GradeId", DbType.Int32, value, "=")
               End Set

           End Property

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Sub SetGradeIds(ByVal values As Generic.List(Of Object), ByVal codes As Generic.List(Of Object))
               '********'********'********'********'********'********'********'********'********'********'********'********
               Dim KeyCriteriaDescription As String

               ' The codes only shape the readable text; the ids in values are what the filter is
               ' built on.
               If codes IsNot Nothing Then
                   KeyCriteriaDescription = String.Join(", ", codes)
                   If Len(KeyCriteriaDescription) > 0 Then
                       ' e.g. codes {"P1", "P2"} give "Grade = (P1, P2)"; an empty join is left as
                       ' empty text.
                       KeyCriteriaDescription = "Grade = (" & KeyCriteriaDescription & ")"
                   End If
               Else
                   ' A Nothing codes list leaves the description empty.
                   KeyCriteriaDescription = String.Empty
               End If

               ' Passes the key "GradeId", the same key the single-id setters use, with "=" fixed
               ' as the operator.
               SetFilter(ViewTableName, "GradeId", DbType.Int32, values,
                   "=", KeyCriteriaDescription, "GradeId")

           End Sub


           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Sub SetGradeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
               '********'********'********'********'********'********'********'********'********'********'********'********

               SetFilter(ViewTableName, "[Grade Code]", DbType.String, value,
                   arithOperator, "[ Grade  Code]" & arithOperator & " " & description, "GradeCode")

           End Sub

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Property GradeCode(Optional ByVal arithOperator As String = "=") As String
               '********'********'********'********'********'********'********'********'********'********'********'********

               Get
                   ' The operator argument is unused when reading; the value comes back from
                   ' "[Grade Code]", with String.Empty passed as the fallback argument.
                   Return GetFilterValue(Of String)(ViewTableName, "[Grade Code]", String.Empty)
               End Get

               Set(ByVal value As String)
                   ' Worked example: GradeCode("<>") = "AA" stores "AA" with "<>" and the
                   ' description "[ Grade  Code] <> AA".
                   SetFilter(ViewTableName, "[Grade Code]", DbType.String, value,
                   arithOperator, "[ Grade  Code] " & arithOperator & " " & Convert.ToString(value), "GradeCode")
               End Set

           End Property

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Sub SetGradeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
               '********'********'********'********'********'********'********'********'********'********'********'********

               SetFilter(ViewTableName, "[Grade Description]", DbType.String, value,
                   arithOperator, "[ Grade  Description]" & arithOperator & " " & description, "GradeDescription")

           End Sub

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
               '********'********'********'********'********'********'********'********'********'********'********'********

               Get
                   ' Reads "[Grade Description]", the same field name that SetGradeDescription and
                   ' the setter below write.
                   Return GetFilterValue(Of String)(ViewTableName, "[Grade Description]", String.Empty)
               End Get

               Set(ByVal value As String)

                   ' The value is stored as DbType.String, and its own text becomes the readable
                   ' description, e.g. "[ Grade  Description] = Large".
                   SetFilter(ViewTableName, "[Grade Description]", DbType.String, value,
                   arithOperator, "[ Grade  Description] " & arithOperator & " " & Convert.ToString(value), "GradeDescription")
               End Set

           End Property

#End Region

#Region "PackType Variables for PivotTables"

           '********'********'********'********'********'********'********'********'********'********'********'********
           'Variable or field level properties linked to the Variable
           '    To maintain a link from a variable in a filter, via a meaningful name to that 
           '    variable we set up additional members linking to a particular variable. 
           '    These will relevant to a field on which a criteria can be placed.
           '    We think of them as Variable level properties. For example there can be 
           '    'Variable level' properties such as Value Description (which may be fairly 
           '    complex involving look ups in other tables)
           '********'********'********'********'********'********'********'********'********'********'********'********


           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Sub SetPackTypeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
               '********'********'********'********'********'********'********'********'********'********'********'********

               SetFilter(ViewTableName, "PackTypeId", DbType.Int32, value,
                   arithOperator, "Pack Type" & arithOperator & " " & description, "PackTypeId")

           End Sub

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Property PackTypeId(Optional ByVal arithOperator As String = "=") As Integer
               '********'********'********'********'********'********'********'********'********'********'********'********

               Get
                   ' Returns the stored PackTypeId, with 0 passed as the fallback argument; only
                   ' the value is read, not the operator.
                   Return GetFilterValue(Of Integer)(ViewTableName, "PackTypeId", 0)
               End Get

               Set(ByVal value As Integer)
                   ' Shares the "PackTypeId" field with PackTypeIds and SetPackTypeIds. Example:
                   ' PackTypeId = 12 records the description "Pack Type = 12", while
                   ' SetPackTypeId(12, "Tray") records "Pack Type= Tray".
                   SetFilter(ViewTableName, "PackTypeId", DbType.Int32, value,
                   arithOperator, "Pack Type " & arithOperator & " " & Convert.ToString(value), "PackTypeId")
               End Set

           End Property
           ''' <summary>
           ''' Gives the pack type rows for a combo control once mSysArgs is available, and Nothing
           ''' before that.
           ''' </summary>
           Public ReadOnly Property PackType_DataSource As DataTable
               Get
                   If mSysArgs Is Nothing Then
                       Return Nothing
                   Else
                       ' A new PackType is built per read; its FetchListForComboControl table is
                       ' handed straight back.
                       With New PackType(mSysArgs)
                           Return .FetchListForComboControl
                       End With
                   End If

               End Get
           End Property
           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Property PackTypeIds As Generic.List(Of Object)
               '********'********'********'********'********'********'********'********'********'********'********'********

               Get
                   ' The raw parameter is needed because "PackTypeId" may hold one Integer from
                   ' SetPackTypeId or a list from SetPackTypeIds.
                   Dim Parameter As FilterParameter = GetFilterParameter(ViewTableName, "PackTypeId")
                   If Parameter Is Nothing Then
                       ' An empty list marks that no pack type criterion is set.
                       PackTypeIds = New Generic.List(Of Object)
                   Else
                       ' The copy keeps the stored criterion apart from any changes the caller
                       ' makes to the returned list.
                       Dim IntegerList As New Generic.List(Of Object)
                       If TypeOf Parameter.FieldValue Is IList Then
                           ' Each element is copied unchanged, so the items keep whatever type the
                           ' writer stored; they are typed Object, not converted to Integer.
                           For Each listitem In CType(Parameter.FieldValue, IList)
                               IntegerList.Add(listitem)
                           Next
                       Else
                           ' A single stored id becomes a one-item list, e.g. 6 gives {6}.
                           IntegerList.Add(Parameter.FieldValue)
                       End If
                       PackTypeIds = IntegerList
                   End If

               End Get
               Set(ByVal value As Generic.List(Of Object))
                   ' Writes the list with "=" only; no description or key is recorded on this
                   ' path.
                   SetFilter(ViewTableName, "PackTypeId", DbType.Int32, value, "=")
               End Set

           End Property

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Sub SetPackTypeIds(ByVal values As Generic.List(Of Object), ByVal codes As Generic.List(Of Object))
               '********'********'********'********'********'********'********'********'********'********'********'********
               Dim KeyCriteriaDescription As String

               ' The description is built from codes alone; values and codes are not checked
               ' against each other.
               If codes IsNot Nothing Then
                   KeyCriteriaDescription = String.Join(", ", codes)
                   If Len(KeyCriteriaDescription) > 0 Then
                       ' e.g. codes {"T1"} give "Pack Type = (T1)"; if the codes join to empty
                       ' text, the description stays empty.
                       KeyCriteriaDescription = "Pack Type = (" & KeyCriteriaDescription & ")"
                   End If
               Else
                   ' With codes set to Nothing the criterion is stored without readable text.
                   KeyCriteriaDescription = String.Empty
               End If

               ' Passes the key "PackTypeId", matching the single-id setters, so all writers of
               ' this field use one key.
               SetFilter(ViewTableName, "PackTypeId", DbType.Int32, values,
                   "=", KeyCriteriaDescription, "PackTypeId")

           End Sub


           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Sub SetPackTypeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
               '********'********'********'********'********'********'********'********'********'********'********'********

               SetFilter(ViewTableName, "[Pack Type Code]", DbType.String, value,
                   arithOperator, "[ Pack  Type  Code]" & arithOperator & " " & description, "PackTypeCode")

           End Sub

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
               '********'********'********'********'********'********'********'********'********'********'********'********

               Get
                   ' Reads "[Pack Type Code]", with String.Empty as the fallback argument; the
                   ' operator passed here is ignored.
                   Return GetFilterValue(Of String)(ViewTableName, "[Pack Type Code]", String.Empty)
               End Get

               Set(ByVal value As String)
                   ' Example: PackTypeCode = "BX" records "[ Pack  Type  Code] = BX" under the key
                   ' "PackTypeCode".
                   SetFilter(ViewTableName, "[Pack Type Code]", DbType.String, value,
                   arithOperator, "[ Pack  Type  Code] " & arithOperator & " " & Convert.ToString(value), "PackTypeCode")
               End Set

           End Property

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Sub SetPackTypeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
               '********'********'********'********'********'********'********'********'********'********'********'********

               SetFilter(ViewTableName, "[Pack Type Description]", DbType.String, value,
                   arithOperator, "[ Pack  Type  Description]" & arithOperator & " " & description, "PackTypeDescription")

           End Sub

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
               '********'********'********'********'********'********'********'********'********'********'********'********

               Get
                   ' The bracketed field name must stay identical to the one in
                   ' SetPackTypeDescription and in the setter, or this getter will not see their
                   ' value.
                   Return GetFilterValue(Of String)(ViewTableName, "[Pack Type Description]", String.Empty)
               End Get

               Set(ByVal value As String)

                   ' The value doubles as the readable description, with a space on each side of
                   ' the operator.
                   SetFilter(ViewTableName, "[Pack Type Description]", DbType.String, value,
                   arithOperator, "[ Pack  Type  Description] " & arithOperator & " " & Convert.ToString(value), "PackTypeDescription")
               End Set

           End Property

#End Region

#Region "HandlingUnit Variables for PivotTables"

           '********'********'********'********'********'********'********'********'********'********'********'********
           'Variable or field level properties linked to the Variable
           '    To maintain a link from a variable in a filter, via a meaningful name to that 
           '    variable we set up additional members linking to a particular variable. 
           '    These will relevant to a field on which a criteria can be placed.
           '    We think of them as Variable level properties. For example there can be 
           '    'Variable level' properties such as Value Description (which may be fairly 
           '    complex involving look ups in other tables)
           '********'********'********'********'********'********'********'********'********'********'********'********


           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Sub SetHandlingUnitId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
               '********'********'********'********'********'********'********'********'********'********'********'********

               SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value,
                   arithOperator, "Handling Unit" & arithOperator & " " & description, "HandlingUnitId")

           End Sub

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
               '********'********'********'********'********'********'********'********'********'********'********'********

               Get
                   ' Returns the stored HandlingUnitId, with 0 passed as the fallback argument.
                   Return GetFilterValue(Of Integer)(ViewTableName, "HandlingUnitId", 0)
               End Get

               Set(ByVal value As Integer)
                   ' Writes one Int32 under "HandlingUnitId", which HandlingUnitIds also reads.
                   ' Example: HandlingUnitId("<>") = 8 records "Handling Unit <> 8".
                   SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value,
                   arithOperator, "Handling Unit " & arithOperator & " " & Convert.ToString(value), "HandlingUnitId")
               End Set

           End Property
           ''' <summary>
           ''' Combo source for handling units; Nothing while mSysArgs is not set.
           ''' </summary>
           Public ReadOnly Property HandlingUnit_DataSource As DataTable
               Get
                   If mSysArgs Is Nothing Then
                       Return Nothing
                   Else
                       ' Each read builds a new HandlingUnit from mSysArgs and returns its list
                       ' table without caching.
                       With New HandlingUnit(mSysArgs)
                           Return .FetchListForComboControl
                       End With
                   End If

               End Get
           End Property
           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Property HandlingUnitIds As Generic.List(Of Object)
               '********'********'********'********'********'********'********'********'********'********'********'********

               Get
                   ' Reads the raw parameter so either a scalar or a list stored under
                   ' "HandlingUnitId" can be returned.
                   Dim Parameter As FilterParameter = GetFilterParameter(ViewTableName, "HandlingUnitId")
                   If Parameter Is Nothing Then
                       ' No criterion gives an empty list rather than Nothing.
                       HandlingUnitIds = New Generic.List(Of Object)
                   Else
                       ' Returned as a new list, so editing it does not change the stored filter.
                       Dim IntegerList As New Generic.List(Of Object)
                       If TypeOf Parameter.FieldValue Is IList Then
                           ' A stored IList is copied item by item in its stored order.
                           For Each listitem In CType(Parameter.FieldValue, IList)
                               IntegerList.Add(listitem)
                           Next
                       Else
                           ' A scalar becomes a single-item list, e.g. 15 gives {15}.
                           IntegerList.Add(Parameter.FieldValue)
                       End If
                       HandlingUnitIds = IntegerList
                   End If

               End Get
               Set(ByVal value As Generic.List(Of Object))
                   ' Uses the overload without description or key, so no "Handling Unit = (...)"
                   ' text is recorded.
                   SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, "=")
               End Set

           End Property

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Sub SetHandlingUnitIds(ByVal values As Generic.List(Of Object), ByVal codes As Generic.List(Of Object))
               '********'********'********'********'********'********'********'********'********'********'********'********
               Dim KeyCriteriaDescription As String

               ' Codes only build the readable text; the filter itself comes from values.
               If codes IsNot Nothing Then
                   KeyCriteriaDescription = String.Join(", ", codes)
                   If Len(KeyCriteriaDescription) > 0 Then
                       ' e.g. codes {"H1", "H2"} give "Handling Unit = (H1, H2)".
                       KeyCriteriaDescription = "Handling Unit = (" & KeyCriteriaDescription & ")"
                   End If
               Else
                   ' A Nothing codes list leaves the description empty.
                   KeyCriteriaDescription = String.Empty
               End If

               ' Fixed "=" operator with the key "HandlingUnitId", the same key the single-id
               ' setters pass.
               SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, values,
                   "=", KeyCriteriaDescription, "HandlingUnitId")

           End Sub


           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Sub SetHandlingUnitCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
               '********'********'********'********'********'********'********'********'********'********'********'********

               SetFilter(ViewTableName, "[Handling Unit Code]", DbType.String, value,
                   arithOperator, "[ Handling  Unit  Code]" & arithOperator & " " & description, "HandlingUnitCode")

           End Sub

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
               '********'********'********'********'********'********'********'********'********'********'********'********

               Get
                   ' Returns the value stored under "[Handling Unit Code]", with String.Empty as
                   ' the fallback argument; the operator is not read back.
                   Return GetFilterValue(Of String)(ViewTableName, "[Handling Unit Code]", String.Empty)
               End Get

               Set(ByVal value As String)
                   ' Example: HandlingUnitCode = "PAL" records "[ Handling  Unit  Code] = PAL"
                   ' under the key "HandlingUnitCode".
                   SetFilter(ViewTableName, "[Handling Unit Code]", DbType.String, value,
                   arithOperator, "[ Handling  Unit  Code] " & arithOperator & " " & Convert.ToString(value), "HandlingUnitCode")
               End Set

           End Property

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Sub SetHandlingUnitDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
               '********'********'********'********'********'********'********'********'********'********'********'********

               SetFilter(ViewTableName, "[Handling Unit Description]", DbType.String, value,
                   arithOperator, "[ Handling  Unit  Description]" & arithOperator & " " & description, "HandlingUnitDescription")

           End Sub

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
               '********'********'********'********'********'********'********'********'********'********'********'********

               Get
                   ' Reads the same bracketed field name that SetHandlingUnitDescription and the
                   ' setter below write.
                   Return GetFilterValue(Of String)(ViewTableName, "[Handling Unit Description]", String.Empty)
               End Get

               Set(ByVal value As String)

                   ' Stored as DbType.String, with the value's own text used in the description.
                   SetFilter(ViewTableName, "[Handling Unit Description]", DbType.String, value,
                   arithOperator, "[ Handling  Unit  Description] " & arithOperator & " " & Convert.ToString(value), "HandlingUnitDescription")
               End Set

           End Property

#End Region

#Region "Facility Variables for PivotTables"

           '********'********'********'********'********'********'********'********'********'********'********'********
           'Variable or field level properties linked to the Variable
           '    To maintain a link from a variable in a filter, via a meaningful name to that 
           '    variable we set up additional members linking to a particular variable. 
           '    These will relevant to a field on which a criteria can be placed.
           '    We think of them as Variable level properties. For example there can be 
           '    'Variable level' properties such as Value Description (which may be fairly 
           '    complex involving look ups in other tables)
           '********'********'********'********'********'********'********'********'********'********'********'********


           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Sub SetFacilityId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
               '********'********'********'********'********'********'********'********'********'********'********'********

               SetFilter(ViewTableName, "FacilityId", DbType.Int32, value,
                   arithOperator, "Facility" & arithOperator & " " & description, "FacilityId")

           End Sub

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
               '********'********'********'********'********'********'********'********'********'********'********'********

               Get
                   ' Returns the stored FacilityId, with 0 passed as the fallback argument.
                   Return GetFilterValue(Of Integer)(ViewTableName, "FacilityId", 0)
               End Get

               Set(ByVal value As Integer)
                   ' Shares "FacilityId" with FacilityIds. Example: FacilityId = 1 records
                   ' "Facility = 1", while SetFacilityId(1, "North") records "Facility= North".
                   SetFilter(ViewTableName, "FacilityId", DbType.Int32, value,
                   arithOperator, "Facility " & arithOperator & " " & Convert.ToString(value), "FacilityId")
               End Set

           End Property
           ''' <summary>
           ''' Gives facility rows for a combo control, and Nothing until mSysArgs is set.
           ''' </summary>
           Public ReadOnly Property Facility_DataSource As DataTable
               Get
                   If mSysArgs Is Nothing Then
                       Return Nothing
                   Else
                       ' A new Facility is built on each read, and its FetchListForComboControl
                       ' result is returned directly.
                       With New Facility(mSysArgs)
                           Return .FetchListForComboControl
                       End With
                   End If

               End Get
           End Property
           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Property FacilityIds As Generic.List(Of Object)
               '********'********'********'********'********'********'********'********'********'********'********'********

               Get
                   ' Uses the raw parameter so that a scalar and a list stored under "FacilityId"
                   ' both come back as a list.
                   Dim Parameter As FilterParameter = GetFilterParameter(ViewTableName, "FacilityId")
                   If Parameter Is Nothing Then
                       ' An empty list stands for no facility criterion.
                       FacilityIds = New Generic.List(Of Object)
                   Else
                       ' A fresh list is returned, leaving the stored criterion unchanged if the
                       ' caller edits it.
                       Dim IntegerList As New Generic.List(Of Object)
                       If TypeOf Parameter.FieldValue Is IList Then
                           ' A stored list's items are copied as they are.
                           For Each listitem In CType(Parameter.FieldValue, IList)
                               IntegerList.Add(listitem)
                           Next
                       Else
                           ' A single stored value gives a one-item list.
                           IntegerList.Add(Parameter.FieldValue)
                       End If
                       FacilityIds = IntegerList
                   End If

               End Get
               Set(ByVal value As Generic.List(Of Object))
                   ' Writes the list with "=" and no readable description or key.
                   SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, "=")
               End Set

           End Property

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Sub SetFacilityIds(ByVal values As Generic.List(Of Object), ByVal codes As Generic.List(Of Object))
               '********'********'********'********'********'********'********'********'********'********'********'********
               Dim KeyCriteriaDescription As String

               ' The description depends only on codes, and no check ties it to values.
               If codes IsNot Nothing Then
                   KeyCriteriaDescription = String.Join(", ", codes)
                   If Len(KeyCriteriaDescription) > 0 Then
                       ' e.g. codes {"F1"} give "Facility = (F1)"; empty joined text stays empty.
                       KeyCriteriaDescription = "Facility = (" & KeyCriteriaDescription & ")"
                   End If
               Else
                   ' A Nothing codes list gives an empty description.
                   KeyCriteriaDescription = String.Empty
               End If

               ' The key "FacilityId" matches the single-id setters, and the operator is fixed to
               ' "=".
               SetFilter(ViewTableName, "FacilityId", DbType.Int32, values,
                   "=", KeyCriteriaDescription, "FacilityId")

           End Sub


           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Sub SetFacilityCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
               '********'********'********'********'********'********'********'********'********'********'********'********

               SetFilter(ViewTableName, "[Facility Code]", DbType.String, value,
                   arithOperator, "[ Facility  Code]" & arithOperator & " " & description, "FacilityCode")

           End Sub

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
               '********'********'********'********'********'********'********'********'********'********'********'********

               Get
                   ' Returns the value stored under "[Facility Code]", with String.Empty as the
                   ' fallback argument.
                   Return GetFilterValue(Of String)(ViewTableName, "[Facility Code]", String.Empty)
               End Get

               Set(ByVal value As String)
                   ' Example: FacilityCode(">") = "M" records "[ Facility  Code] > M".
                   SetFilter(ViewTableName, "[Facility Code]", DbType.String, value,
                   arithOperator, "[ Facility  Code] " & arithOperator & " " & Convert.ToString(value), "FacilityCode")
               End Set

           End Property

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Sub SetFacilityDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
               '********'********'********'********'********'********'********'********'********'********'********'********

               SetFilter(ViewTableName, "[Facility Description]", DbType.String, value,
                   arithOperator, "[ Facility  Description]" & arithOperator & " " & description, "FacilityDescription")

           End Sub

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
               '********'********'********'********'********'********'********'********'********'********'********'********

               Get
                   ' The field string must match the writers' "[Facility Description]" exactly for
                   ' this getter to see their value.
                   Return GetFilterValue(Of String)(ViewTableName, "[Facility Description]", String.Empty)
               End Get

               Set(ByVal value As String)

                   ' The value itself becomes the readable description text.
                   SetFilter(ViewTableName, "[Facility Description]", DbType.String, value,
                   arithOperator, "[ Facility  Description] " & arithOperator & " " & Convert.ToString(value), "FacilityDescription")
               End Set

           End Property

#End Region

#Region "DeletedStock_TransactionType Variables for PivotTables"
           '********'********'********'********'********'********'********'********'********'********'********'********
           'Variable or field level properties linked to the Variable
           '    To maintain a link from a variable in a filter, via a meaningful name to that 
           '    variable we set up additional members linking to a particular variable. 
           '    These will relevant to a field on which a criteria can be placed.
           '    We think of them as Variable level properties. For example there can be 
           '    'Variable level' properties such as Value Description (which may be fairly 
           '    complex involving look ups in other tables)
           '********'********'********'********'********'********'********'********'********'********'********'********

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Sub SetTransactionType(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
               '********'********'********'********'********'********'********'********'********'********'********'********

               SetFilter(ViewTableName, "[Transaction Type]", DbType.String, value,
                   arithOperator, "[ Transaction  Type]" & arithOperator & " " & description, "TransactionType")

           End Sub
           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Property TransactionType(Optional ByVal arithOperator As String = "=") As String
               '********'********'********'********'********'********'********'********'********'********'********'********

               Get
                   ' Text dimension with no id, list or combo source; reads "[Transaction Type]",
                   ' with String.Empty passed as the fallback argument, and ignores the operator.
                   Return GetFilterValue(Of String)(ViewTableName, "[Transaction Type]", String.Empty)
               End Get

               Set(ByVal value As String)

                   ' Example: TransactionType = "Delete" records "[ Transaction  Type] = Delete"
                   ' under the key "TransactionType".
                   SetFilter(ViewTableName, "[Transaction Type]", DbType.String, value,
                   arithOperator, "[ Transaction  Type] " & arithOperator & " " & Convert.ToString(value), "TransactionType")
               End Set

           End Property
#End Region

#Region "ReasonForLoss Variables for PivotTables"

           '********'********'********'********'********'********'********'********'********'********'********'********
           'Variable or field level properties linked to the Variable
           '    To maintain a link from a variable in a filter, via a meaningful name to that 
           '    variable we set up additional members linking to a particular variable. 
           '    These will relevant to a field on which a criteria can be placed.
           '    We think of them as Variable level properties. For example there can be 
           '    'Variable level' properties such as Value Description (which may be fairly 
           '    complex involving look ups in other tables)
           '********'********'********'********'********'********'********'********'********'********'********'********


           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Sub SetReasonForLossId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
               '********'********'********'********'********'********'********'********'********'********'********'********

               SetFilter(ViewTableName, "ReasonForLossID", DbType.Int32, value,
                   arithOperator, "Reason For Loss" & arithOperator & " " & description, "ReasonForLossID")

           End Sub

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Property ReasonForLossId(Optional ByVal arithOperator As String = "=") As Integer
               '********'********'********'********'********'********'********'********'********'********'********'********

               Get
                   ' The field name uses "ReasonForLossID", with a capital D, and every reader and
                   ' writer in this region must use that same spelling.
                   Return GetFilterValue(Of Integer)(ViewTableName, "ReasonForLossID", 0)
               End Get

               Set(ByVal value As Integer)
                   ' Example: ReasonForLossId = 4 records "Reason For Loss = 4" under the key
                   ' "ReasonForLossID".
                   SetFilter(ViewTableName, "ReasonForLossID", DbType.Int32, value,
                   arithOperator, "Reason For Loss " & arithOperator & " " & Convert.ToString(value), "ReasonForLossID")
               End Set

           End Property
           ''' <summary>
           ''' Combo source for reasons for loss; Nothing while mSysArgs is not set.
           ''' </summary>
           Public ReadOnly Property ReasonForLoss_DataSource As DataTable
               Get
                   If mSysArgs Is Nothing Then
                       Return Nothing
                   Else
                       ' Each read builds a new ReasonForLoss from mSysArgs and returns its list
                       ' table.
                       With New ReasonForLoss(mSysArgs)
                           Return .FetchListForComboControl
                       End With
                   End If

               End Get
           End Property
           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Property ReasonForLossIds As Generic.List(Of Object)
               '********'********'********'********'********'********'********'********'********'********'********'********

               Get
                   ' Reads the raw parameter under "ReasonForLossID", so a scalar or a list can be
                   ' turned into a list.
                   Dim Parameter As FilterParameter = GetFilterParameter(ViewTableName, "ReasonForLossID")
                   If Parameter Is Nothing Then
                       ' No criterion gives an empty list.
                       ReasonForLossIds = New Generic.List(Of Object)
                   Else
                       ' A new list is returned, so the stored criterion is not exposed to edits.
                       Dim IntegerList As New Generic.List(Of Object)
                       If TypeOf Parameter.FieldValue Is IList Then
                           ' The items of a stored list are copied unchanged.
                           For Each listitem In CType(Parameter.FieldValue, IList)
                               IntegerList.Add(listitem)
                           Next
                       Else
                           ' A scalar such as 4 becomes {4}.
                           IntegerList.Add(Parameter.FieldValue)
                       End If
                       ReasonForLossIds = IntegerList
                   End If

               End Get
               Set(ByVal value As Generic.List(Of Object))
                   ' Writes with "=" and no description or key.
                   SetFilter(ViewTableName, "ReasonForLossID", DbType.Int32, value, "=")
               End Set

           End Property

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Sub SetReasonForLossIds(ByVal values As Generic.List(Of Object), ByVal codes As Generic.List(Of Object))
               '********'********'********'********'********'********'********'********'********'********'********'********
               Dim KeyCriteriaDescription As String

               ' The readable text comes from codes only; nothing checks it against values.
               If codes IsNot Nothing Then
                   KeyCriteriaDescription = String.Join(", ", codes)
                   If Len(KeyCriteriaDescription) > 0 Then
                       ' e.g. codes {"DMG", "EXP"} give "Reason For Loss = (DMG, EXP)".
                       KeyCriteriaDescription = "Reason For Loss = (" & KeyCriteriaDescription & ")"
                   End If
               Else
                   ' A Nothing codes list gives an empty description.
                   KeyCriteriaDescription = String.Empty
               End If

               ' Uses the key "ReasonForLossID", the same as the single-id setters.
               SetFilter(ViewTableName, "ReasonForLossID", DbType.Int32, values,
                   "=", KeyCriteriaDescription, "ReasonForLossID")

           End Sub


           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Sub SetReasonForLossCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
               '********'********'********'********'********'********'********'********'********'********'********'********

               SetFilter(ViewTableName, "[Reason For Loss Code]", DbType.String, value,
                   arithOperator, "[ Reason  For  Loss  Code]" & arithOperator & " " & description, "ReasonForLossCode")

           End Sub

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Property ReasonForLossCode(Optional ByVal arithOperator As String = "=") As String
               '********'********'********'********'********'********'********'********'********'********'********'********

               Get
                   ' Returns the value stored under "[Reason For Loss Code]", with String.Empty as
                   ' the fallback argument.
                   Return GetFilterValue(Of String)(ViewTableName, "[Reason For Loss Code]", String.Empty)
               End Get

               Set(ByVal value As String)
                   ' Example: ReasonForLossCode = "DMG" records "[ Reason  For  Loss  Code] =
                   ' DMG".
                   SetFilter(ViewTableName, "[Reason For Loss Code]", DbType.String, value,
                   arithOperator, "[ Reason  For  Loss  Code] " & arithOperator & " " & Convert.ToString(value), "ReasonForLossCode")
               End Set

           End Property

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Sub SetReasonForLossDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
               '********'********'********'********'********'********'********'********'********'********'********'********

               SetFilter(ViewTableName, "[Reason For Loss Description]", DbType.String, value,
                   arithOperator, "[ Reason  For  Loss  Description]" & arithOperator & " " & description, "ReasonForLossDescription")

           End Sub

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Property ReasonForLossDescription(Optional ByVal arithOperator As String = "=") As String
               '********'********'********'********'********'********'********'********'********'********'********'********

               Get
                   ' Must use the same bracketed name as SetReasonForLossDescription and the
                   ' setter.
                   Return GetFilterValue(Of String)(ViewTableName, "[Reason For Loss Description]", String.Empty)
               End Get

               Set(ByVal value As String)

                   ' The value's own text forms the readable description.
                   SetFilter(ViewTableName, "[Reason For Loss Description]", DbType.String, value,
                   arithOperator, "[ Reason  For  Loss  Description] " & arithOperator & " " & Convert.ToString(value), "ReasonForLossDescription")
               End Set

           End Property

#End Region

#Region "PackedOnDate Variables for PivotTables"

           '********'********'********'********'********'********'********'********'********'********'********'********
           'Variable or field level properties linked to the Variable
           '    To maintain a link from a variable in a filter, via a meaningful name to that 
           '    variable we set up additional members linking to a particular variable. 
           '    These will relevant to a field on which a criteria can be placed.
           '    We think of them as Variable level properties. For example there can be 
           '    'Variable level' properties such as Value Description (which may be fairly 
           '    complex involving look ups in other tables)
           '********'********'********'********'********'********'********'********'********'********'********'********

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Sub SetPackedOnDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
               '********'********'********'********'********'********'********'********'********'********'********'********

               SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value,
                   arithOperator, "Packed On Date" & arithOperator & " " & description, "PackedOnDate")

           End Sub

           '********'********'********'********'********'********'********'********'********'********'********'********
           Public Overloads Property PackedOnDate(Optional ByVal arithOperator As String = "=") As Date
               '********'********'********'********'********'********'********'********'********'********'********'********

               Get
                   ' Returns the stored date, with Date.MinValue passed as the fallback argument;
                   ' the operator used to set it is not returned.
                   Return GetFilterValue(Of Date)(ViewTableName, "PackedOnDate", Date.MinValue)
               End Get

               Set(ByVal value As Date)
                   ' Stored as DbType.DateTime. The description formats the date with
                   ' Convert.ToString, which follows the current culture, so the same date can
                   ' read differently on machines with different regional settings, e.g. "Packed
                   ' On Date >= " followed by the local date text.
                   SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, arithOperator, "Packed On Date " & arithOperator & " " & Convert.ToString(value), "PackedOnDate")
               End Set

           End Property

#End Region

#End Region

       End Class
   End Class
