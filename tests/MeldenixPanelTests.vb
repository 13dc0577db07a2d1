''' <summary>
''' Renders a MeldenixPanel with its own colours and then with changed ones. The outline is read at
''' the middle of each edge, the header band at row 2 and the body at row 60.
''' </summary>
Public Class MeldenixPanelTests
    <Fact>
    Public Sub PaintsOutlineHeaderBandAndBodyFromItsColours()
        Dim thePanel As New MeldenixPanel With {.Size = New Size(200, 100)}
        Dim theBitmap As Bitmap = Render(thePanel)
        ' The four points are the midpoints of the left, right, top and bottom edges of a 200 by
        ' 100 panel.
        For Each theEdge As Point In {New Point(0, 50), New Point(199, 50), New Point(100, 0), New Point(100, 99)}
            AssertColor(Color.FromArgb(180, 180, 180), theBitmap.GetPixel(theEdge.X, theEdge.Y))
        Next
        AssertColor(Color.FromArgb(246, 245, 242), theBitmap.GetPixel(50, 2))
        AssertColor(Color.White, theBitmap.GetPixel(50, 60))

        Dim theChanged As New MeldenixPanel With {.Size = New Size(200, 100), .fnSetGradientColor = Color.FromArgb(200, 0, 0), .fnSetGradientColorEnd = Color.FromArgb(0, 0, 200), .fnSetOutLineColor = Color.FromArgb(0, 150, 0)}
        theBitmap = Render(theChanged)
        AssertColor(Color.FromArgb(0, 150, 0), theBitmap.GetPixel(0, 50))
        ' Row 2 is where the band starts, so it is close to the start colour, and the tolerance of
        ' 8 allows for the gradient's first step.
        AssertColor(Color.FromArgb(200, 0, 0), theBitmap.GetPixel(50, 2), 8)
        ' The band is 30 rows from y = 2 whatever the height, so row 40 already has the end colour.
        AssertColor(Color.FromArgb(0, 0, 200), theBitmap.GetPixel(50, 40))
    End Sub
End Class
