' Stand-in for the companion photo-map program started by mGPSThumbNail.BootMapgetPro: it shows what
' it was given, the arguments ("Sky-eye", GPS or ALL, the photo folder) and the selection file
' mapget_photoselection.txt in that folder (Shift-JIS: the count, then each path and a separator line),
' in a window and on standard output.

Imports System.IO
Imports System.Text

Module CompanionProgram

    Sub Main(args As String())
        Dim lines As New List(Of String)
        For i = 0 To args.Length - 1
            lines.Add("argument " & (i + 1) & ": " & args(i))
        Next
        If args.Length >= 3 Then
            Dim selection = Path.Combine(args(2), "mapget_photoselection.txt")
            If File.Exists(selection) Then
                lines.Add("selection file: " & selection)
                lines.AddRange(File.ReadAllLines(selection, Encoding.GetEncoding("shift_jis")))
            Else
                lines.Add("no selection file: " & selection)
            End If
        End If
        For Each line In lines
            Console.WriteLine(line)
        Next
        Using form As New Form With {.Text = "Companion program (stand-in)", .Width = 700, .Height = 400}
            form.Controls.Add(New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both,
                              .WordWrap = False, .Dock = DockStyle.Fill, .Lines = lines.ToArray()})
            Application.Run(form)
        End Using
    End Sub

End Module
