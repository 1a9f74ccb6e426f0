''' <summary>
''' Declares the Form2 class, which adds no code of its own here.
''' </summary>
Public Class Form2

End Class
