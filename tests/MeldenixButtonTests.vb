''' <summary>
''' Checks each MeldenixButton look by rendering the button through Host.Render and reading single
''' pixels from the bitmap it returns. A button with no SetButtonStyle is expected to paint the
''' Black look. Each render takes a new button, because the form that Render adds it to is disposed
''' when Render returns, and a form disposes its child controls with it. Most sample points assume
''' an 88 by 24 button, which is why (87, 23) is read as the bottom-right outline corner. TextLeft
''' and LowerTextHeight turn a rendered bitmap into one measurement that a test can compare.
''' </summary>
Public Class MeldenixButtonTests
    <Fact>
    Public Sub BlackLookPaintsDarkGradientsHoverAndDisabledGreys()
        Dim theButton As New MeldenixButton With {.ForeColor = Color.Red}
        Dim theAway As Bitmap = Render(theButton)
        ' Rows 3 and 17 sample the top and the bottom of the vertical gradient, so each channel
        ' gets a tolerance of 2.
        AssertColor(Color.FromArgb(55, 55, 55), theAway.GetPixel(44, 3), 2)
        AssertColor(Color.FromArgb(21, 21, 21), theAway.GetPixel(44, 17), 2)
        AssertColor(Color.Black, theAway.GetPixel(44, 0))
        Assert.Equal(Color.White.ToArgb(), theButton.ForeColor.ToArgb())

        ' A host's handler hears the pointer move over the button.
        Dim theMoves As Integer = 0
        ' A separate button carries the MouseMove handler, so the counted moves come only from
        ' Render placing the pointer over its centre.
        Dim theHoverButton As New MeldenixButton
        AddHandler theHoverButton.MouseMove, Sub() theMoves += 1
        Dim theHover As Bitmap = Render(theHoverButton, True)
        Assert.True(theMoves > 0)
        AssertColor(Color.FromArgb(43, 43, 43), theHover.GetPixel(44, 3), 2)
        AssertColor(Color.FromArgb(12, 12, 12), theHover.GetPixel(44, 17), 2)

        ' Disabled replaces the dark gradients with light greys and draws the outline at 220, but
        ' leaves ForeColor untouched.
        Dim theDisabledButton As New MeldenixButton With {.ForeColor = Color.Red, .Enabled = False}
        Dim theDisabled As Bitmap = Render(theDisabledButton)
        AssertColor(Color.FromArgb(240, 240, 240), theDisabled.GetPixel(44, 3), 2)
        AssertColor(Color.FromArgb(189, 189, 189), theDisabled.GetPixel(44, 17), 2)
        AssertColor(Color.FromArgb(220, 220, 220), theDisabled.GetPixel(44, 0))
        Assert.Equal(Color.Red.ToArgb(), theDisabledButton.ForeColor.ToArgb())
    End Sub

    <Fact>
    Public Sub WhiteLookPaintsBodyBandBorderAndPinsTheImageLeft()
        Dim thePlain As Bitmap = Render(New MeldenixButton With {.SetButtonStyle = MeldenixButton.ButtonColorStyle.White})
        AssertColor(Color.White, thePlain.GetPixel(44, 5))
        AssertColor(Color.FromArgb(238, 240, 245), thePlain.GetPixel(44, 20), 2)
        AssertColor(Color.FromArgb(214, 219, 229), thePlain.GetPixel(44, 0))
        AssertColor(Color.FromArgb(197, 202, 212), thePlain.GetPixel(44, 23))

        Dim theImaged As Bitmap = Render(New MeldenixButton With {.SetButtonStyle = MeldenixButton.ButtonColorStyle.White, .Size = New Size(120, 24), .Text = "Ok", .Image = SolidImage()})
        ' A 16-pixel image centred in 24 rows starts at y = (24 - 16) / 2 = 4, so it spans x 8 to
        ' 23 and y 4 to 19. The NotEqual reads one pixel outside each corner fix the image's exact
        ' position.
        AssertColor(theImageColor, theImaged.GetPixel(8, 4))
        AssertColor(theImageColor, theImaged.GetPixel(23, 19))
        Assert.NotEqual(theImageColor.ToArgb(), theImaged.GetPixel(7, 4).ToArgb())
        Assert.NotEqual(theImageColor.ToArgb(), theImaged.GetPixel(24, 19).ToArgb())
        ' The text starts 4 pixels after the image, at x = 8 + 16 + 4.
        Dim theTextLeft As Integer = TextLeft(theImaged)
        ' The range allows for the glyph's side bearing and anti-aliasing at the text's left edge.
        Assert.InRange(theTextLeft, 28, 32)
    End Sub

    <Fact>
    Public Sub FlatLookFillsFromItsColoursAndGreysWhenDisabled()
        Dim theNormal As Color = Color.FromArgb(10, 120, 30)
        Dim theOver As Color = Color.FromArgb(200, 60, 60)
        Dim theOutline As Color = Color.FromArgb(0, 0, 255)
        ' Flat returns a button with empty text, so (5, 5) reads plain fill and no glyph covers
        ' it.
        Dim theAway As Bitmap = Render(Flat(MeldenixButton.ButtonColorStyle.Flat, theNormal, theOver, theOutline))
        AssertColor(theNormal, theAway.GetPixel(5, 5))
        AssertColor(theOutline, theAway.GetPixel(0, 0))
        AssertColor(theOutline, theAway.GetPixel(87, 23))
        ' Hovering swaps the normal colour for the over colour in the whole fill.
        AssertColor(theOver, Render(Flat(MeldenixButton.ButtonColorStyle.Flat, theNormal, theOver, theOutline), True).GetPixel(5, 5))

        Dim theDisabled As MeldenixButton = Flat(MeldenixButton.ButtonColorStyle.Flat, theNormal, theOver, theOutline)
        theDisabled.Enabled = False
        AssertColor(Color.FromArgb(220, 220, 220), Render(theDisabled).GetPixel(5, 5))
    End Sub

    <Fact>
    Public Sub PopupLookFillsByToggleAndShowsHoverOnlyWhileOff()
        Dim theOn As Color = Color.FromArgb(70, 146, 216)
        ' A new button paints the on colour, so it counts as on until SetOnOff is set to False,
        ' and hovering does not change that colour.
        AssertColor(theOn, Render(New MeldenixButton With {.SetButtonStyle = MeldenixButton.ButtonColorStyle.Popup}).GetPixel(5, 5))
        AssertColor(theOn, Render(New MeldenixButton With {.SetButtonStyle = MeldenixButton.ButtonColorStyle.Popup}, True).GetPixel(5, 5))
        ' Once the button is off, hovering lightens the fill from (18, 43, 81) to (27, 64, 119).
        AssertColor(Color.FromArgb(18, 43, 81), Render(New MeldenixButton With {.SetButtonStyle = MeldenixButton.ButtonColorStyle.Popup, .SetOnOff = False}).GetPixel(5, 5))
        AssertColor(Color.FromArgb(27, 64, 119), Render(New MeldenixButton With {.SetButtonStyle = MeldenixButton.ButtonColorStyle.Popup, .SetOnOff = False}, True).GetPixel(5, 5))
    End Sub

    <Fact>
    Public Sub TabLookFillsSelectedWithOverColourEvenWhenDisabled()
        Dim theNormal As Color = Color.FromArgb(10, 120, 30)
        Dim theOver As Color = Color.FromArgb(200, 60, 60)
        Dim theSelected As MeldenixButton = Flat(MeldenixButton.ButtonColorStyle.Tab, theNormal, theOver, Color.Blue)
        ' A selected tab, which is a new button still on, fills with the over colour, not the
        ' normal one.
        AssertColor(theOver, Render(theSelected).GetPixel(5, 5))

        Dim theUnselected As MeldenixButton = Flat(MeldenixButton.ButtonColorStyle.Tab, theNormal, theOver, Color.Blue)
        theUnselected.SetOnOff = False
        AssertColor(theNormal, Render(theUnselected).GetPixel(5, 5))

        Dim theDisabled As MeldenixButton = Flat(MeldenixButton.ButtonColorStyle.Tab, theNormal, theOver, Color.Blue)
        theDisabled.Enabled = False
        ' Unlike the Flat look, disabling a selected tab keeps the over colour instead of greying
        ' it.
        AssertColor(theOver, Render(theDisabled).GetPixel(5, 5))
    End Sub

    <Fact>
    Public Sub WhiteFlatLookCutsCornersOnlyOnRoundedSides()
        ' The top-left pixel belongs to the light edge, the top-right one to the darker edge.
        Dim theLightEdge As Color = Color.FromArgb(214, 219, 229)
        Dim theDarkEdge As Color = Color.FromArgb(197, 202, 212)
        Dim theLeftRounded As New MeldenixButton With {.SetButtonStyle = MeldenixButton.ButtonColorStyle.WhiteFlat, .SetRightRounding = False}
        Dim theBitmap As Bitmap = Render(theLeftRounded)
        ' A rounded corner is cut away, so its corner pixel shows the control's BackColor, while a
        ' square corner keeps the edge colour.
        AssertColor(theLeftRounded.BackColor, theBitmap.GetPixel(0, 0))
        AssertColor(theDarkEdge, theBitmap.GetPixel(87, 0))

        Dim theRightRounded As New MeldenixButton With {.SetButtonStyle = MeldenixButton.ButtonColorStyle.WhiteFlat, .SetLeftRounding = False}
        theBitmap = Render(theRightRounded)
        AssertColor(theLightEdge, theBitmap.GetPixel(0, 0))
        AssertColor(theRightRounded.BackColor, theBitmap.GetPixel(87, 0))
    End Sub

    <Fact>
    Public Sub SubTextModeDrawsTheSecondLineSmaller()
        Dim theText As String = "Title" & vbCrLf & "Sub"
        Dim thePlain As Bitmap = Render(New MeldenixButton With {.Size = New Size(120, 60), .Text = theText})
        Dim theSub As Bitmap = Render(New MeldenixButton With {.Size = New Size(120, 60), .Text = theText, .SetSubTextMode = True})
        ' Both buttons use the Black look, so light pixels in the lower half are text. Sub-text
        ' mode has to shrink the second line to under 80% of the rows it takes in plain mode.
        Assert.True(LowerTextHeight(theSub) < LowerTextHeight(thePlain) * 0.8)
    End Sub

    <Fact>
    Public Sub BlackLookCentresTheImageDarkensItOnHoverAndFadesItWhenDisabled()
        ' Empty text leaves the image alone to be centred: (88 - 16) / 2 = 36, so it spans x 36 to
        ' 51.
        Dim theAway As Bitmap = Render(New MeldenixButton With {.Text = "", .Image = SolidImage()})
        AssertColor(theImageColor, theAway.GetPixel(36, 4))
        AssertColor(theImageColor, theAway.GetPixel(51, 19))
        Assert.NotEqual(theImageColor.ToArgb(), theAway.GetPixel(35, 4).ToArgb())

        ' The hover look scales each channel by 0.9, turning (200, 100, 50) into (180, 90, 45).
        ' The tolerance of 1 absorbs rounding.
        AssertColor(theHardColor, Render(New MeldenixButton With {.Text = "", .Image = SolidImage()}, True).GetPixel(40, 10), 1)

        ' At 30% alpha the image's colour mixes with the disabled background beneath it.
        Dim theBackground As Color = Render(New MeldenixButton With {.Text = "", .Enabled = False}).GetPixel(40, 6)
        Dim theFaded As Color = Render(New MeldenixButton With {.Text = "", .Enabled = False, .Image = SolidImage()}).GetPixel(40, 6)
        ' The expected colour blends 70% background with 30% image per channel, and a tolerance of
        ' 3 covers rounding in the blend.
        AssertColor(Color.FromArgb(theBackground.R * 0.7 + theImageColor.R * 0.3, theBackground.G * 0.7 + theImageColor.G * 0.3, theBackground.B * 0.7 + theImageColor.B * 0.3), theFaded, 3)
    End Sub

    Private Shared Function Flat(theStyle As MeldenixButton.ButtonColorStyle, theNormal As Color, theOver As Color, theOutline As Color) As MeldenixButton
        Return New MeldenixButton With {.SetButtonStyle = theStyle, .Text = "", .SetFlatColorNormal = theNormal, .SetFlatColorOver = theOver, .SetFlatColorOutline = theOutline}
    End Function

    ''' <summary>
    ''' The leftmost column holding a dark text pixel.
    ''' </summary>
    Private Shared Function TextLeft(theBitmap As Bitmap) As Integer
        ' The scan runs column by column, so the first hit is the leftmost column that holds text.
        For x As Integer = 0 To theBitmap.Width - 1
            For y As Integer = 0 To theBitmap.Height - 1
                Dim thePixel As Color = theBitmap.GetPixel(x, y)
                ' A pixel counts as text only when its brightest channel is under 90, which
                ' excludes the White look's white body and light band.
                If Math.Max(thePixel.R, Math.Max(thePixel.G, thePixel.B)) < 90 Then Return x
            Next
        Next
        ' Returning -1 when no pixel is dark makes the InRange check fail.
        Return -1
    End Function

    ''' <summary>
    ''' How many rows of the lower half, inside the outline, hold light text on the Black look.
    ''' </summary>
    Private Shared Function LowerTextHeight(theBitmap As Bitmap) As Integer
        Dim theRows As Integer = 0
        ' The scan stops at Height - 2 and runs x from 1 to Width - 2, so the outline rows and
        ' columns are never counted.
        For y As Integer = theBitmap.Height \ 2 To theBitmap.Height - 2
            For x As Integer = 1 To theBitmap.Width - 2
                ' A red channel above 120 marks light text on the dark gradient, and Exit For
                ' counts each row once, however many text pixels it holds.
                If theBitmap.GetPixel(x, y).R > 120 Then
                    theRows += 1
                    Exit For
                End If
            Next
        Next
        Return theRows
    End Function
End Class
