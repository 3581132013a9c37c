''' <summary>
''' Plain data holder pairing an integer sysid with a register type string.
''' </summary>
Public Class clsRegisterType
    Public sysid As Integer = 0
    Public registerType As String = ""

End Class
