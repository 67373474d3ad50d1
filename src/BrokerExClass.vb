''' <summary>
''' Serializable record holding a broker name, an exchange, a side string and a volume count.
''' </summary>
<Serializable()> Public Class BrokerExClass
    Public Broker As String
    Public Exchange As String
    Public side As String
    Public volume As Long
End Class
