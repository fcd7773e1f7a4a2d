Imports System.Reflection
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Works with a business object of this assembly chosen by its class name: the object is created
''' on first use, and its properties, methods and fields are reached by name.
''' </summary>
Public Class BusinessObjectHelper

    Private ReadOnly _sysArgs As ISystemArguments
    Private ReadOnly _className As String
    Private _businessObject As BaseBusinessClass

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal className As String)
        _sysArgs = sysArgs
        _className = className
    End Sub

    ''' <summary>
    ''' The class name is the entry of classNames at the position of mode.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal mode As Integer, ByVal classNames() As String)
        Me.New(sysArgs, classNames(mode))
    End Sub

    Public ReadOnly Property ClassName As String
        Get
            Return _className
        End Get
    End Property

    Public ReadOnly Property BusinessObject As BaseBusinessClass
        Get
            If _businessObject Is Nothing Then
                Dim objectType As Type = GetType(BusinessObjectHelper).Assembly.GetType(GetType(BusinessObjectHelper).Namespace & "." & _className, True)
                _businessObject = CType(Activator.CreateInstance(objectType, _sysArgs), BaseBusinessClass)
            End If
            Return _businessObject
        End Get
    End Property

    Public Property Id As Object
        Get
            Return BusinessObject.ID
        End Get
        Set(ByVal value As Object)
            BusinessObject.ID = value
        End Set
    End Property

    ''' <summary>
    ''' A property of the business object, by name.
    ''' </summary>
    Default Public Property Item(ByVal propertyName As String) As Object
        Get
            Return CallByName(BusinessObject, propertyName, CallType.Get)
        End Get
        Set(ByVal value As Object)
            CallByName(BusinessObject, propertyName, CallType.Let, value)
        End Set
    End Property

    ''' <summary>
    ''' A property of the given object, by name.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal target As Object, ByVal propertyName As String) As Object
        Get
            Return CallByName(target, propertyName, CallType.Get)
        End Get
    End Property

    Public Function DynamicFunction(ByVal methodName As String, ByVal parameterTypes() As Type, ByVal bindingAttr As BindingFlags, ByVal args() As Object) As Object
        Return DynamicFunction(BusinessObject, methodName, parameterTypes, bindingAttr, args)
    End Function

    Public Function DynamicFunction(ByVal target As Object, ByVal methodName As String, ByVal parameterTypes() As Type, ByVal bindingAttr As BindingFlags, ByVal args() As Object) As Object
        Dim method As MethodInfo = target.GetType.GetMethod(methodName, bindingAttr, Nothing, parameterTypes, Nothing)
        If method Is Nothing Then Throw New MissingMethodException(target.GetType.Name, methodName)
        Return method.Invoke(target, args)
    End Function

    ''' <summary>
    ''' A field of the given object by name, looked for in its class and then in each base class.
    ''' </summary>
    Public Function GetDynamicField(ByVal target As Object, ByVal bindingAttr As BindingFlags, ByVal fieldName As String) As Object
        Dim objectType As Type = target.GetType
        While objectType IsNot Nothing
            Dim field As FieldInfo = objectType.GetField(fieldName, bindingAttr Or BindingFlags.DeclaredOnly)
            If field IsNot Nothing Then Return field.GetValue(target)
            objectType = objectType.BaseType
        End While
        Throw New MissingFieldException(target.GetType.Name, fieldName)
    End Function

End Class
