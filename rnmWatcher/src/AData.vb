' Shared connection settings (address, port as number and text, mode, path), a counted string
' array, and registry value names.
Option Explicit On
Option Strict On
Module AData

    Public IP As String
    Public PortNo As Integer
    Public Port As String
    Public WkPath As String
    Public Mode As String
    Public Const RegIP As String = "IP"
    Public Const RegPort As String = "Port"
    Public Const RegMode As String = "Mode"

    Public SendArrayCount As Integer
    Public SendArray As String()

End Module
