Option Strict On
Option Explicit On
Option Infer Off

Imports System.Dynamic
Imports System.Data.Linq.Mapping

''' <summary>
''' This object represents a dyanmic object.  This object extends the Dynamic Object.
''' In order to get the dynamic object to work you have to override the TrySetMember and TryGetMember functions
''' </summary>
<Table(Name:="RadDynamicObject")>
Public Class DynamicDictionary

    Inherits System.Dynamic.DynamicObject

    ''' <summary>
    ''' Store all the previous used values.
    ''' </summary>
    Private _Dictionary As Dictionary(Of String, Object)

    Public Sub New()
        _Dictionary = New Dictionary(Of String, Object)()
    End Sub

    ''' <summary>
    ''' Some times you need to reuse the dictionary!
    ''' </summary>
    ''' <param name="dictionary"></param>
    Public Sub New(ByVal dictionary As Dictionary(Of String, Object))
        _Dictionary = New Dictionary(Of String, Object)()
        ' The caller's dictionary is kept, not copied, so changes made here or by the caller show
        ' up in both, and its key comparer applies.
        _Dictionary = dictionary
    End Sub

    ''' <summary>
    ''' Return the main dictionary
    ''' </summary>
    ''' <returns></returns>
    Public Function GetDictionary() As Dictionary(Of String, Object)
        Return _Dictionary
    End Function

    ''' <summary>
    ''' When the developer uses the object, if it is a member of the dictionary,
    ''' it will run this code
    ''' </summary>
    ''' <param name="binder"></param>
    ''' <param name="result"></param>
    ''' <returns></returns>
    Public Overrides Function TryGetMember(ByVal binder As GetMemberBinder, ByRef result As Object) As Boolean

        ' Dynamic member names are lowercased with the current culture, so obj.Name and obj.NAME
        ' read the same key. The string indexer below does not lowercase.
        Dim name As String = binder.Name.ToLower()

        ' If the property name is found in a dictionary,
        ' set the result parameter to the property value and return true.
        ' Otherwise, return false.

        Return _Dictionary.TryGetValue(name, result)

    End Function


    ''' <summary>
    ''' If you assign a new value to the object, if its a member of the dictionary,
    ''' it will trigger this code
    ''' </summary>
    ''' <param name="binder"></param>
    ''' <param name="value"></param>
    ''' <returns></returns>
    Public Overrides Function TrySetMember(ByVal binder As SetMemberBinder, ByVal value As Object) As Boolean
        _Dictionary(binder.Name.ToLower()) = value

        Return True
    End Function

    ''' <summary>
    ''' This will allow you to call any public function on the dictionary!
    ''' </summary>
    ''' <param name="binder"></param>
    ''' <param name="args"></param>
    ''' <param name="result"></param>
    ''' <returns></returns>
    Public Overrides Function TryInvokeMember(ByVal binder As InvokeMemberBinder, ByVal args As Object(), ByRef result As Object) As Boolean


        Try
            Dim dictionaryType As Type = GetType(Dictionary(Of String, Object))

            ' The method name and argument types must match a public Dictionary method. Any
            ' failure returns False, so the runtime reports a binder error rather than the
            ' original exception.
            result = dictionaryType.InvokeMember(binder.Name, System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.InvokeMethod, Nothing, _Dictionary, args)

            Return True

        Catch ex As Exception
            result = Nothing
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Returns the enumerable set of names of the dictionary
    ''' </summary>
    ''' <returns></returns>
    Public Function GetMembers() As String()

        ' Return all keys in the collection
        Return _Dictionary.Keys.ToArray()

    End Function

    ''' <summary>
    ''' Returns all dynamic member names added to the dictionary
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function GetDynamicMemberNames() As System.Collections.Generic.IEnumerable(Of String)
        ' This is the live key view, so adding keys while it is being enumerated throws.
        ' GetMembers returns a copy instead.
        Return _Dictionary.Keys()
    End Function

    ''' <summary>
    ''' Indexer to get items within the dynamic object's dictionary by array
    ''' </summary>
    ''' <param name="index"></param>
    ''' <value></value>
    ''' <returns></returns>
    Default Public Property Item(ByVal index As Integer) As Object
        Get
            ' Positions follow the dictionary's enumeration order, which Dictionary does not
            ' promise to keep.
            Return _Dictionary.Values(index)
        End Get
        Set(ByVal value As Object)

            ' Get the property name of parameter i.
            Dim name As String = _Dictionary.Keys(index)

            ' Set the property value.
            _Dictionary(name) = value
        End Set
    End Property

    ''' <summary>
    ''' Indexer to get or set a member
    ''' </summary>
    ''' <param name="propertyName"></param>
    ''' <value></value>
    ''' <returns></returns>
    Default Public Property Item(ByVal propertyName As String) As Object
        Get
            ' The name is used exactly as given, so a key stored by dynamic set as "name" is not
            ' found by "Name". A missing key throws KeyNotFoundException.
            Return _Dictionary(propertyName)
        End Get
        Set(ByVal value As Object)
            _Dictionary(propertyName) = value
        End Set
    End Property


End Class
