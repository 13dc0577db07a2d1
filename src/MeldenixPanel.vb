' Paints a panel with a light outline and a 30-pixel vertical gradient band along its top, and
' fills the rest with the gradient's end colour. Each of the three colour properties stores its
' value and invalidates the panel. OnPaintBackground works out its rectangles from ClientRectangle
' and Dock on every paint. The constructor turns on double buffering and resize redraw so the
' drawing follows size changes.
Imports System.Drawing.Drawing2D

<ToolboxBitmap(GetType(Panel))>
Public Class MeldenixPanel
    Inherits Panel

    Private colGradient As Color = Color.FromArgb(246, 245, 242)
    Private colGradientEnd As Color = Color.White
    Private colOutLine As Color = Color.FromArgb(180, 180, 180)
    Public Property fnSetGradientColor() As Color
        Get
            Return colGradient
        End Get
        Set(ByVal Value As Color)
            colGradient = Value
            Invalidate()
        End Set
    End Property
    Public Property fnSetGradientColorEnd() As Color
        Get
            Return colGradientEnd
        End Get
        Set(ByVal Value As Color)
            colGradientEnd = Value
            Invalidate()
        End Set
    End Property
    Public Property fnSetOutLineColor() As Color
        Get
            Return colOutLine
        End Get
        Set(ByVal Value As Color)
            colOutLine = Value
            Invalidate()
        End Set
    End Property

    Public Sub New()
        ' Repaints the whole panel when it is resized, because the outline and band widths depend
        ' on the client size.
        ResizeRedraw = True
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        ' This style must be set for OnNotifyMessage below to be called at all.
        SetStyle(ControlStyles.EnableNotifyMessage, True)
        Me.DoubleBuffered = True

    End Sub
    Protected Overrides Sub OnNotifyMessage(m As Message)
        If m.Msg <> &H14 Then
            'Filter out the WM_ERASEBKGND message
            MyBase.OnNotifyMessage(m)
        End If
    End Sub
    'Paint Background gradient and outLine
    Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)

        Dim rctOutlinePanel As New Rectangle
        Dim rctBackgroundPanel As Rectangle
        Dim sbfGradientEnd As New SolidBrush(colGradientEnd)
        Dim penOutlineColor As New Pen(colOutLine)
        Dim lrbGradientColor As LinearGradientBrush = Nothing

        MyBase.OnPaintBackground(e)
        Try
            'Calculate the rectangle area for outline and gradient background
            If Dock = DockStyle.None Then
                rctOutlinePanel.X = ClientRectangle.X
                rctOutlinePanel.Y = ClientRectangle.Y
                If ClientRectangle.Width <= 0 Then
                    rctOutlinePanel.Width = 1
                Else
                    rctOutlinePanel.Width = ClientRectangle.Width
                End If
                If ClientRectangle.Height <= 0 Then
                    rctOutlinePanel.Height = 1
                Else
                    rctOutlinePanel.Height = ClientRectangle.Height
                End If
                rctBackgroundPanel = rctOutlinePanel
            Else
                rctOutlinePanel = ClientRectangle
                rctBackgroundPanel = ClientRectangle
            End If

            ' DrawRectangle covers Width+1 by Height+1 pixels, so shrinking by one keeps the right
            ' and bottom lines inside the client area; a 200×100 panel gets a 199×99 outline.
            If rctOutlinePanel.Width > 1 Then
                rctOutlinePanel.Width -= 1
            End If
            If rctOutlinePanel.Height > 1 Then
                rctOutlinePanel.Height -= 1
            End If

            If ClientRectangle.Width = 0 Then
                rctOutlinePanel.Width += 1
            End If
            If ClientRectangle.Height = 0 Then
                rctOutlinePanel.Height += 1
            End If

            ' Both rectangles have a 4×4 minimum, so even a zero-size panel gets a 4×4 outline and
            ' a non-empty rectangle for the gradient brush.
            If rctOutlinePanel.Width < 4 Then
                rctOutlinePanel.Width = 4
            End If

            If rctOutlinePanel.Height < 4 Then
                rctOutlinePanel.Height = 4
            End If
            If rctBackgroundPanel.Width < 4 Then
                rctBackgroundPanel.Width = 4
            End If
            If rctBackgroundPanel.Height < 4 Then
                rctBackgroundPanel.Height = 4
            End If
            ' The band is inset 2 pixels from the top left and is 4 pixels narrower than the
            ' panel; a 200-wide panel gives 196, and a width of 4 or less collapses it to 1. Its
            ' height is always 30, whatever the panel height.
            rctBackgroundPanel.X = rctBackgroundPanel.X + 2
            rctBackgroundPanel.Y = rctBackgroundPanel.Y + 2
            If rctBackgroundPanel.Width <= 4 Then
                rctBackgroundPanel.Width = 1
            Else
                rctBackgroundPanel.Width = rctBackgroundPanel.Width - 4
            End If
            rctBackgroundPanel.Height = 30

            lrbGradientColor = New LinearGradientBrush(rctBackgroundPanel, colGradient, colGradientEnd, LinearGradientMode.Vertical)
            ' The end colour fills the outline rectangle first, the band is painted over it, and
            ' the outline comes last so neither fill covers it.
            e.Graphics.FillRectangle(sbfGradientEnd, rctOutlinePanel)
            e.Graphics.FillRectangle(lrbGradientColor, rctBackgroundPanel)

            e.Graphics.DrawRectangle(penOutlineColor, rctOutlinePanel)
        Catch
        Finally
            ' Drawing errors are swallowed, and the brushes and pen are released here either way.
            sbfGradientEnd.Dispose()
            penOutlineColor.Dispose()
            lrbGradientColor.Dispose()
        End Try
    End Sub
End Class
