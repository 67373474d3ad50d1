''' <summary>
''' Adds no members, so it stores exactly what Class_BarData stores.
''' </summary>
Public Class Class_BarWithTradeAlert
    Inherits Class_BarData
End Class
