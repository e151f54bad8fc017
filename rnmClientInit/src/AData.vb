' Registry value names and shared connection settings (IP, Port, Mode) that the setup form loads,
' validates and saves.
Option Strict Off
Option Explicit On
Module AData

    Public Const RegIP As String = "IP"
    Public Const RegPort As String = "Port"
    Public Const RegMode As String = "Mode"

    Public IP As String
    Public PortNo As Integer
    Public Port As String
    Public WkPath As String
    Public Mode As String
    Public SendArrayCount As Integer
    Public SendArray() As String

End Module
