''' <summary>
''' A TableLayoutPanel subclass that adds no members or behaviour of its own.
''' </summary>
Public Class ccLayoutPanel
    Inherits TableLayoutPanel
End Class
