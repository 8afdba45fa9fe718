Option Infer Off
Imports System.IO.Ports.SerialPort
Imports Microsoft.Win32
Module Start
    Public USB_Prt(100) As String
    ''' <summary>
    ''' One entry for each port tried: the serial number its adapter gave, and whether it was accepted.
    ''' </summary>
    Public Structure Dongle_Daten
        Public Sn As String
        Public Sn0, Sn1, Sn2, Sn3 As Byte
        Public Hd As Double
        Public Ch As Boolean
    End Structure
    Public USB(100) As Dongle_Daten
    Public USBcnt As Integer 'Anzahl der geprueften Ports
    Public USB_Number As Integer 'Eintrag des Ports, der gerade geprueft wird
    Public AnzB As Integer = 300
    ''' <summary>
    ''' Copied from AnzB once at startup. Later changes to AnzB do not follow.
    ''' </summary>
    Public AnzRows As Integer = AnzB '500 '300
    Public AnzCols As Integer = 6 '500 '300

End Module
