Imports System.Drawing.Imaging

' The program's own routines over the stand-ins for the Windows DLLs (stubs/).
Public Class WindowsStandInTests
    Inherits ProgramTest

    ' CopyhBitmap draws a bitmap into a new DIB section through CreateCompatibleDC, SelectObject,
    ' FillRect and BitBlt; the copy read back through the handle table holds the same pixels.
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

    ' frmRename renames the selected photo through SHFileOperation (FO_RENAME); Del_Fold deletes a
    ' folder with its files through SHFileOperation (FO_DELETE, without asking).
    <Fact>
    Public Sub RenameAndDelete_ChangeTheFileSystem()
        Dim dir = Path.Combine(Path.GetTempPath(), "skyeye_fileop_" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "a.jpg"), "x")
        mDrawPicture.mstrPath = dir & Path.DirectorySeparatorChar
        mDrawPicture.strMyFile = {"", "a.jpg"}
        mDrawPicture.PicNumStorage = {0, 0}
        Using frm As New frmRename
            frm.Show()
            frm.txtFileName.Text = "b"
            frm.OK.PerformClick()
        End Using
        Assert.False(File.Exists(Path.Combine(dir, "a.jpg")))
        Assert.True(File.Exists(Path.Combine(dir, "b.jpg")))
        Assert.Equal("b.jpg", mDrawPicture.strMyFile(1))

        Assert.Equal(0, mDrawPicture.Del_Fold(dir & Path.DirectorySeparatorChar, False))
        Assert.False(Directory.Exists(dir))
    End Sub

    ' The folder list is sorted through LVM_SORTITEMS with the compare routine on the items' lParam
    ' (LVM_SETITEM).
    <Fact>
    Public Sub ListViewSort_OrdersItemsByCompareRoutine()
        Using frm As New Form, lv As New ListView
            lv.View = View.Details
            frm.Controls.Add(lv)
            frm.Show()
            Dim keys = {30, 10, 20}
            For i = 0 To keys.Length - 1
                Dim item = lv.Items.Add("item" & i)
                item.SubItems.Add(i.ToString)
                Dim lvi As New mListViewCompare.LVITEM With {.iItem = i, .mask = mListViewCompare.LVIF_PARAM, .lParam = keys(i)}
                Assert.True(mListViewCompare.ListView_SetItem(lv.Handle.ToInt32, lvi))
            Next
            Dim compare As mListViewCompare.ListViewCompareProcDelegate = Function(a, b, sort) a.CompareTo(b)
            mListViewCompare.ListView_SortItems(lv.Handle.ToInt32, compare, 0)
            Dim order = lv.Items.Cast(Of ListViewItem).Select(Function(item) item.SubItems(1).Text).ToArray()
            Assert.Equal({"1", "2", "0"}, order)
        End Using
    End Sub

End Class
