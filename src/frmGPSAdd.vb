''' <summary>
''' Declares an empty class that only code in its own assembly can reach.
''' </summary>
Friend Class frmGPSAdd
End Class
