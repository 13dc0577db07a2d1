Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MeldenixButtonTop
    Inherits MeldenixButton

    'UserControl 재정의가 구성 요소 목록을 정리합니다.
    <DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As IContainer

    <DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Me.Name = "MeldenixButtonTop1"
        Me.ResumeLayout(False)

        Me.Size = New System.Drawing.Size(72, 32)
        Me.Text = "확인"

        Me.DoubleBuffered = True
    End Sub
End Class
