''' <summary>
''' Declares a public class with no members, so instances hold no data or behavior.
''' </summary>
Public Class Bar_AlertNews_Class

End Class
