<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MeldenixButton
    Inherits System.Windows.Forms.Button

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
        Me.SuspendLayout()
        '
        'RiverButton1
        '
        Me.Name = "RiverButton1"
        Me.ResumeLayout(False)
        Me.Size = New Size(88, 24)
        Me.Text = "확인"
        Me.DoubleBuffered = True
    End Sub

End Class
