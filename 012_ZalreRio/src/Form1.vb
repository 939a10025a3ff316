''' <summary>
''' Adds no members or behavior of its own to the Form1 class.
''' </summary>
Public Class Form1

End Class
