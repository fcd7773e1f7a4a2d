Imports DevExpress.XtraPivotGrid

Namespace Pivot
    ''' <summary>
    ''' Search helper attached to a pivot grid's field list. Detach lets go of the grid before the
    ''' helper is dropped.
    ''' </summary>
    Public Class CustomizationFindHelper
        Private mPivotGrid As PivotGridControl

        Public Sub New(ByVal pivotGrid As PivotGridControl)
            mPivotGrid = pivotGrid
        End Sub

        Public Sub Detach()
            mPivotGrid = Nothing
        End Sub
    End Class
End Namespace
