''' <summary>
''' A public class with no fields or methods; its instances carry no state.
''' </summary>
Public Class Bar_MyTradings_Class

End Class
