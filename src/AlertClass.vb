' Holds one alert's settings and status as plain properties with no logic; prices and times are
' stored as strings, not as numbers or dates.
Option Explicit On

Public Class AlertClass
    Public Property ID As String = ""
    Public Property Symbol As String = ""
    Public Property ExChange As String = ""
    Public Property AlertType As String = ""
    Public Property AlertPrice As String = ""
    Public Property Triggered As Boolean
    Public Property TriggeredTime As String = ""
    Public Property AlertTime As String = ""
    Public Property AlertDetail As String = ""
    Public Property AlertMsg As String = ""
    Public Property SubmitTime As String = ""
    Public Property AlertCondition As String = ""
    ''' <summary>
    ''' Only string property with a non-empty default; the boolean flags all start False.
    ''' </summary>
    Public Property ScriptType As String = "VBScript"
    Public Property Reason As String = ""
    Public Property PopUpAlert As Boolean
    Public Property EmailAlert As Boolean
    Public Property SoundAlert As Boolean
    Public Property Read As Boolean
End Class
