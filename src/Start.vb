Option Infer Off
Imports System.IO.Ports.SerialPort
Imports Microsoft.Win32
Module Start
    Public USB_Prt(100) As String
    Public AnzB As Integer = 300
    ''' <summary>
    ''' Copied from AnzB once at startup. Later changes to AnzB do not follow.
    ''' </summary>
    Public AnzRows As Integer = AnzB '500 '300
    Public AnzCols As Integer = 6 '500 '300

End Module
