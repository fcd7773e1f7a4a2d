Imports DevExpress.XtraTreeList.Nodes
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Edits one ObjectSecurity record: the control (assembly, form, child, key and inheriting name)
''' that security groups can hide or disable.
''' </summary>
Public Class ObjectSecurityEdit
    Inherits RecordFieldsEditForm

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs, New ObjectSecurity(sysArgs), "Object Security",
                   {"ObjectSecurityName", "AssemblyName", "ParentName", "ParentTypeName", "ChildName", "ChildTypeName", "KeyName", "InheritingName", "IsProtected"})
    End Sub

    ''' <summary>
    ''' The security view's node this record was opened for.
    ''' </summary>
    Public Property RequestingTreeListNode As TreeListNode

    ''' <summary>
    ''' Starts a new record for the control of a security view node, named text.
    ''' </summary>
    Public Overloads Sub AddNew(ByVal node As ObjectSecurityNode, ByVal text As String)
        With CType(Record, ObjectSecurity)
            .AddNew()
            .ObjectSecurityName = text
            .AssemblyName = node.AssemblyName
            .ParentName = node.ParentName
            .ParentTypeName = node.ParentTypeName
            .ChildName = node.ChildName
            .ChildTypeName = node.ChildTypeName
            .KeyName = node.KeyName
            .InheritingName = node.InheritingName
        End With
        SetUIData()
    End Sub

End Class
