<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class RsBaseLayoutEditControl
    Inherits RsBaseControl

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ErrProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.ErrProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.ErrProvider1.ContainerControl = Me
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "RsBaseLayoutEditControl"
        CType(Me.ErrProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Protected WithEvents ErrProvider1 As System.Windows.Forms.ErrorProvider
End Class
