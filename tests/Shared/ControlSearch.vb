Imports System.Windows.Forms

''' <summary>Finds controls on a screen the way a user sees them: anywhere below a parent.</summary>
Public Module ControlSearch

    ''' <summary>The controls of type T below the parent, searching inside a control only when it is not a T itself.</summary>
    Public Function FindControls(Of T As Control)(parent As Control) As IEnumerable(Of T)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) If(TypeOf c Is T, {DirectCast(c, T)}, FindControls(Of T)(c)))
    End Function

End Module
