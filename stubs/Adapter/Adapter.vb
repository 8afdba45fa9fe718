''' <summary>
''' Stand-in for the USB radio adapter, a device that is not rebuilt here. It reads the program's
''' frames on standard input and answers a Dongle_pruefen (0x68) request whose checksum matches on
''' standard output, with the serial number (8 hex digits) and version byte given on its command
''' line: Adapter.exe 03D00102 4. socat joins it to a serial port name such as /dev/ttyUSB0.
''' </summary>
Module Adapter
    Const STX As Byte = 2
    Const Dongle_pruefen As Byte = &H68

    Sub Main(ByVal Args() As String)
        Dim Ein As IO.Stream = Console.OpenStandardInput()
        Dim Aus As IO.Stream = Console.OpenStandardOutput()
        Dim Sn() As Byte = BitConverter.GetBytes(Convert.ToUInt32(Args(0), 16))
        Dim Antwort(32) As Byte
        Dim Anfrage As List(Of Byte)

        ' The reply: STX, length byte 30, control byte, serial number at 3 to 6, version at 30 and
        ' 31, checksum at 32.
        Antwort(0) = STX
        Antwort(1) = 30
        Antwort(2) = Dongle_pruefen
        For i As Integer = 0 To 3
            Antwort(3 + i) = Sn(3 - i)
        Next
        Antwort(31) = Byte.Parse(Args(1))
        Antwort(32) = Pruefsumme(Antwort, 31)

        Anfrage = Frame_lesen(Ein)
        While Anfrage IsNot Nothing
            If Anfrage(2) = Dongle_pruefen AndAlso Anfrage(Anfrage.Count - 1) = Pruefsumme(Anfrage.ToArray(), Anfrage.Count - 2) Then
                Frame_senden(Aus, Antwort)
            End If
            Anfrage = Frame_lesen(Ein)
        End While
    End Sub

    ''' <summary>
    ''' Reads one request: STX, length byte L, then the bytes up to the checksum at L + 1, dropping
    ''' the 00 that follows each STX after index 1. Nothing at the end of the input.
    ''' </summary>
    Function Frame_lesen(ByVal Ein As IO.Stream) As List(Of Byte)
        Dim Frame As New List(Of Byte)
        Dim Wert As Integer = Ein.ReadByte()
        While Wert >= 0
            If Frame.Count > 0 Or Wert = STX Then Frame.Add(CByte(Wert))
            If Frame.Count > 2 And Wert = STX Then Ein.ReadByte()
            If Frame.Count > 1 AndAlso Frame.Count = Frame(1) + 2 Then Return Frame
            Wert = Ein.ReadByte()
        End While
        Return Nothing
    End Function

    ''' <summary>
    ''' Sends the frame with each STX after index 1 followed by 00.
    ''' </summary>
    Sub Frame_senden(ByVal Aus As IO.Stream, ByVal Frame() As Byte)
        For i As Integer = 0 To Frame.Length - 1
            Aus.WriteByte(Frame(i))
            If i > 1 And Frame(i) = STX Then Aus.WriteByte(0)
        Next
        Aus.Flush()
    End Sub

    ''' <summary>
    ''' The frame's checksum over bytes 0 to Bis: double, add the next byte, fold above 255.
    ''' </summary>
    Function Pruefsumme(ByVal Daten() As Byte, ByVal Bis As Integer) As Byte
        Dim Summe As Integer = 0
        For i As Integer = 0 To Bis
            Summe = Summe * 2
            If Summe > 255 Then Summe = Summe - 255
            Summe = Summe + Daten(i)
            If Summe > 255 Then Summe = Summe - 255
        Next
        Return CByte(Summe)
    End Function
End Module
