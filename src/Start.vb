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
        Public SnWert As Double
        Public Akzeptiert As Boolean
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

    ''' <summary>
    ''' Tries the serial ports in turn until an adapter is accepted: opens SerialPort1 on each (a
    ''' port that cannot be opened is passed over), sends a Dongle_pruefen request and hands a reply
    ''' whose checksum matches on. D_Check.Adapter_pruefen ends the check of each port.
    ''' </summary>
    Public Sub Adapter_suchen()
        Dim Ports() As String = GetPortNames()
        Ports.CopyTo(USB_Prt, 0)
        For USB_Number = 0 To Ports.Length - 1
            USBcnt = USB_Number + 1
            Try
                Form_main.SerialPort1.PortName = USB_Prt(USB_Number)
                Form_main.SerialPort1.ReadTimeout = Antwz.ms_1000
                Form_main.SerialPort1.Open()
            Catch ex As Exception
                Continue For
            End Try
            SerData.SteuerByte = STB.Dongle_pruefen
            SerData.Paketlaenge = Prtkl.Pos_SteuB
            SerData.TxD_Vorbereiten("STANDARD")
            Form_main.SerialPort1.Write(SerData.B_TxD_Data, 0, SerData.B_TxD_LAE)
            If SerData.RxD_Empfangen(Form_main.SerialPort1.BaseStream) Then
                RxST.Empfang_auswerten()
            Else
                D_Check.Adapter_pruefen(USB_Number)
            End If
            If Freigabe Then Exit For
        Next
    End Sub

End Module
