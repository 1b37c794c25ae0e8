Imports System.Collections
Imports System.Reflection
Imports System.Resources

''' <summary>
''' Walks every Form type in the program assembly that has a matching .resources stream, checks each
''' of its resource entries for a value, and creates the form so its designer reads them. It then
''' reads four My.Resources members and checks their types.
''' </summary>
Public Class ResourceTests
    Inherits ProgramTest

    ' Every form whose designer reads its embedded resources opens without a missing-resource error;
    ' the images, icons and image lists come back as the types the designers and My.Resources cast to.
    <Fact>
    Public Sub FormsAndMyResources_LoadFromEmbeddedResources()
        Dim asm As Assembly = GetType(frmMain).Assembly
        Dim names As String() = asm.GetManifestResourceNames()
        Dim forms As New List(Of String)
        For Each t As Type In asm.GetTypes()
            If GetType(Form).IsAssignableFrom(t) AndAlso names.Contains(t.FullName & ".resources") Then
                forms.Add(t.Name)
                For Each entry As DictionaryEntry In New ResourceManager(t).GetResourceSet(Globalization.CultureInfo.InvariantCulture, True, True)
                    ' Only entries whose key ends in .OcxState may be Nothing.
                    Assert.True(entry.Value IsNot Nothing OrElse CStr(entry.Key).EndsWith(".OcxState"), t.Name & " " & CStr(entry.Key))
                Next
                Using f As Form = CType(Activator.CreateInstance(t), Form)
                    If TypeOf f Is frmGPXSetting Then
                        Assert.Equal(9, CType(f, frmGPXSetting).ImageListPinMarker.Images.Count)
                    End If
                End Using
            End If
        Next
        ' The count of forms with embedded resources, so adding or removing such a form changes
        ' it.
        Assert.Equal(22, forms.Count)

        Assert.IsType(Of Bitmap)(Sky_eye.My.Resources.red_dot)
        Assert.IsType(Of Icon)(Sky_eye.My.Resources.gps)
        Assert.NotEmpty(Sky_eye.My.Resources.DragDropMove)
        Assert.IsType(Of String)(Sky_eye.My.Resources.mapPreText)
    End Sub

End Class
