''' <summary>
''' Declares an empty class that has no members, fields or behavior of its own.
''' </summary>
Public Class frmColors
End Class
