' Draws a custom button face whose colours depend on one of four styles and on three states:
' disabled, hot and pressed. It can also draw an optional help frame, an image and a focus cue.
' Each public property stores its value, and all of them except the right padding call Invalidate,
' so the next OnPaint shows the change. OnPaint reads the live mouse position and button itself to
' decide between hot and pressed. It builds its rectangles from the control size minus the right
' padding, then paints the background, corner dot, two-tone outline, help frame, image and text,
' and focus rectangle, in that order. The two image helpers return new bitmaps, which OnPaint
' disposes after drawing.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Public Partial Class MeldenixButtonTop
    Inherits MeldenixButton

    ''' <summary>
    ''' Chooses the colour of the corner dot and of the pressed tint; NoStyle hides the dot and uses
    ''' a grey tint instead.
    ''' </summary>
    Private bsButtonStyle As ButtonStyle = ButtonStyle.DefaultButtons
    ''' <summary>
    ''' True keeps the outline greys at their base values of 219 and 202; False subtracts 100 from
    ''' each channel, which gives darker outlines of 119 and 102.
    ''' </summary>
    Private blnSoftButtonTF As Boolean = False
    Private blnHelpFocusTF As Boolean = False
    ''' <summary>
    ''' This many pixels are taken off the control width before any rectangle is built, so a strip
    ''' on the right gets only the Clear to BackColor.
    ''' </summary>
    Private intRightPadding As Integer = 0
    Public Enum ButtonStyle
        DefaultButtons
        WorkButtons
        CloseButtons
        NoStyle
    End Enum

    Public Property fnButtonStyle() As ButtonStyle
        Get
            Return bsButtonStyle
        End Get
        Set(ByVal value As ButtonStyle)
            bsButtonStyle = value
            Invalidate()
        End Set
    End Property

    Public Property fnHelpButton() As Boolean
        Get
            Return blnHelpFocusTF
        End Get
        Set(ByVal value As Boolean)
            blnHelpFocusTF = value
            Invalidate()
        End Set
    End Property

    Public Property fnRightPadding() As Integer
        Get
            Return intRightPadding
        End Get
        Set(ByVal value As Integer)
            intRightPadding = value
        End Set
    End Property

    Public Property fnSoftButton() As Boolean
        Get
            Return blnSoftButtonTF
        End Get
        Set(ByVal value As Boolean)
            blnSoftButtonTF = value
            Invalidate()
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Returns a copy with red, green and blue scaled by 0.9 and alpha unchanged, so a channel
    ''' value of 200 becomes 180. The caller owns the returned bitmap and must dispose it. If
    ''' drawing fails, the exception is swallowed and a blank bitmap of the same size is returned.
    ''' </summary>
    Private Function fnSetImageHard(img As Image) As Image
        Dim cmxColor As ColorMatrix
        Dim iaAttributes As ImageAttributes
        Dim bmNewImage As Bitmap
        bmNewImage = New Bitmap(img.Width, img.Height)
        Try
            Dim graph As Graphics = Graphics.FromImage(bmNewImage)
            cmxColor = New ColorMatrix
            cmxColor.Matrix00 = 0.9F
            cmxColor.Matrix11 = 0.9F
            cmxColor.Matrix22 = 0.9F
            iaAttributes = New ImageAttributes
            iaAttributes.SetColorMatrix(cmxColor, ColorMatrixFlag.Default, ColorAdjustType.Bitmap)
            graph.DrawImage(img, New Rectangle(0, 0, bmNewImage.Width, bmNewImage.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel, iaAttributes)
            iaAttributes.Dispose()
            graph.Dispose()
        Catch ex As Exception
        End Try
        Return bmNewImage
    End Function
    ''' <summary>
    ''' Returns a copy whose alpha is multiplied by opacity (Matrix33), with colours unchanged; at
    ''' 0.3 a fully opaque pixel of 255 drops to about 76. Ownership and failure behave as in
    ''' fnSetImageHard.
    ''' </summary>
    Private Function fnSetImageOpacity(img As Image, opacity As Single) As Image
        Dim cmxColor As ColorMatrix
        Dim iaAttributes As ImageAttributes
        Dim bmNewImage As Bitmap
        bmNewImage = New Bitmap(img.Width, img.Height)
        Try
            Dim graph As Graphics = Graphics.FromImage(bmNewImage)
            cmxColor = New ColorMatrix
            cmxColor.Matrix33 = opacity
            iaAttributes = New ImageAttributes
            iaAttributes.SetColorMatrix(cmxColor, ColorMatrixFlag.Default, ColorAdjustType.Bitmap)
            graph.DrawImage(img, New Rectangle(0, 0, bmNewImage.Width, bmNewImage.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel, iaAttributes)
            iaAttributes.Dispose()
            graph.Dispose()
        Catch ex As Exception
        End Try
        Return bmNewImage
    End Function
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim rctBackGround As Rectangle
        Dim rctOutLine As Rectangle
        Dim rctBlurGradient As Rectangle

        Dim lrbNormalGradientBG As LinearGradientBrush = Nothing

        Dim intShade As Integer
        Dim ptsOutLine1() As Point
        Dim ptsOutLine2() As Point
        Dim ptsButtonArrow() As PointF

        ' Offset added to the outline greys: 0 for soft buttons, -100 otherwise.
        intShade = IIf(blnSoftButtonTF, 0, -100)
        Dim sbrWhite As New SolidBrush(Color.White)
        Dim penOut1 As New Pen(Color.FromArgb(219 + intShade, 219 + intShade, 219 + intShade))
        Dim penOut2 As New Pen(Color.FromArgb(202 + intShade, 202 + intShade, 202 + intShade))
        Dim penBlur1 As New Pen(Color.FromArgb(160, 160, 160))

        Dim blnHot As Boolean = False
        Dim blnPress As Boolean = False
        Dim strSF As New StringFormat
        Dim strSFTextImage As New StringFormat
        Dim sbfText As SolidBrush
        Dim sbrDot = New SolidBrush(Color.White)
        Dim colPressTint As Color = Color.White

        Try
            strSF.Alignment = StringAlignment.Center
            strSF.LineAlignment = StringAlignment.Center
            strSFTextImage.Alignment = StringAlignment.Near
            strSFTextImage.LineAlignment = StringAlignment.Center
            sbfText = New SolidBrush(MyBase.ForeColor)

            ' Base rectangle at the origin, narrowed by the right padding. The other three
            ' rectangles are copied from it before the 8-pixel minimum below is applied, so
            ' rctOutLine and rctBlurGradient keep the unclamped size.
            Dim rctBlurBackground As New Rectangle(New Point(0, 0), New Size(Size.Width - intRightPadding, Size.Height))
            rctBackGround = rctBlurBackground
            rctOutLine = rctBlurBackground
            rctBlurGradient = rctBlurBackground
            ReDim ptsOutLine1(3)
            ReDim ptsOutLine2(5)
            ' Neither face rectangle may be smaller than 8×8; a smaller control is painted as if
            ' it were 8×8, and the drawing is clipped to the control.
            If rctBlurBackground.Width < 8 Then
                rctBlurBackground.Width = 8
            End If
            If rctBlurBackground.Height < 8 Then
                rctBlurBackground.Height = 8
            End If
            If rctBackGround.Width < 8 Then
                rctBackGround.Width = 8
            End If
            If rctBackGround.Height < 8 Then
                rctBackGround.Height = 8
            End If
            ' After shrinking by one, the right and bottom coordinates of rctBackGround are the
            ' last pixel column and row, which the outline points below use as edges.
            rctBackGround.Width -= 1
            rctBackGround.Height -= 1
            ' The normal gradient covers the lower half of the face. For a 100×30 control,
            ' rctBackGround is 99×29, giving X=1, Y=Round(14.5)-1=13 (Math.Round rounds to even),
            ' Width=98 and Height=CInt(14.5)=14.
            rctBlurGradient.X += 1
            rctBlurGradient.Y += Math.Round(rctBackGround.Height / 2) - 1
            rctBlurGradient.Width -= 2
            rctBlurGradient.Height = CInt(rctBackGround.Height / 2)

            ' Dot colour for each style; with NoStyle the dot stays white but is not drawn.
            Select Case bsButtonStyle
                Case ButtonStyle.DefaultButtons
                    sbrDot.Color = Color.FromArgb(9, 190, 255)
                Case ButtonStyle.WorkButtons
                    sbrDot.Color = Color.FromArgb(255, 177, 33)
                Case ButtonStyle.CloseButtons
                    sbrDot.Color = Color.FromArgb(189, 85, 222)
            End Select


            ' Disabled takes priority over mouse state and gives a faint gradient, light outlines,
            ' and grey text and dot.
            If Not Me.Enabled Then
                lrbNormalGradientBG = New LinearGradientBrush(rctBlurGradient, Color.FromArgb(255, 255, 255), Color.FromArgb(250, 250, 250), LinearGradientMode.Vertical)
                penOut1.Color = Color.FromArgb(230, 230, 230)
                penOut2.Color = Color.FromArgb(230, 230, 230)
                sbfText.Color = Color.FromArgb(180, 180, 180)
                sbrDot.Color = Color.FromArgb(180, 180, 180)

            ElseIf PointToClient(MousePosition).X < rctBlurBackground.Width And PointToClient(MousePosition).Y < rctBlurBackground.Height And PointToClient(MousePosition).X > rctBlurBackground.X And PointToClient(MousePosition).Y > rctBlurBackground.Y Then

                ' If the mouse is strictly inside the face and the left button is not held, the
                ' button is hot; if the left button is held, it is pressed. Because the live mouse
                ' state is read, the result reflects the moment of painting.
                If MouseButtons <> MouseButtons.Left Then
                    'If button was not pressed
                    blnHot = True
                    lrbNormalGradientBG = New LinearGradientBrush(rctBlurGradient, Color.FromArgb(252, 252, 252), Color.FromArgb(244, 244, 244), LinearGradientMode.Vertical)
                    penOut1.Color = Color.FromArgb(189, 189, 189)
                    penOut2.Color = Color.FromArgb(162, 162, 162)
                Else
                    ' Pressed: the gradient moves to the top and covers all but the bottom 8
                    ' pixels, fading from a tint set by the style to white.
                    blnPress = True
                    rctBlurGradient.X = rctBackGround.X + 1
                    rctBlurGradient.Y = rctBackGround.Y + 1
                    rctBlurGradient.Width = rctBackGround.Width - 1
                    rctBlurGradient.Height = rctBackGround.Height - 8
                    Select Case bsButtonStyle
                        Case ButtonStyle.DefaultButtons
                            colPressTint = Color.FromArgb(235, 250, 255)
                        Case ButtonStyle.WorkButtons
                            colPressTint = Color.FromArgb(255, 245, 227)
                        Case ButtonStyle.CloseButtons
                            colPressTint = Color.FromArgb(250, 237, 255)
                        Case ButtonStyle.NoStyle
                            colPressTint = Color.FromArgb(220, 220, 220)
                    End Select

                    lrbNormalGradientBG = New LinearGradientBrush(rctBlurGradient, colPressTint, Color.FromArgb(255, 255, 255), LinearGradientMode.Vertical)
                    ' Pressed outlines reverse the normal contrast: the top-left line (182) is
                    ' darker than the bottom-right one (219), and both are shifted by intShade.
                    penOut1.Color = Color.FromArgb(182 + intShade, 182 + intShade, 182 + intShade)
                    penOut2.Color = Color.FromArgb(219 + intShade, 219 + intShade, 219 + intShade)
                End If
            Else
                ' Neither disabled nor under the mouse: the same gradient as hot, but the outlines
                ' keep the greys set when the pens were created.
                lrbNormalGradientBG = New LinearGradientBrush(rctBlurGradient, Color.FromArgb(252, 252, 252), Color.FromArgb(244, 244, 244), LinearGradientMode.Vertical)
            End If

            'Paint Border + Backgrounds
            e.Graphics.Clear(BackColor)

            ' A white fill inset one pixel on every side comes first, and the gradient band is
            ' painted over it.
            e.Graphics.FillRectangle(sbrWhite, rctBlurBackground.X + 1, rctBlurBackground.Y + 1, rctBlurBackground.Width - 2, rctBlurBackground.Height - 2)
            e.Graphics.FillRectangle(lrbNormalGradientBG, rctBlurGradient)

            'Paint Button Dot
            Dim intPressOffset As Integer
            ' In the pressed state the dot, text and image all move down one pixel.
            intPressOffset = IIf(blnPress, 1, 0)
            If Not bsButtonStyle = ButtonStyle.NoStyle Then
                ' A right triangle with 6-pixel legs, placed 3 pixels in from the top-left corner.
                ptsButtonArrow = New PointF() {New PointF(rctBackGround.X + 3, rctBackGround.Y + 3 + intPressOffset),
                                                New PointF(rctBackGround.X + 9, rctBackGround.Y + 3 + intPressOffset),
                                                New PointF(rctBackGround.X + 3, rctBackGround.Y + 9 + intPressOffset)}
                e.Graphics.FillPolygon(sbrDot, ptsButtonArrow)
            End If
            'Paint Outlines
            ptsOutLine1(0) = New Point(rctBackGround.X, rctBackGround.Y + rctBackGround.Height - 2)
            ' Left and top edges, with 2-pixel diagonal corners, drawn with penOut1.
            ptsOutLine1(1) = New Point(rctBackGround.X, rctBackGround.Y + 2)
            ptsOutLine1(2) = New Point(rctBackGround.X + 2, rctBackGround.Y)
            ptsOutLine1(3) = New Point(rctBackGround.X + rctBackGround.Width - 2, rctBackGround.Y)
            e.Graphics.DrawLines(penOut1, ptsOutLine1)

            ' Right and bottom edges with diagonal corners, drawn with penOut2; the two different
            ' greys give the edge its two-tone look.
            ptsOutLine2(0) = New Point(rctBackGround.X + rctBackGround.Width - 1, rctBackGround.Y + 1)
            ptsOutLine2(1) = New Point(rctBackGround.X + rctBackGround.Width, rctBackGround.Y + 2)
            ptsOutLine2(2) = New Point(rctBackGround.X + rctBackGround.Width, rctBackGround.Y + rctBackGround.Height - 2)
            ptsOutLine2(3) = New Point(rctBackGround.X + rctBackGround.Width - 2, rctBlurBackground.Y + rctBackGround.Height)
            ptsOutLine2(4) = New Point(rctBackGround.X + 2, rctBackGround.Y + rctBackGround.Height)
            ptsOutLine2(5) = New Point(rctBackGround.X + 1, rctBackGround.Y + rctBackGround.Height - 1)
            e.Graphics.DrawLines(penOut2, ptsOutLine2)

            'Paint Help Frame
            If blnHelpFocusTF = True Then

                ' A dotted 3-pixel frame, inset one pixel and drawn over the outline, appears
                ' while fnHelpButton is set.
                Dim pnFocus As Pen
                pnFocus = New Pen(Color.OrangeRed, 3)
                pnFocus.DashStyle = DashStyle.Dot
                pnFocus.DashCap = DashCap.Round
                e.Graphics.DrawRectangle(pnFocus, rctBlurBackground.X + 1, rctBlurBackground.Y + 1, rctBlurBackground.Width - 3, rctBlurBackground.Height - 3)
                pnFocus.Dispose()
            End If

            ' Without an image, the text is centred on the face and offset by GapX and GapY.
            If Me.Image Is Nothing Then
                'Get And Draw Text
                e.Graphics.DrawString(MyBase.Text, MyBase.Font, sbfText, CSng(rctBlurBackground.Width / 2 + GapX), CSng(Math.Round(rctBlurBackground.Height / 2) + GapY + 1 + intPressOffset), strSF)
            Else  'Draw Image + Write Text

                ' The image starts 8 pixels from the left plus GapImageX and is centred on the
                ' full control height; a 16-pixel image in a 30-pixel control gets y = 15 - 8 +
                ' GapImageY = 7.
                Dim x As Integer = 8 + GapImageX
                Dim y As Integer = (Me.Size.Height / 2) - (Me.Image.Size.Height / 2) + GapImageY + IIf(blnPress, 1, 0)

                ' A disabled button draws the image at 30% opacity, a hot or pressed one draws it
                ' darkened, and otherwise it is drawn unchanged.
                If Not Me.Enabled Then
                    Using imgFaded As Image = fnSetImageOpacity(Me.Image, 0.3)
                        e.Graphics.DrawImage(imgFaded, x, y, Me.Image.Width, Me.Image.Height)
                    End Using
                Else
                    If blnHot Or blnPress Then
                        Using imgHard As Image = fnSetImageHard(Me.Image)
                            e.Graphics.DrawImage(imgHard, x, y, Me.Image.Width, Me.Image.Height)
                        End Using
                    Else
                        e.Graphics.DrawImage(Me.Image, x, y, Me.Image.Width, Me.Image.Height)
                    End If
                End If


                ' The text is left-aligned and starts 4 pixels right of the image, with GapImageX
                ' added a second time.
                e.Graphics.DrawString(MyBase.Text, MyBase.Font, sbfText, CSng(x + Me.Image.Size.Width + 4 + GapImageX), CSng(Math.Round(rctBlurBackground.Height / 2) + GapY + 1 + intPressOffset), strSFTextImage)

            End If

            'Paint Focus
            If Me.Focused Then
                ' The focus cue is inset 2 pixels from the unclamped face, and shrinking by 5
                ' keeps its right and bottom sides 3 pixels inside.
                rctOutLine.X += 2
                rctOutLine.Y += 2
                rctOutLine.Width -= 5
                rctOutLine.Height -= 5
                penBlur1.DashStyle = DashStyle.Dot
                e.Graphics.DrawRectangle(penBlur1, rctOutLine)
            End If
        Catch
            'something has gone wrong, return empty to keep app running
        Finally
            ' The brushes, pens and string formats created above are released here whether or not
            ' painting threw.
            sbrWhite.Dispose()
            penOut1.Dispose()
            penOut2.Dispose()
            penBlur1.Dispose()
            If lrbNormalGradientBG IsNot Nothing Then lrbNormalGradientBG.Dispose()
            strSF.Dispose()
            strSFTextImage.Dispose()
            sbfText.Dispose()
            sbrDot.Dispose()
        End Try
    End Sub
End Class
