''' <summary>
''' Checks MeldenixButtonTop by rendering a button through Host.Render and reading pixels: the style
''' marker colour, the help frame, the soft outline, the right padding and the image. The marker is
''' read at (4, 4) for each of the four styles and for a disabled button. CountOrangeRed counts only
''' exact matches, so the help frame is recognised by colour alone.
''' </summary>
Public Class MeldenixButtonTopTests
    <Theory>
    <InlineData(MeldenixButtonTop.ButtonStyle.DefaultButtons, True, 9, 190, 255)>
    <InlineData(MeldenixButtonTop.ButtonStyle.WorkButtons, True, 255, 177, 33)>
    <InlineData(MeldenixButtonTop.ButtonStyle.CloseButtons, True, 189, 85, 222)>
    <InlineData(MeldenixButtonTop.ButtonStyle.NoStyle, True, 255, 255, 255)>
    <InlineData(MeldenixButtonTop.ButtonStyle.CloseButtons, False, 180, 180, 180)>
    Public Sub StyleMarkerTakesTheStyleColourAndGreyWhenDisabled(theStyle As MeldenixButtonTop.ButtonStyle, theEnabled As Boolean, r As Integer, g As Integer, b As Integer)
        Dim theBitmap As Bitmap = Render(New MeldenixButtonTop With {.fnButtonStyle = theStyle, .Enabled = theEnabled})
        AssertColor(Color.FromArgb(r, g, b), theBitmap.GetPixel(4, 4))
    End Sub

    <Fact>
    Public Sub HelpButtonDrawsAnOrangeRedDottedFrame()
        ' A plain button has to draw no OrangeRed at all. A help button has to draw more than 20
        ' such pixels, enough to rule out a stray match.
        Assert.Equal(0, CountOrangeRed(Render(New MeldenixButtonTop)))
        Assert.True(CountOrangeRed(Render(New MeldenixButtonTop With {.fnHelpButton = True})) > 20)
    End Sub

    <Fact>
    Public Sub SoftButtonKeepsTheOutlineLight()
        ' Column 0 reads the outline, 119 grey by default and 219 with fnSoftButton.
        AssertColor(Color.FromArgb(119, 119, 119), Render(New MeldenixButtonTop).GetPixel(0, 10))
        AssertColor(Color.FromArgb(219, 219, 219), Render(New MeldenixButtonTop With {.fnSoftButton = True}).GetPixel(0, 10))
    End Sub

    <Fact>
    Public Sub RightPaddingLeavesTheBackColourAtTheRight()
        Dim theButton As New MeldenixButtonTop With {.fnRightPadding = 20}
        Dim theBitmap As Bitmap = Render(theButton)
        AssertColor(theButton.BackColor, theBitmap.GetPixel(60, 16))
        ' With 20 pixels of padding, x = 60 lies in the uncovered strip that keeps BackColor, and
        ' x = 51 still lies on the 102 grey face.
        AssertColor(Color.FromArgb(102, 102, 102), theBitmap.GetPixel(51, 16))
        ' Padding that leaves the face two pixels wide gives no room for its gradient; the
        ' button still paints.
        Dim theNarrow As New MeldenixButtonTop With {.fnRightPadding = 70}
        ' Reading BackColor in the padded strip also shows that paint finished for the narrow
        ' face.
        AssertColor(theNarrow.BackColor, Render(theNarrow).GetPixel(60, 16))
    End Sub

    <Fact>
    Public Sub ImageIsDrawnEightPixelsInAndDarkenedOnHover()
        Dim theAway As Bitmap = Render(New MeldenixButtonTop With {.Image = SolidImage()})
        ' The image's left edge sits at x = 8, and x = 7 falls outside it.
        AssertColor(theImageColor, theAway.GetPixel(8, 8))
        Assert.NotEqual(theImageColor.ToArgb(), theAway.GetPixel(7, 8).ToArgb())
        ' The hover look scales the image by 0.9, giving (180, 90, 45).
        AssertColor(theHardColor, Render(New MeldenixButtonTop With {.Image = SolidImage()}, True).GetPixel(10, 10), 1)
    End Sub

    Private Shared Function CountOrangeRed(theBitmap As Bitmap) As Integer
        Dim theCount As Integer = 0
        For x As Integer = 0 To theBitmap.Width - 1
            For y As Integer = 0 To theBitmap.Height - 1
                If theBitmap.GetPixel(x, y).ToArgb() = Color.OrangeRed.ToArgb() Then theCount += 1
            Next
        Next
        Return theCount
    End Function
End Class
