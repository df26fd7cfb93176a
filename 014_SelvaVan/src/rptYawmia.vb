''' <summary>
''' Declares the public class without adding any members in this declaration.
''' </summary>
Public Class rptYawmia

End Class
