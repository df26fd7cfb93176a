''' <summary>
''' Declares a public class that has no fields, methods or state of its own.
''' </summary>
Public Class rpt_Masroofat

End Class
