''' <summary>
''' Draws a button entirely by hand in one of six looks, chosen through SetButtonStyle. Mouse enter,
''' leave, move and focus loss only invalidate the control. OnPaint then dispatches on StyleType,
''' and the Paint routines poll the cursor position and the left mouse button at draw time to pick
''' their look. The routines read the protected fields that the Set* properties wrap (gaps, flat
''' colours, sub-text, on/off and rounding flags). The two image helpers at the end return new
''' tinted copies of Image, which the callers dispose after drawing.
''' </summary>
Public Class MeldenixButton
#Region "Custom Properties & Declaration"
    ''' <summary>
    ''' Members take implicit values, so Black is 0, White 1 and Flat 2. Popup is pinned to 4, which
    ''' makes Tab 5 and WhiteFlat 6, and no member has the value 3. OnPaint compares against these
    ''' names, so a StyleType holding any other value, such as 3 through a cast, paints nothing.
    ''' </summary>
    Enum ButtonColorStyle
        Black
        White
        Flat

        Popup = 4
        Tab
        WhiteFlat

    End Enum
    ''' <summary>
    ''' Turns on the title-plus-subtitle layout in the Black and Flat styles when Text has more than
    ''' one line. Setting it repaints at once.
    ''' </summary>
    Public Property SetSubTextMode As Boolean
        Get
            Return SubTextMode
        End Get
        Set(value As Boolean)
            SubTextMode = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Only PaintPopup and PaintTab read this, and True selects their highlighted or selected look.
    ''' Setting it repaints immediately.
    ''' </summary>
    Public Property SetOnOff As Boolean
        Get
            Return OnOff
        End Get
        Set(value As Boolean)
            OnOff = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Horizontal text offset in pixels, added to the text anchor in every style. No Invalidate is
    ''' requested here, so the change first shows on the next paint, for example the next mouse move
    ''' over the control.
    ''' </summary>
    Public Property SetXGap As Integer
        Get
            Return GapX
        End Get
        Set(value As Integer)
            GapX = value
        End Set
    End Property
    ''' <summary>
    ''' Vertical text offset, added after the one-pixel baseline nudge in every style. Like SetXGap,
    ''' it takes effect on the next paint.
    ''' </summary>
    Public Property SetYGap As Integer
        Get
            Return GapY
        End Get
        Set(value As Integer)
            GapY = value
        End Set
    End Property
    ''' <summary>
    ''' In centred styles this shifts the centred image. In White and WhiteFlat the image starts at
    ''' x = 8 + this value, and the text start adds it a second time, so a value of 2 moves the
    ''' image by 2 and the text by 4.
    ''' </summary>
    Public Property SetImageXGap As Integer
        Get
            Return GapImageX
        End Get
        Set(value As Integer)
            GapImageX = value
        End Set
    End Property
    ''' <summary>
    ''' Added after vertical centring and before the one-pixel drop used while pressed.
    ''' </summary>
    Public Property SetImageYGap As Integer
        Get
            Return GapImageY
        End Get
        Set(value As Integer)
            GapImageY = value
        End Set
    End Property
    ''' <summary>
    ''' Selects which Paint routine OnPaint calls. No repaint is requested, so the new look appears
    ''' on the next paint.
    ''' </summary>
    Public Property SetButtonStyle As ButtonColorStyle
        Get
            Return StyleType
        End Get
        Set(value As ButtonColorStyle)
            StyleType = value
        End Set
    End Property
    ''' <summary>
    ''' Fill that Flat and Tab use when the enabled button is not under the cursor.
    ''' </summary>
    Public Property SetFlatColorNormal As Color
        Get
            Return FlatColorNormal
        End Get
        Set(value As Color)
            FlatColorNormal = value
        End Set
    End Property
    ''' <summary>
    ''' Hover fill for Flat and Tab. It is also the fill of a Tab whose OnOff is True, whatever the
    ''' mouse state.
    ''' </summary>
    Public Property SetFlatColorOver As Color
        Get
            Return FlatColorOver
        End Get
        Set(value As Color)
            FlatColorOver = value
        End Set
    End Property
    ''' <summary>
    ''' Fill that Flat and Tab use while the left button is held with the cursor over the enabled
    ''' control.
    ''' </summary>
    Public Property SetFlatColorClick As Color
        Get
            Return FlatColorClick
        End Get
        Set(value As Color)
            FlatColorClick = value
        End Set
    End Property
    ''' <summary>
    ''' Colour of the one-pixel border in Flat and Tab. The other styles use fixed border colours.
    ''' </summary>
    Public Property SetFlatColorOutline As Color
        Get
            Return FlatColorOutLine
        End Get
        Set(value As Color)
            FlatColorOutLine = value
        End Set
    End Property
    ''' <summary>
    ''' Only PaintWhiteFlat reads this. True cuts both left corners of the border by two pixels, and
    ''' False draws them square.
    ''' </summary>
    Public Property SetLeftRounding As Boolean
        Get
            Return LeftRounding
        End Get
        Set(value As Boolean)
            LeftRounding = value
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Right-side counterpart of SetLeftRounding, also read only by PaintWhiteFlat.
    ''' </summary>
    Public Property SetRightRounding As Boolean
        Get
            Return RightRounding
        End Get
        Set(value As Boolean)
            RightRounding = value
            Me.Invalidate()
        End Set
    End Property


    ''' <summary>
    ''' These defaults hold until a Set* property changes them. Derived classes can assign the
    ''' fields directly, but doing so requests no repaint.
    ''' </summary>
    Protected StyleType As ButtonColorStyle = ButtonColorStyle.Black
    Protected SubTextMode As Boolean = False
    Protected OnOff As Boolean = True
    Protected GapX As Integer = 0
    Protected GapY As Integer = 0
    Protected GapImageX As Integer = 0
    Protected GapImageY As Integer = 0
    Protected LeftRounding As Boolean = True
    Protected RightRounding As Boolean = True

    Protected FlatColorNormal As Color = Color.FromArgb(42, 42, 42)
    Protected FlatColorOver As Color = Color.FromArgb(70, 146, 216)
    Protected FlatColorClick As Color = Color.FromArgb(29, 99, 164)
    Protected FlatColorOutLine As Color = Color.FromArgb(204, 204, 204)
#End Region

    ''' <summary>
    ''' The field initializers above have already run when this body starts, so every style has
    ''' valid defaults from the first paint.
    ''' </summary>
    Sub New()
        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

    End Sub

#Region "Event Override"

    ''' <summary>
    ''' Mouse and focus changes only invalidate here. The Paint routines read Control.MousePosition
    ''' and Control.MouseButtons themselves, so the look shown is whatever state holds when the
    ''' paint actually runs.
    ''' </summary>
    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        Me.Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        Me.Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    ''' <summary>
    ''' Invalidating on every move keeps the hover test current, at the cost of a full redraw for
    ''' each mouse movement.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(mevent As MouseEventArgs)
        Me.Invalidate()
        MyBase.OnMouseMove(mevent)
    End Sub
    ''' <summary>
    ''' White and WhiteFlat draw their dotted focus rectangle only while Focused, so repainting on
    ''' focus loss removes it.
    ''' </summary>
    Protected Overrides Sub OnLostFocus(e As EventArgs)
        Me.Invalidate()
        MyBase.OnLostFocus(e)
    End Sub
    ''' <summary>
    ''' MyBase.OnPaint is not called, so the whole picture comes from the one routine selected
    ''' below.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        If StyleType = ButtonColorStyle.Black Then
            PaintBlack(e)
        ElseIf StyleType = ButtonColorStyle.White Then
            PaintWhite(e)
        ElseIf StyleType = ButtonColorStyle.Flat Then
            PaintFlat(e)
        ElseIf StyleType = ButtonColorStyle.Popup Then
            PaintPopup(e)
        ElseIf StyleType = ButtonColorStyle.Tab Then
            PaintTab(e)
        ElseIf StyleType = ButtonColorStyle.WhiteFlat Then

            PaintWhiteFlat(e)
        End If

    End Sub
#End Region

#Region "Paint"
    ''' <summary>
    ''' Paints a two-band gradient face with a one-pixel border whose corners are cut, then an
    ''' optional centred image, then the text. Each brush, pen and format this routine creates is
    ''' disposed at the end.
    ''' </summary>
    Private Sub PaintBlack(ByVal e As PaintEventArgs)
        Dim theButtonDrawRectangle As New Rectangle(New Point(0, 0), Me.Size)
        Dim theRectangle As Rectangle = theButtonDrawRectangle
        Dim thePoints(7) As Point
        ' Rectangle is a structure, so these copies are independent. They are taken before the
        ' 8-pixel clamp below, so the two band rectangles keep the real control width.
        Dim theTopRectangle As Rectangle = theButtonDrawRectangle
        Dim theBottomRectangle As Rectangle = theButtonDrawRectangle
        Dim theSolidBrush As New SolidBrush(Color.White)
        Dim theLinePen As New Pen(Color.Black)
        Dim theOnMouse As Boolean = False
        Dim theDown As Boolean = False
        Dim theStringFormat As New StringFormat
        Dim theSolidBrush2 As New SolidBrush(Me.ForeColor)


        theStringFormat.Alignment = StringAlignment.Center
        theStringFormat.LineAlignment = StringAlignment.Center


        ' The layout math assumes at least 8x8. A smaller control is laid out as if it were 8x8,
        ' and whatever falls outside the client area is clipped.
        If theButtonDrawRectangle.Width < 8 Then theButtonDrawRectangle.Width = 8
        If theButtonDrawRectangle.Height < 8 Then theButtonDrawRectangle.Height = 8

        If theRectangle.Width < 8 Then theRectangle.Width = 8
        If theRectangle.Height < 8 Then theRectangle.Height = 8
        ''''''''''''''''''''''''''''''''''''''''' 
        ' 내용채우기용 사이즈 
        ' 
        theRectangle.Width -= 1
        ' After this and the Width decrement above, theRectangle's width and height equal the last
        ' pixel column and row. For a 100x30 control that gives 99 and 29, which the border points
        ' and the hover test use.
        theRectangle.Height -= 1
        ' 
        ' 상단쪽 사이즈 
        ' 
        theTopRectangle.X += 1
        theTopRectangle.Y += 1
        theTopRectangle.Width -= 2
        ' Example for a height of 30: (30-2)/2 = 14, so the top band covers rows 1 to 15.
        ' Math.Round rounds halves to even, so a height of 27 gives 12.5, which rounds to 12.
        theTopRectangle.Height = Math.Round((theButtonDrawRectangle.Height - 2) / 2) + 1
        ' 
        ' 아래쪽 사이즈 
        ' 
        theBottomRectangle.X += 1
        ' For a height of 30 the bottom band starts at row 14 and is 30-14 = 16 rows tall,
        ' covering rows 14 to 29. It overlaps the top band on rows 14 and 15.
        theBottomRectangle.Y += Math.Round((theButtonDrawRectangle.Height - 2) / 2)
        theBottomRectangle.Width -= 2
        theBottomRectangle.Height = theButtonDrawRectangle.Height - Math.Round((theButtonDrawRectangle.Height - 2) / 2)

        Dim theTopBrush As Drawing2D.LinearGradientBrush
        Dim theBottomBrush As Drawing2D.LinearGradientBrush
        Dim theContents As String


        ' The hover test uses strict comparisons against theRectangle, so the outermost pixel ring
        ' counts as outside. For a 100x30 control, x must be 1 to 98 and y 1 to 28.
        If Me.Enabled = True Then
            '마우스 가 버튼 위에 있을때 
            '
            If Me.PointToClient(Control.MousePosition).X < (theRectangle.Width) And Me.PointToClient(Control.MousePosition).Y < (theRectangle.Height) And Me.PointToClient(Control.MousePosition).X > (theRectangle.X) And Me.PointToClient(Control.MousePosition).Y > (theRectangle.Y) Then
                '마우스를 클릭했을때 
                '
                If Control.MouseButtons = Windows.Forms.MouseButtons.Left Then

                    ' Pressed requires the cursor inside and the left button down. theDown later
                    ' drops the image and the text by one pixel and selects the darkened image.
                    theDown = True
                    theTopBrush = New Drawing2D.LinearGradientBrush(theTopRectangle, Color.FromArgb(&H7B, &HBC, &HFF), Color.FromArgb(&H4A, &H98, &HFF), Drawing2D.LinearGradientMode.Vertical)

                    theBottomBrush = New Drawing2D.LinearGradientBrush(theBottomRectangle, Color.FromArgb(&HF, &H71, &HFF), Color.FromArgb(&H41, &H7F, &HFF), Drawing2D.LinearGradientMode.Vertical)
                Else
                    '마우스 만 올라왔을때 
                    '
                    theOnMouse = True


                    ' Hover-only gradients. theOnMouse later makes the image draw through
                    ' fnSetImageHard.
                    theTopBrush = New Drawing2D.LinearGradientBrush(theTopRectangle, Color.FromArgb(&H2E, &H2E, &H2E), Color.FromArgb(&H20, &H20, &H20), Drawing2D.LinearGradientMode.Vertical)
                    theBottomBrush = New Drawing2D.LinearGradientBrush(theBottomRectangle, Color.FromArgb(&H17, &H17, &H17), Color.FromArgb(&H1, &H1, &H1), Drawing2D.LinearGradientMode.Vertical)
                End If


            Else
                '버튼에서 마우스가 치웠을때 
                '
                theTopBrush = New Drawing2D.LinearGradientBrush(theTopRectangle, Color.FromArgb(&H38, &H38, &H38), Color.FromArgb(&H34, &H34, &H34), Drawing2D.LinearGradientMode.Vertical)
                ' Colours for an enabled button with the cursor outside. No state flag is set, so
                ' the image draws unchanged.
                theBottomBrush = New Drawing2D.LinearGradientBrush(theBottomRectangle, Color.FromArgb(&H21, &H21, &H21), Color.FromArgb(&H9, &H9, &H9), Drawing2D.LinearGradientMode.Vertical)

            End If
            ' theSolidBrush2 was already created from ForeColor, so this assignment affects the
            ' text colour from the next paint onward, not this one.
            MyBase.ForeColor = Color.White
        Else
            ' 비활성화 
            '
            theTopBrush = New Drawing2D.LinearGradientBrush(theTopRectangle, Color.FromArgb(&HFA, &HFA, &HFA), Color.FromArgb(&HC8, &HC8, &HC8), Drawing2D.LinearGradientMode.Vertical)
            theBottomBrush = New Drawing2D.LinearGradientBrush(theBottomRectangle, Color.FromArgb(&H9C, &H9C, &H9C), Color.FromArgb(&HDE, &HDE, &HDE), Drawing2D.LinearGradientMode.Vertical)
            ' In the disabled look the border pen and the text brush are also recoloured. The
            ' enabled branches leave both at their initial values.
            theLinePen.Color = Color.FromArgb(&HDC, &HDC, &HDC)
            theSolidBrush2.Color = Color.FromArgb(&HA0, &HA0, &HA0)

        End If


        ' This reads Parent.BackColor, so the control must be parented when it paints. With no
        ' parent this line throws.
        e.Graphics.Clear(Me.Parent.BackColor)

        ' A white fill inset by one pixel sits under the bands and shows only where they do not
        ' cover it.
        e.Graphics.FillRectangle(theSolidBrush, theButtonDrawRectangle.X + 1, theButtonDrawRectangle.Y + 1, theButtonDrawRectangle.Width - 2, theButtonDrawRectangle.Height - 2)
        ' The bottom band is drawn first and the top band last, so the rows where they overlap
        ' take the top gradient.
        e.Graphics.FillRectangle(theBottomBrush, theBottomRectangle)
        e.Graphics.FillRectangle(theTopBrush, theTopRectangle)

        ' Eight points walk clockwise from the top edge. Each corner is cut by a one-pixel
        ' diagonal: for 100x30 the path runs from (1,0) to (98,0) and (99,1), and so on.
        thePoints(0) = New Point(theRectangle.X + 1, theRectangle.Y)
        thePoints(1) = New Point(theRectangle.X + (theRectangle.Width) - 1, theRectangle.Y)
        thePoints(2) = New Point(theRectangle.X + (theRectangle.Width), theRectangle.Y + 1)
        thePoints(3) = New Point(theRectangle.X + (theRectangle.Width), theRectangle.Y + (theRectangle.Height) - 1)
        thePoints(4) = New Point(theRectangle.X + (theRectangle.Width) - 1, theRectangle.Y + theRectangle.Height)
        thePoints(5) = New Point(theRectangle.X + 1, theRectangle.Y + theRectangle.Height)
        thePoints(6) = New Point(theRectangle.X, theRectangle.Y + (theRectangle.Height) - 1)
        thePoints(7) = New Point(theRectangle.X, theRectangle.Y + 1)
        ' DrawLines leaves the path open. It ends at (0,1), one diagonal pixel from the start at
        ' (1,0), so the top-left corner is cut like the others.
        e.Graphics.DrawLines(theLinePen, thePoints)

        ' 
        ' 우선 이미지를 설정한다(제일 먼저 실행) 
        If Not (Me.Image Is Nothing) Then
            Dim theX As Integer
            Dim theY As Integer
            ' The image is centred, with the Double result converted to Integer. Example: a
            ' 100-wide control with a 24-wide image gives 50-12 = 38, plus GapImageX.
            theX = Me.Size.Width / 2 - Me.Image.Size.Width / 2 + GapImageX
            theY = Me.Size.Height / 2 - Me.Image.Size.Height / 2 + GapImageY + IIf(theDown = True, 1, 0)
            If Me.Enabled = True Then
                If theOnMouse = True Or theDown = True Then
                    ' Hover or press draws a darkened copy. The Using block disposes that
                    ' temporary bitmap, and Me.Image itself is never altered.
                    Using theImage As Image = fnSetImageHard(Me.Image)
                        e.Graphics.DrawImage(theImage, theX, theY, Me.Image.Width, Me.Image.Height)
                    End Using
                Else
                    e.Graphics.DrawImage(Me.Image, theX, theY, Me.Image.Width, Me.Image.Height)
                End If
            Else
                ' A disabled button draws a copy of the image with its alpha scaled to 30%.
                Using theImage As Image = fnSetImageOpacity(Me.Image, 0.3)
                    e.Graphics.DrawImage(theImage, theX, theY, Me.Image.Width, Me.Image.Height)
                End Using
            End If
        End If

        theContents = Me.Text


        ' Subtitle mode applies only when splitting Text on vbCrLf gives at least two parts. With
        ' And, both sides are always evaluated, so Split runs even when SubTextMode is False.
        If SubTextMode = True And theContents.Split(vbCrLf).Length > 1 Then
            '부제 사용모드 확인 
            Dim theLines As String() = theContents.Split(vbCrLf)
            ' StrDup repeats only the first character of its string argument. The title is
            ' therefore padded with (part count - 1) copies of that character, which pushes it
            ' upward when it is centred vertically.
            theLines(0) = theLines(0) + StrDup(theLines.Length - 1, vbCrLf)
            ' The subtitle text starts with a line break and keeps one after every line. Drawn at
            ' the same centre point, it therefore sits below the padded title.
            theContents = vbCrLf
            For i As Integer = 1 To theLines.Length - 1
                theContents = theContents + theLines(i) + vbCrLf
            Next
            ' The title and the subtitles share one anchor point: half the width plus GapX, and
            ' the rounded half height plus GapY plus 1, plus 1 more while pressed.
            e.Graphics.DrawString(theLines(0), Me.Font, theSolidBrush2, theRectangle.Width / 2 + GapX, Math.Round(theRectangle.Height / 2) + GapY + 1 + IIf(theDown = True, 1, 0), theStringFormat)
            ' The subtitle font has the same family at 60% of the size. It is disposed right after
            ' drawing.
            Using theSubFont As New Font(Me.Font.Name, Me.Font.Size * 0.6)
                e.Graphics.DrawString(theContents, theSubFont, theSolidBrush2, theRectangle.Width / 2 + GapX, Math.Round(theRectangle.Height / 2) + GapY + 1 + IIf(theDown = True, 1, 0), theStringFormat)
            End Using

        Else

            e.Graphics.DrawString(theContents, Me.Font, theSolidBrush2, theRectangle.Width / 2 + GapX, Math.Round(theRectangle.Height / 2) + GapY + 1 + IIf(theDown = True, 1, 0), theStringFormat)

        End If

        theSolidBrush.Dispose()
        theLinePen.Dispose()
        theTopBrush.Dispose()
        theBottomBrush.Dispose()
        theStringFormat.Dispose()
        theSolidBrush2.Dispose()
    End Sub
    ''' <summary>
    ''' Paints a light face with a gradient band, a two-tone border with rounded corners, an
    ''' optional image at the left with left-aligned text after it (otherwise centred text), and a
    ''' dotted focus frame.
    ''' </summary>
    Private Sub PaintWhite(ByVal e As PaintEventArgs)
        Dim theButtonDrawRectangle As New Rectangle(New Point(0, 0), Me.Size)
        Dim theRectangle As Rectangle = theButtonDrawRectangle
        Dim theFirstPoint(3) As Point
        Dim theSecondPoint(5) As Point
        Dim theBandRectangle As Rectangle = theButtonDrawRectangle
        Dim theFocusRectangle As Rectangle = theButtonDrawRectangle
        Dim theSolidBrush As New SolidBrush(Color.White)
        Dim theLinePen As New Pen(Color.FromArgb(&HD6, &HDB, &HE5))
        Dim theLinePen_2 As New Pen(Color.FromArgb(&HC5, &HCA, &HD4))
        Dim theFocusPen As New Pen(Color.FromArgb(&H88, &H91, &HA9))
        Dim theOnMouse As Boolean = False
        Dim theDown As Boolean = False
        Dim theStringFormat As New StringFormat
        Dim theStringFormat2 As New StringFormat
        Dim theSolidBrush2 As New SolidBrush(Me.ForeColor)
        theStringFormat.Alignment = StringAlignment.Center
        theStringFormat.LineAlignment = StringAlignment.Center
        theStringFormat2.Alignment = StringAlignment.Near
        theStringFormat2.LineAlignment = StringAlignment.Center
        ' Same 8x8 minimum as the other styles. theFocusRectangle was copied before this clamp, so
        ' it keeps the real size.
        If theButtonDrawRectangle.Width < 8 Then theButtonDrawRectangle.Width = 8
        If theButtonDrawRectangle.Height < 8 Then theButtonDrawRectangle.Height = 8

        If theRectangle.Width < 8 Then theRectangle.Width = 8
        If theRectangle.Height < 8 Then theRectangle.Height = 8

        ''''''''''''''''''''''''''''''''''''''''' 
        ' 내용채우기용 사이즈 
        ' 
        theRectangle.Width -= 1
        theRectangle.Height -= 1
        ' 
        ' 하단 오버용 사이즈 
        ' 
        theBandRectangle.X += 1
        ' Example for a 100x30 control: theRectangle's height is 29, and 29/2 = 14.5, which rounds
        ' to even as 14. The band therefore starts at row 13 and is 14 tall.
        theBandRectangle.Y += Math.Round(theRectangle.Height / 2) - 1
        theBandRectangle.Width -= 2
        theBandRectangle.Height = Math.Round(theRectangle.Height / 2)
        ' An even band height is bumped up to odd, so the 14 from the example becomes 15 and the
        ' band covers rows 13 to 27.
        If theBandRectangle.Height Mod 2 = 0 Then theBandRectangle.Height += 1

        Dim theGradientBrush As Drawing2D.LinearGradientBrush

        ' Unlike Black, this hover test uses the full clamped rectangle. For 100x30, x must be 1
        ' to 99 and y 1 to 29.
        If Me.Enabled = True Then
            '마우스 가 버튼 위에 있을때 
            '
            If Me.PointToClient(Control.MousePosition).X < (theButtonDrawRectangle.Width) And Me.PointToClient(Control.MousePosition).Y < (theButtonDrawRectangle.Height) And Me.PointToClient(Control.MousePosition).X > (theButtonDrawRectangle.X) And Me.PointToClient(Control.MousePosition).Y > (theButtonDrawRectangle.Y) Then
                '마우스를 클릭했을때 
                '
                If Control.MouseButtons = Windows.Forms.MouseButtons.Left Then

                    theDown = True

                    ' When pressed, the band is replaced by a block from the top. For 100x30 it is
                    ' (1, 1, 98, 21): the full inner width, stopping 8 rows short of the bottom
                    ' edge.
                    theBandRectangle.X = theRectangle.X + 1
                    theBandRectangle.Y = theRectangle.Y + 1
                    theBandRectangle.Width = theRectangle.Width - 1
                    theBandRectangle.Height = theRectangle.Height - 8
                    theGradientBrush = New Drawing2D.LinearGradientBrush(theBandRectangle, Color.FromArgb(&HD3, &HD5, &HDC), Color.FromArgb(&HFF, &HFF, &HFF), Drawing2D.LinearGradientMode.Vertical)

                    ' Pressed and hover also recolour both border pens. An enabled button with the
                    ' cursor outside keeps the constructor colours.
                    theLinePen.Color = Color.FromArgb(&HB6, &HB6, &HC0)
                    theLinePen_2.Color = Color.FromArgb(&HDB, &HDB, &HE5)


                Else
                    '마우스 만 올라왔을때 
                    '
                    theOnMouse = True
                    theGradientBrush = New Drawing2D.LinearGradientBrush(theBandRectangle, Color.FromArgb(&HFC, &HFC, &HFC), Color.FromArgb(&HEB, &HEE, &HF3), Drawing2D.LinearGradientMode.Vertical)
                    theLinePen.Color = Color.FromArgb(&HA9, &HA9, &HB3)
                    theLinePen_2.Color = Color.FromArgb(&H8E, &H8E, &H98)
                End If

            Else
                '버튼에서 마우스가 치웠을때 
                '
                theGradientBrush = New Drawing2D.LinearGradientBrush(theBandRectangle, Color.FromArgb(&HFC, &HFC, &HFC), Color.FromArgb(&HE8, &HEB, &HF3), Drawing2D.LinearGradientMode.Vertical)

            End If
        Else
            ' 비활성화 
            '
            theGradientBrush = New Drawing2D.LinearGradientBrush(theBandRectangle, Color.FromArgb(&HFF, &HFF, &HFF), Color.FromArgb(&HFA, &HFA, &HFA), Drawing2D.LinearGradientMode.Vertical)
            theLinePen.Color = Color.FromArgb(&HE6, &HE6, &HE6)
            theLinePen_2.Color = Color.FromArgb(&HE6, &HE6, &HE6)
            theSolidBrush2.Color = Color.FromArgb(&HB4, &HB4, &HB4)


        End If


        ' Unlike Black, Flat, Popup and Tab, this style clears with its own BackColor, so it does
        ' not depend on Parent.
        e.Graphics.Clear(Me.BackColor)

        e.Graphics.FillRectangle(theSolidBrush, theButtonDrawRectangle.X + 1, theButtonDrawRectangle.Y + 1, theButtonDrawRectangle.Width - 2, theButtonDrawRectangle.Height - 2)

        e.Graphics.FillRectangle(theGradientBrush, theBandRectangle)
        ' IIf returns Object, and the assignment converts it to the Integer 0 or 1.
        Dim theDownOffset As Integer = IIf(theDown = True, 1, 0)
        ' The first pen draws the left and top edges, from two rows above the bottom up to two
        ' pixels before the top-right corner. Both left corners are cut by two pixels.
        theFirstPoint(0) = New Point(theRectangle.X, theRectangle.Y + theRectangle.Height - 2)
        theFirstPoint(1) = New Point(theRectangle.X, theRectangle.Y + 2)
        theFirstPoint(2) = New Point(theRectangle.X + 2, theRectangle.Y)
        theFirstPoint(3) = New Point(theRectangle.X + theRectangle.Width - 2, theRectangle.Y)
        e.Graphics.DrawLines(theLinePen, theFirstPoint)

        ' The second pen draws the right and bottom edges. It stops at (1, height-1), one pixel
        ' off the left edge, so the two pens never draw the same pixel.
        theSecondPoint(0) = New Point(theRectangle.X + theRectangle.Width - 1, theRectangle.Y + 1)
        theSecondPoint(1) = New Point(theRectangle.X + theRectangle.Width, theRectangle.Y + 2)

        theSecondPoint(2) = New Point(theRectangle.X + theRectangle.Width, theRectangle.Y + (theRectangle.Height) - 2)
        theSecondPoint(3) = New Point(theRectangle.X + (theRectangle.Width) - 2, theButtonDrawRectangle.Y + theRectangle.Height)
        theSecondPoint(4) = New Point(theRectangle.X + 2, theRectangle.Y + theRectangle.Height)
        theSecondPoint(5) = New Point(theRectangle.X + 1, theRectangle.Y + (theRectangle.Height) - 1)
        e.Graphics.DrawLines(theLinePen_2, theSecondPoint)


        ' 
        ' 우선 이미지를 설정한다(제일 먼저 실행) 
        If Not (Me.Image Is Nothing) Then
            Dim theX As Integer
            Dim theY As Integer
            ' The image sits at a fixed x of 8 plus GapImageX and is centred vertically.
            theX = 8 + GapImageX
            theY = Me.Size.Height / 2 - Me.Image.Size.Height / 2 + GapImageY + IIf(theDown = True, 1, 0)
            If Me.Enabled = True Then
                If theOnMouse = True Or theDown = True Then
                    Using theImage As Image = fnSetImageHard(Me.Image)
                        e.Graphics.DrawImage(theImage, theX, theY, Me.Image.Width, Me.Image.Height)
                    End Using
                Else
                    e.Graphics.DrawImage(Me.Image, theX, theY, Me.Image.Width, Me.Image.Height)

                End If
            Else
                Using theImage As Image = fnSetImageOpacity(Me.Image, 0.3)
                    e.Graphics.DrawImage(theImage, theX, theY, Me.Image.Width, Me.Image.Height)
                End Using

            End If
            ' The text begins 4 pixels after the image's right edge, with GapImageX added once
            ' more. For a 16-wide image and GapImageX of 2 that gives 10+16+4+2 = 32. GapX is not
            ' used on this path.
            e.Graphics.DrawString(Me.Text, Me.Font, theSolidBrush2, theX + Me.Image.Size.Width + 4 + GapImageX, Math.Round(theButtonDrawRectangle.Height / 2) + GapY + 1 + theDownOffset, theStringFormat2)
        Else

            ' Without an image, the text is centred using GapX, like the other styles.
            e.Graphics.DrawString(Me.Text, Me.Font, theSolidBrush2, theButtonDrawRectangle.Width / 2 + GapX, Math.Round(theButtonDrawRectangle.Height / 2) + GapY + 1 + theDownOffset, theStringFormat)

        End If


        If Me.Focused = True Then
            '포커스에 따른 점선을 해준다. 
            theFocusRectangle.X = theFocusRectangle.X + 2
            theFocusRectangle.Y = theFocusRectangle.Y + 2
            ' Width and height shrink by 5, and DrawRectangle spans width+1 pixels. For 100x30 the
            ' dotted frame runs x 2 to 97 and y 2 to 27, which is 2 pixels inside each edge.
            theFocusRectangle.Width = theFocusRectangle.Width - 5
            theFocusRectangle.Height = theFocusRectangle.Height - 5
            theFocusPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot
            e.Graphics.DrawRectangle(theFocusPen, theFocusRectangle)
        End If
        theSolidBrush.Dispose()
        theLinePen.Dispose()
        theGradientBrush.Dispose()
        theStringFormat.Dispose()
        theSolidBrush2.Dispose()
        theLinePen_2.Dispose()
        theFocusPen.Dispose()
        theStringFormat2.Dispose()
    End Sub
    ''' <summary>
    ''' Paints the same layout as PaintWhite, but with a flat solid fill that changes with state
    ''' instead of a gradient band. The SetLeftRounding and SetRightRounding flags choose cut or
    ''' square corners.
    ''' </summary>
    Private Sub PaintWhiteFlat(ByVal e As PaintEventArgs)
        Dim theButtonDrawRectangle As New Rectangle(New Point(0, 0), Me.Size)
        Dim theRectangle As Rectangle = theButtonDrawRectangle
        Dim theFirstPoint(3) As Point
        Dim theSecondPoint(5) As Point
        Dim theFocusRectangle As Rectangle = theButtonDrawRectangle

        Dim theSolidBrush As New SolidBrush(Color.White)
        Dim theLinePen As New Pen(Color.FromArgb(&HD6, &HDB, &HE5))
        Dim theLinePen_2 As New Pen(Color.FromArgb(&HC5, &HCA, &HD4))
        Dim theFocusPen As New Pen(Color.FromArgb(&H88, &H91, &HA9))
        Dim theOnMouse As Boolean = False
        Dim theDown As Boolean = False
        Dim theStringFormat As New StringFormat
        Dim theStringFormat2 As New StringFormat
        Dim theSolidBrush2 As New SolidBrush(Me.ForeColor)


        theStringFormat.Alignment = StringAlignment.Center
        theStringFormat.LineAlignment = StringAlignment.Center

        theStringFormat2.Alignment = StringAlignment.Near
        theStringFormat2.LineAlignment = StringAlignment.Center
        If theButtonDrawRectangle.Width < 8 Then theButtonDrawRectangle.Width = 8
        If theButtonDrawRectangle.Height < 8 Then theButtonDrawRectangle.Height = 8

        If theRectangle.Width < 8 Then theRectangle.Width = 8
        If theRectangle.Height < 8 Then theRectangle.Height = 8
#Region "Size Setting"
        ''''''''''''''''''''''''''''''''''''''''' 
        ' 내용채우기용 사이즈 
        ' 
        theRectangle.Width -= 1
        theRectangle.Height -= 1


#End Region

        ' Same hover and press test as PaintWhite. Only the fill colour changes between normal,
        ' hover and pressed.
        If Me.Enabled = True Then
            '마우스 가 버튼 위에 있을때 
            '
            If Me.PointToClient(Control.MousePosition).X < (theButtonDrawRectangle.Width) And Me.PointToClient(Control.MousePosition).Y < (theButtonDrawRectangle.Height) And Me.PointToClient(Control.MousePosition).X > (theButtonDrawRectangle.X) And Me.PointToClient(Control.MousePosition).Y > (theButtonDrawRectangle.Y) Then
                '마우스를 클릭했을때 
                '
                If Control.MouseButtons = Windows.Forms.MouseButtons.Left Then

                    theDown = True
                    theSolidBrush.Color = Color.FromArgb(&HF0, &HF0, &HF0)

                Else
                    '마우스 만 올라왔을때 
                    theOnMouse = True
                    theSolidBrush.Color = Color.FromArgb(&HFA, &HFA, &HFA)

                End If

            Else
                '버튼에서 마우스가 치웠을때 
                '
                theSolidBrush.Color = Color.FromArgb(&HFF, &HFF, &HFF)

            End If
        Else
            ' 비활성화 
            '
            theSolidBrush.Color = Color.FromArgb(&HF0, &HF0, &HF0)

            ' Only the disabled look recolours the border pens and the text. The enabled states
            ' keep the colours set at the top.
            theLinePen.Color = Color.FromArgb(&HE6, &HE6, &HE6)
            theLinePen_2.Color = Color.FromArgb(&HE6, &HE6, &HE6)
            theSolidBrush2.Color = Color.FromArgb(&HB4, &HB4, &HB4)


        End If


        e.Graphics.Clear(Me.BackColor)

        ' The fill is inset by one pixel, and the border polylines below draw over its edge.
        e.Graphics.FillRectangle(theSolidBrush, theButtonDrawRectangle.X + 1, theButtonDrawRectangle.Y + 1, theButtonDrawRectangle.Width - 2, theButtonDrawRectangle.Height - 2)

        Dim theDownOffset As Integer = IIf(theDown = True, 1, 0)
        ' Each IIf picks a 2-pixel cut when the matching rounding flag is set and 0 when it is
        ' not. With LeftRounding False, the left edge runs from the bottom row straight into a
        ' square top-left corner.
        theFirstPoint(0) = New Point(theRectangle.X, theRectangle.Y + theRectangle.Height - IIf(LeftRounding, 2, 0))
        theFirstPoint(1) = New Point(theRectangle.X, theRectangle.Y + IIf(LeftRounding, 2, 0))
        theFirstPoint(2) = New Point(theRectangle.X + IIf(LeftRounding, 2, 0), theRectangle.Y)
        theFirstPoint(3) = New Point(theRectangle.X + theRectangle.Width - IIf(RightRounding, 2, 0), theRectangle.Y)
        e.Graphics.DrawLines(theLinePen, theFirstPoint)

        ' With RightRounding False, the first two points both become (width, 0), so the right edge
        ' starts at the square corner. With it True, the edge starts at a one-pixel diagonal,
        ' (width-1, 1) then (width, 2).
        theSecondPoint(0) = New Point(theRectangle.X + theRectangle.Width - IIf(RightRounding, 1, 0), theRectangle.Y + IIf(RightRounding, 1, 0))
        theSecondPoint(1) = New Point(theRectangle.X + theRectangle.Width, theRectangle.Y + IIf(RightRounding, 2, 0))

        theSecondPoint(2) = New Point(theRectangle.X + theRectangle.Width, theRectangle.Y + (theRectangle.Height) - IIf(RightRounding, 2, 0))
        theSecondPoint(3) = New Point(theRectangle.X + (theRectangle.Width) - IIf(RightRounding, 2, 0), theButtonDrawRectangle.Y + theRectangle.Height)
        theSecondPoint(4) = New Point(theRectangle.X + IIf(LeftRounding, 2, 0), theRectangle.Y + theRectangle.Height)
        ' With LeftRounding True this ends at (1, height-1), matching PaintWhite. With it False,
        ' the bottom edge runs to (0, height).
        theSecondPoint(5) = New Point(theRectangle.X + IIf(LeftRounding, 1, 0), theRectangle.Y + theRectangle.Height - IIf(LeftRounding, 1, 0))
        e.Graphics.DrawLines(theLinePen_2, theSecondPoint)
        ' 
        ' 우선 이미지를 설정한다(제일 먼저 실행) 

        If Not (Me.Image Is Nothing) Then
            ' The image and text placement repeat PaintWhite, including GapImageX being added to
            ' the text start a second time.
            Dim theX As Integer = 8 + GapImageX
            Dim theY As Integer = Me.Size.Height / 2 - Me.Image.Size.Height / 2 + GapImageY + IIf(theDown = True, 1, 0)
            If Me.Enabled = True Then
                If theOnMouse = True Or theDown = True Then
                    Using theImage As Image = fnSetImageHard(Me.Image)
                        e.Graphics.DrawImage(theImage, theX, theY, Me.Image.Width, Me.Image.Height)
                    End Using
                Else
                    e.Graphics.DrawImage(Me.Image, theX, theY, Me.Image.Width, Me.Image.Height)

                End If
            Else
                Using theImage As Image = fnSetImageOpacity(Me.Image, 0.3)
                    e.Graphics.DrawImage(theImage, theX, theY, Me.Image.Width, Me.Image.Height)
                End Using
            End If

            e.Graphics.DrawString(Me.Text, Me.Font, theSolidBrush2, theX + Me.Image.Size.Width + 4 + GapImageX, Math.Round(theButtonDrawRectangle.Height / 2) + GapY + 1 + theDownOffset, theStringFormat2)
        Else

            e.Graphics.DrawString(Me.Text, Me.Font, theSolidBrush2, theButtonDrawRectangle.Width / 2 + GapX, Math.Round(theButtonDrawRectangle.Height / 2) + GapY + 1 + theDownOffset, theStringFormat)

        End If


        ' The dotted focus frame uses the same 2-pixel inset as PaintWhite.
        If Me.Focused = True Then
            '포커스에 따른 점선을 해준다. 
            theFocusRectangle.X = theFocusRectangle.X + 2
            theFocusRectangle.Y = theFocusRectangle.Y + 2
            theFocusRectangle.Width = theFocusRectangle.Width - 5
            theFocusRectangle.Height = theFocusRectangle.Height - 5
            theFocusPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot
            e.Graphics.DrawRectangle(theFocusPen, theFocusRectangle)
        End If

#Region "Dispose"

        theSolidBrush.Dispose()
        theLinePen.Dispose()
        theStringFormat.Dispose()
        theSolidBrush2.Dispose()
        theLinePen_2.Dispose()
        theFocusPen.Dispose()
        theStringFormat2.Dispose()

#End Region

    End Sub
    ''' <summary>
    ''' Paints a solid fill with a one-pixel border, both in colours taken from the Flat*
    ''' properties, then a centred image and the text, with optional subtitle lines.
    ''' </summary>
    Private Sub PaintFlat(ByVal e As PaintEventArgs)
        Dim theButtonDrawRectangle As New Rectangle(New Point(0, 0), Me.Size)

        Dim theSolidBrush As New SolidBrush(FlatColorNormal)
        Dim theLinePen As New Pen(FlatColorOutLine)
        Dim theOnMouse As Boolean = False
        Dim theDown As Boolean = False
        Dim theStringFormat As New StringFormat
        Dim theSolidBrush2 As New SolidBrush(Me.ForeColor)


        theStringFormat.Alignment = StringAlignment.Center
        theStringFormat.LineAlignment = StringAlignment.Center
        If theButtonDrawRectangle.Width < 8 Then theButtonDrawRectangle.Width = 8
        If theButtonDrawRectangle.Height < 8 Then theButtonDrawRectangle.Height = 8
        ' Enabled with the cursor outside leaves the brush at FlatColorNormal. Only hover and
        ' press replace it.
        If Me.Enabled = True Then
            '마우스 가 버튼 위에 있을때 
            '
            If Me.PointToClient(Control.MousePosition).X < (theButtonDrawRectangle.Width) And Me.PointToClient(Control.MousePosition).Y < (theButtonDrawRectangle.Height) And Me.PointToClient(Control.MousePosition).X > (theButtonDrawRectangle.X) And Me.PointToClient(Control.MousePosition).Y > (theButtonDrawRectangle.Y) Then
                '마우스를 클릭했을때 
                '
                If Control.MouseButtons = Windows.Forms.MouseButtons.Left Then

                    theDown = True
                    theSolidBrush.Color = FlatColorClick

                Else
                    '마우스 만 올라왔을때 
                    theOnMouse = True
                    theSolidBrush.Color = FlatColorOver

                End If
            End If
        Else
            ' 비활성화 
            theSolidBrush.Color = Color.FromArgb(&HDC, &HDC, &HDC)
            theSolidBrush2.Color = Color.FromArgb(&HA0, &HA0, &HA0)

        End If
        ' Like Black, this clears with Parent.BackColor, so a parent is required.
        e.Graphics.Clear(Me.Parent.BackColor)
        e.Graphics.FillRectangle(theSolidBrush, theButtonDrawRectangle.X + 1, theButtonDrawRectangle.Y + 1, theButtonDrawRectangle.Width - 2, theButtonDrawRectangle.Height - 2)
        ' A rectangle of width-1 by height-1 puts the border on the outermost pixel ring. The fill
        ' drawn just before sits inside it.
        e.Graphics.DrawRectangle(theLinePen, theButtonDrawRectangle.X, theButtonDrawRectangle.Y, theButtonDrawRectangle.Width - 1, theButtonDrawRectangle.Height - 1)

        ' 
        ' 우선 이미지를 설정한다(제일 먼저 실행) 
        If Not (Me.Image Is Nothing) Then
            Dim theX As Integer = Me.Size.Width / 2 - Me.Image.Size.Width / 2 + GapImageX
            Dim theY As Integer = Me.Size.Height / 2 - Me.Image.Size.Height / 2 + GapImageY + IIf(theDown = True, 1, 0)
            If Me.Enabled = True Then
                If theOnMouse = True Or theDown = True Then
                    Using theImage As Image = fnSetImageHard(Me.Image)
                        e.Graphics.DrawImage(theImage, theX, theY, Me.Image.Width, Me.Image.Height)
                    End Using
                Else
                    e.Graphics.DrawImage(Me.Image, theX, theY, Me.Image.Width, Me.Image.Height)

                End If
            Else
                Using theImage As Image = fnSetImageOpacity(Me.Image, 0.3)
                    e.Graphics.DrawImage(theImage, theX, theY, Me.Image.Width, Me.Image.Height)
                End Using

            End If
        End If

        Dim theContents As String = Me.Text


        ' AndAlso skips the Split when SubTextMode is False, unlike the And in PaintBlack.
        If SubTextMode = True AndAlso theContents.Split(vbCrLf).Length > 1 Then
            '부제 사용모드 확인 
            Dim theLines As String() = theContents.Split(vbCrLf)
            ' The title gets a single line break plus a space rather than one break per subtitle
            ' line, so it is lifted by one line however many subtitles follow.
            theLines(0) = theLines(0) + vbCrLf + " "  '띄어 쓰기는 꼭 포함된 문자. 그렇지 않으면 오류발생
            theContents = vbCrLf
            ' Subtitle parts are appended directly, with no line breaks between them, so they
            ' render as one line under the title.
            For i As Integer = 1 To theLines.Length - 1
                theContents += theLines(i)
            Next
            e.Graphics.DrawString(theLines(0), Me.Font, theSolidBrush2, theButtonDrawRectangle.Width / 2 + GapX, Math.Round(theButtonDrawRectangle.Height / 2) + GapY + 1 + IIf(theDown = True, 1, 0), theStringFormat)
            ' In this style the subtitle font is 80% of the control font size, larger than the 60%
            ' used by PaintBlack.
            Using theSubFont As New Font(Me.Font.Name, Me.Font.Size * 0.8)
                e.Graphics.DrawString(theContents, theSubFont, theSolidBrush2, theButtonDrawRectangle.Width / 2 + GapX, Math.Round(theButtonDrawRectangle.Height / 2) + GapY + 1 + IIf(theDown = True, 1, 0), theStringFormat)
            End Using

        Else

            e.Graphics.DrawString(theContents, Me.Font, theSolidBrush2, theButtonDrawRectangle.Width / 2 + GapX, Math.Round(theButtonDrawRectangle.Height / 2) + GapY + 1 + IIf(theDown = True, 1, 0), theStringFormat)

        End If

        theSolidBrush.Dispose()
        theLinePen.Dispose()
        theStringFormat.Dispose()
        theSolidBrush2.Dispose()
    End Sub
    ''' <summary>
    ''' Paints a toggle-style button whose fill, border and text colours depend mainly on OnOff. The
    ''' image is drawn without a press offset or darkening, and Enabled affects only the image.
    ''' </summary>
    Private Sub PaintPopup(ByVal e As PaintEventArgs)
        Dim theButtonDrawRectangle As New Rectangle(New Point(0, 0), Me.Size)

        ' This initial fill survives only when OnOff is False and the left button is held over the
        ' control, because that branch assigns nothing.
        Dim theSolidBrush As New SolidBrush(Color.FromArgb(&H2A, &H2A, &H2A))
        Dim theLinePen As New Pen(Color.FromArgb(&H14, &H14, &H14))

        Dim theSolidBrush2 As New SolidBrush(Me.ForeColor)
        Dim theStringFormat As New StringFormat
        theStringFormat.Alignment = StringAlignment.Center
        theStringFormat.LineAlignment = StringAlignment.Center

        If theButtonDrawRectangle.Width < 8 Then theButtonDrawRectangle.Width = 8
        If theButtonDrawRectangle.Height < 8 Then theButtonDrawRectangle.Height = 8
        ' OnOff sets the border and text colours before any mouse test, so hovering never changes
        ' them.
        If OnOff = True Then
            theLinePen.Color = Color.FromArgb(&H27, &H62, &H99)
            theSolidBrush2.Color = Color.FromArgb(&HFF, &HFF, &HFF)
        Else
            theLinePen.Color = Color.FromArgb(&HA, &H1C, &H37)
            theSolidBrush2.Color = Color.FromArgb(&H35, &H63, &HA7)

        End If
        e.Graphics.Clear(Me.Parent.BackColor)
        ' When on, the fill is fixed whatever the mouse does. When off, it distinguishes hover
        ' from cursor-away, using the full-rectangle strict test as in Flat.
        If OnOff = True Then
            theSolidBrush.Color = Color.FromArgb(&H46, &H92, &HD8)
        Else

            If Me.PointToClient(Control.MousePosition).X < (theButtonDrawRectangle.Width) And Me.PointToClient(Control.MousePosition).Y < (theButtonDrawRectangle.Height) And Me.PointToClient(Control.MousePosition).X > (theButtonDrawRectangle.X) And Me.PointToClient(Control.MousePosition).Y > (theButtonDrawRectangle.Y) Then
                '마우스를 클릭했을때 
                '
                If Control.MouseButtons = Windows.Forms.MouseButtons.Left Then


                Else
                    '마우스 만 올라왔을때 
                    theSolidBrush.Color = Color.FromArgb(&H1B, &H40, &H77)

                End If
            Else
                '버튼에서 마우스가 치웠을때 
                theSolidBrush.Color = Color.FromArgb(&H12, &H2B, &H51)

            End If
        End If
        ' The fill is inset by one pixel and the border sits on the outer ring, the same geometry
        ' as PaintFlat.
        e.Graphics.FillRectangle(theSolidBrush, theButtonDrawRectangle.X + 1, theButtonDrawRectangle.Y + 1, theButtonDrawRectangle.Width - 2, theButtonDrawRectangle.Height - 2)
        e.Graphics.DrawRectangle(theLinePen, theButtonDrawRectangle.X, theButtonDrawRectangle.Y, theButtonDrawRectangle.Width - 1, theButtonDrawRectangle.Height - 1)
        ' The image is centred with no one-pixel press drop, and disabled draws it at 30% opacity.
        If Not (Me.Image Is Nothing) Then
            Dim theX As Integer
            Dim theY As Integer
            theX = Me.Size.Width / 2 - Me.Image.Size.Width / 2 + GapImageX
            theY = Me.Size.Height / 2 - Me.Image.Size.Height / 2 + GapImageY
            If Me.Enabled = True Then
                e.Graphics.DrawImage(Me.Image, theX, theY, Me.Image.Width, Me.Image.Height)

            Else
                Using theImage As Image = fnSetImageOpacity(Me.Image, 0.3)
                    e.Graphics.DrawImage(theImage, theX, theY, Me.Image.Width, Me.Image.Height)
                End Using

            End If
        End If

        ' The text anchor has no press offset, since this routine tracks no pressed state.
        e.Graphics.DrawString(Me.Text, Me.Font, theSolidBrush2, theButtonDrawRectangle.Width / 2 + GapX, Math.Round(theButtonDrawRectangle.Height / 2) + GapY + 1, theStringFormat)

        theSolidBrush.Dispose()
        theLinePen.Dispose()
        theStringFormat.Dispose()
        theSolidBrush2.Dispose()
    End Sub
    ''' <summary>
    ''' Paints a tab header: when OnOff is True, a bold, black label on the FlatColorOver fill whose
    ''' bottom border line falls outside the control; otherwise a regular, DimGray label on the
    ''' state fill inside a full border.
    ''' </summary>
    Private Sub PaintTab(ByVal e As PaintEventArgs)
        Dim theButtonDrawRectangle As New Rectangle(New Point(0, 0), Me.Size)

        Dim theSolidBrush As New SolidBrush(FlatColorNormal)
        Dim theLinePen As New Pen(FlatColorOutLine)
        Dim theOnMouse As Boolean = False
        Dim theDown As Boolean = False
        Dim theStringFormat As New StringFormat
        Dim theSolidBrush2 As New SolidBrush(Me.ForeColor)
        ' This starts as Me.Font, but both OnOff branches replace it with a new Font. The Dispose
        ' at the end therefore releases only the font created here.
        Dim theFont As Font = Me.Font   ' 기본폰트를 설정

        theStringFormat.Alignment = StringAlignment.Center
        theStringFormat.LineAlignment = StringAlignment.Center
        If theButtonDrawRectangle.Width < 8 Then theButtonDrawRectangle.Width = 8
        If theButtonDrawRectangle.Height < 8 Then theButtonDrawRectangle.Height = 8
        ' Hover and press set the fill and the image state as in PaintFlat, but a selected tab
        ' overrides the fill and the text colour further down.
        If Me.Enabled = True Then
            '마우스 가 버튼 위에 있을때 
            '
            If Me.PointToClient(Control.MousePosition).X < (theButtonDrawRectangle.Width) And Me.PointToClient(Control.MousePosition).Y < (theButtonDrawRectangle.Height) And Me.PointToClient(Control.MousePosition).X > (theButtonDrawRectangle.X) And Me.PointToClient(Control.MousePosition).Y > (theButtonDrawRectangle.Y) Then
                '마우스를 클릭했을때 
                '
                If Control.MouseButtons = Windows.Forms.MouseButtons.Left Then

                    theDown = True
                    theSolidBrush.Color = FlatColorClick

                Else
                    '마우스 만 올라왔을때 
                    theOnMouse = True
                    theSolidBrush.Color = FlatColorOver

                End If
            End If
        Else
            ' 비활성화 
            theSolidBrush.Color = Color.FromArgb(&HDC, &HDC, &HDC)
            theSolidBrush2.Color = Color.FromArgb(&HA0, &HA0, &HA0)

        End If
        e.Graphics.Clear(Me.Parent.BackColor)
        ' The selected branch runs even when disabled, so a disabled selected tab still shows
        ' black text on FlatColorOver.
        If OnOff = True Then ' 선택된 상황에 대해서 
            ' 폰트 굵게, 글씨 색 검정, 배경 설정색, 가장자리는 기본색. 존재하지 않음. 즉 배경색과 동일. 
            theFont = New Font(Me.Font, FontStyle.Bold)
            theSolidBrush2.Color = Color.Black
            theSolidBrush.Color = FlatColorOver
            ' The fill height is height-1 and the border height is height. For a height of 30, the
            ' fill covers rows 1 to 29 and the bottom border line lands on row 30, outside the
            ' control.
            e.Graphics.FillRectangle(theSolidBrush, theButtonDrawRectangle.X + 1, theButtonDrawRectangle.Y + 1, theButtonDrawRectangle.Width - 2, theButtonDrawRectangle.Height - 1)
            e.Graphics.DrawRectangle(theLinePen, theButtonDrawRectangle.X, theButtonDrawRectangle.Y, theButtonDrawRectangle.Width - 1, theButtonDrawRectangle.Height)
        Else  ' 비선택된 상황
            ' 폰트굵지않게, 글씨색 어둡게, 배경 무색, 가장자리 색 있음. 
            theFont = New Font(Me.Font, FontStyle.Regular)
            ' An unselected tab keeps the hover, press or disabled fill chosen above and draws a
            ' full border on the outer pixel ring.
            theSolidBrush2.Color = Color.DimGray
            e.Graphics.FillRectangle(theSolidBrush, theButtonDrawRectangle.X + 1, theButtonDrawRectangle.Y + 1, theButtonDrawRectangle.Width - 2, theButtonDrawRectangle.Height - 2)
            e.Graphics.DrawRectangle(theLinePen, theButtonDrawRectangle.X, theButtonDrawRectangle.Y, theButtonDrawRectangle.Width - 1, theButtonDrawRectangle.Height - 1)
        End If


        ' The image logic matches PaintFlat: hover or press darkens it, disabled fades it, and
        ' press drops it by one pixel.
        If Not (Me.Image Is Nothing) Then
            Dim theX As Integer
            Dim theY As Integer
            theX = Me.Size.Width / 2 - Me.Image.Size.Width / 2 + GapImageX
            theY = Me.Size.Height / 2 - Me.Image.Size.Height / 2 + GapImageY + IIf(theDown = True, 1, 0)
            If Me.Enabled = True Then
                If theOnMouse = True Or theDown = True Then
                    Using theImage As Image = fnSetImageHard(Me.Image)
                        e.Graphics.DrawImage(theImage, theX, theY, Me.Image.Width, Me.Image.Height)
                    End Using
                Else
                    e.Graphics.DrawImage(Me.Image, theX, theY, Me.Image.Width, Me.Image.Height)

                End If
            Else
                Using theImage As Image = fnSetImageOpacity(Me.Image, 0.3)
                    e.Graphics.DrawImage(theImage, theX, theY, Me.Image.Width, Me.Image.Height)
                End Using

            End If
        End If

        ' The text is drawn with theFont, so the bold or regular choice made above applies.
        e.Graphics.DrawString(Me.Text, theFont, theSolidBrush2, theButtonDrawRectangle.Width / 2 + GapX, Math.Round(theButtonDrawRectangle.Height / 2) + GapY + 1 + IIf(theDown = True, 1, 0), theStringFormat)

        theSolidBrush.Dispose()
        theLinePen.Dispose()
        theStringFormat.Dispose()
        theSolidBrush2.Dispose()
        theFont.Dispose()
    End Sub
#End Region

#Region "Image Function"

    ''' <summary>
    ''' Returns a new bitmap the size of img whose alpha is scaled by opacity. The caller owns the
    ''' result and the shown callers dispose it with Using.
    ''' </summary>
    Private Function fnSetImageOpacity(ByVal img As Image, ByVal opacity As Single) As Image
        Dim bmp As New Bitmap(img.Width, img.Height)
        Try
            Dim graph As Graphics = Graphics.FromImage(bmp)
            Dim colormatrix As New System.Drawing.Imaging.ColorMatrix
            ' A new ColorMatrix starts as the identity. Setting Matrix33 scales only alpha, so an
            ' opacity of 0.3 turns alpha 255 into about 76 and leaves the colours untouched.
            colormatrix.Matrix33 = opacity
            Dim imgAttribute As New System.Drawing.Imaging.ImageAttributes
            imgAttribute.SetColorMatrix(colormatrix, System.Drawing.Imaging.ColorMatrixFlag.[Default], System.Drawing.Imaging.ColorAdjustType.Bitmap)
            ' The full source is drawn through the attributes into the same-sized target, so each
            ' pixel is transformed once and the size is preserved.
            graph.DrawImage(img, New Rectangle(0, 0, bmp.Width, bmp.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel, imgAttribute)
            imgAttribute.Dispose()
            graph.Dispose()
        Catch
        End Try

        ' Any exception in the block is swallowed, and the bitmap is returned as drawn so far,
        ' which is fully transparent if the DrawImage call did not run.
        Return bmp
    End Function
    ''' <summary>
    ''' Returns a new bitmap of the same size with red, green and blue scaled down, for hover and
    ''' press. As with the opacity helper, the caller must dispose it.
    ''' </summary>
    Private Function fnSetImageHard(ByVal img As Image) As Image
        Dim bmp As New Bitmap(img.Width, img.Height)
        Try
            Dim graph As Graphics = Graphics.FromImage(bmp)

            Dim colormatrix As New System.Drawing.Imaging.ColorMatrix
            ' Scaling R, G and B by 0.9 with alpha left at 1 darkens each channel by a tenth, so a
            ' channel value of 200 becomes 180 and transparency is kept.
            colormatrix.Matrix00 = 0.9
            colormatrix.Matrix11 = 0.9
            colormatrix.Matrix22 = 0.9

            Dim imgAttribute As New System.Drawing.Imaging.ImageAttributes
            imgAttribute.SetColorMatrix(colormatrix, System.Drawing.Imaging.ColorMatrixFlag.[Default], System.Drawing.Imaging.ColorAdjustType.Bitmap)

            graph.DrawImage(img, New Rectangle(0, 0, bmp.Width, bmp.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel, imgAttribute)
            imgAttribute.Dispose()
            graph.Dispose()
        Catch
        End Try
        ' As in fnSetImageOpacity, a failure inside the Try still returns the bitmap, blank if
        ' nothing was drawn.
        Return bmp

    End Function
#End Region

End Class
