''' <summary>
''' Serializable record pairing two dates held as Long values with six Single amounts covering cash,
''' assets, future income tax and liabilities.
''' </summary>
<Serializable()> Public Class SedarClass
    Public Property SedarNewsDate As Long
    Public Property SedarDate As Long
    Public Property CashEquivalent As Single
    Public Property CashAsset As Single
    Public Property PropertyAsset As Single
    Public Property TotalAsset As Single
    Public Property FutureIncomeTax As Single
    Public Property Liabilities As Single
End Class
