Public Class ShiftJISTests
    Inherits ProgramTest

    ' File names go into the Shift-JIS settings and selection files only when CP932 can hold them.
    <Fact>
    Public Sub CheckShiftJIS_AcceptsCP932AndRefusesOthers()
        Assert.True(cCheckShiftJIF.CheckShiftJIS("写真 photo 001.jpg"))
        Assert.False(cCheckShiftJIF.CheckShiftJIS("a<b>"))
        Assert.False(cCheckShiftJIF.CheckShiftJIS("a" & vbTab & "b"))
    End Sub

End Class
