Imports System.Drawing.Imaging

' The program's own routines over the stand-ins for the Windows DLLs (stubs/).
Public Class WindowsStandInTests
    Inherits ProgramTest

    ' M19 / G1: the selected-photo images for Google Earth and the map are drawn on a copy that
    ' CopyhBitmap makes in a new DIB section through CreateCompatibleDC, SelectObject, FillRect and
    ' BitBlt; the copy read back through the handle table holds the same pixels.
    <Fact>
    Public Sub CopyhBitmap_CopiesPixelsThroughDeviceContexts()
        Using src As New Bitmap(7, 5, PixelFormat.Format24bppRgb)
            Using g = Graphics.FromImage(src)
                g.Clear(Color.Blue)
                g.FillRectangle(Brushes.Red, 0, 0, 3, 2)
            End Using
            Dim hSrc = GdiHandles.HBitmapFromBitmap(src)
            Dim hCopy = mDrawPicture.CopyhBitmap(hSrc)
            Assert.NotEqual(0, hCopy)
            Using copy = GdiHandles.BitmapFromHBitmap(hCopy)
                Assert.Equal(New Size(7, 5), copy.Size)
                Assert.Equal(Color.Red.ToArgb, copy.GetPixel(1, 1).ToArgb)
                Assert.Equal(Color.Blue.ToArgb, copy.GetPixel(6, 4).ToArgb)
            End Using
            mDrawPicture.DeleteObject(hCopy)
            mDrawPicture.DeleteObject(hSrc)
        End Using
    End Sub

End Class
