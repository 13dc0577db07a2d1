''' <summary>
''' Hosts a control as a program does: added to a shown form, the pointer set away from it or over
''' its centre, then rendered through its own paint with DrawToBitmap.
''' </summary>
Module Host
    ''' <summary>
    ''' The colour of SolidImage, and that colour darkened to 90% as the hover look draws it.
    ''' </summary>
    Friend ReadOnly theImageColor As Color = Color.FromArgb(200, 100, 50)
    Friend ReadOnly theHardColor As Color = Color.FromArgb(180, 90, 45)

    Function Render(theControl As Control, Optional theHover As Boolean = False) As Bitmap
        Using theForm As New Form With {.StartPosition = FormStartPosition.Manual, .Location = New Point(100, 100), .ClientSize = New Size(300, 200)}
            theForm.Controls.Add(theControl)
            theForm.Show()
            Cursor.Position = If(theHover, theControl.PointToScreen(New Point(theControl.Width \ 2, theControl.Height \ 2)), New Point(5, 5))
            Application.DoEvents()
            Dim theBitmap As New Bitmap(theControl.Width, theControl.Height)
            theControl.DrawToBitmap(theBitmap, New Rectangle(Point.Empty, theControl.Size))
            Return theBitmap
        End Using
    End Function

    ''' <summary>
    ''' Gradients are sampled at one row, so each channel may differ from the expected value by up
    ''' to the tolerance.
    ''' </summary>
    Sub AssertColor(theExpected As Color, theActual As Color, Optional theTolerance As Integer = 0)
        Dim theMessage As String = String.Format("expected {0}, found {1}", theExpected, theActual)
        Assert.True(Math.Abs(CInt(theExpected.R) - theActual.R) <= theTolerance, theMessage)
        Assert.True(Math.Abs(CInt(theExpected.G) - theActual.G) <= theTolerance, theMessage)
        Assert.True(Math.Abs(CInt(theExpected.B) - theActual.B) <= theTolerance, theMessage)
    End Sub

    ''' <summary>
    ''' A 16 x 16 image in theImageColor.
    ''' </summary>
    Function SolidImage() As Bitmap
        Dim theImage As New Bitmap(16, 16)
        Using theGraphics As Graphics = Graphics.FromImage(theImage)
            theGraphics.Clear(theImageColor)
        End Using
        Return theImage
    End Function
End Module
