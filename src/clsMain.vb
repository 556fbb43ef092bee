''' <summary>
''' Form1 holds a field of this type and calls no member of it.
''' </summary>
Public Class clsMain
End Class
