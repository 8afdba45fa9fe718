''' <summary>
''' Holds the one shared send/receive object and the packet layout. All callers go through SerData,
''' so only one packet can be prepared at a time.
''' </summary>
Module Serial_Protokoll
    Public SerData As New SerialData
    Public RxST As New Auswertung_Empfang


    Public Const STX As Byte = &H2
    Public Const STX_Lae As Byte = 1 'Position des STX im Paket
    Public Const CRC_Lae As Byte = 1
    Public Const TxD_Buff_Lae As Integer = 120 'Max.laenge des Sendpaketes +CRC
    Public Const RxD_Buff_Lae As Integer = 120 'Max.laenge des Empfangspaketes -CRC
    Public Const Adr_Laenge As Byte = 4 'Laenge der Empfaengeradresse (SN)

    Public ProgVersion As Integer
    Public Freigabe As Boolean 'für die Versions pruefung im Init
    Public AdptVers As Byte
    Private Const Bknst01 As Integer = 60 '24byte (60)
    Private Const Bknst02 As Integer = 26 '15byte (7.5 sec)
    Private Const Bknst03 As Integer = 137 '30byte (15 sec)
    Private Const Bknst04 As Integer = 94 '18byte
    Private Const Bknst05 As Integer = 72 '3.5sec (72)

    Public Enum Antwz
        ms_400 = 400
        ms_500 = 500 '500ms
        ms_600 = 600 '600ms
        ms_800 = 800 '800ms
        ms_1000 = 1000 '1000ms
        ms_1500 = 1500
        ms_2000 = 2000 '2sec
        ms_2500 = 2500
        ms_3000 = 3000
        ms_5000 = 5000
        ms_8000 = 8000
        ms_10000 = 10000
    End Enum

    'Enthaelt die zu uebertragenden Daten ( Zeichendaten )
    Public Enum Prtkl As Byte
        ''' <summary>
        ''' Byte offsets in the packet before STX escaping. Offsets 3 to 13 are filled only by the
        ''' "BW_PROTOKOLL" variant of TxD_Vorbereiten.
        ''' </summary>
        Pos_STX = 0
        Pos_Laenge = 1
        Pos_SteuB = 2
        Pos_SN_E0 = 3
        Pos_SN_E1 = 4
        Pos_SN_E2 = 5
        Pos_SN_E3 = 6
        Pos_SN_S0 = 7
        Pos_SN_S1 = 8
        Pos_SN_S2 = 9
        Pos_SN_S3 = 10
        Pos_Res_0 = 11
        Pos_Res_1 = 12
        Pos_Res_2 = 13
        Pos_NutzDat = 14 ' Nutzdaten beginnen ab Stelle 14
    End Enum

    Public Enum STB As Byte
        Codeeingabe_ruecksetzen = 1
        Oeffnungscode = 2
        AW_ausschalten = 3
        AdminCode = 4
        Adminrecht_ruecksetzen = 5
        Datum_abfragen = 6 'STB,1 bytes
        Datum_speichern = 7 'STB,6 Bytes Datum  3 Bytes,Tag,Monat,Jahr
        Uhrzeit_abfrage = 8 'STB, 1 bytes
        Uhrzeit_speichern = 9
        Speicherplatz_abfragen = 10 'STB, 1 bytes
        Benutzername_pruefen = 11 'STB,3 Bytes Ben_Nr
        Blaettern_Benutzername = 12 'STB, 1 byte Steuerbyte
        Benutzername_speichern = 13 'STB, 18 byte
        Benutzercode_speichern = 14 'STB,4byte
        Blaettern_Benutzer = 16 'STB, 1 byte Steuerbyte
        Benutzer_Loeschen = 17 'STB, 3 bytes Ben_Nr
        Codeaenderung = 18 'STB, 6 bytes
        Codelaenge_abfragen = 19 'STB, 1 byte
        Codelaenge_speichern = 20 'STB, 1 byte Laengenbyte
        Reorganisieren = 21
        ReorgFertig_abfragen = 22
        Vorgaenge_abfragen = 23 'STB,1byte Steuerbyte
        SchaltuhrA_abfragen = 24 'STB, 1 byte
        SchaltuhrA_schreiben = 25
        SchaltuhrB_abfragen = 26
        SchaltuhrB_schreiben = 27
        Einzelfeiertage_abfragen = 30 'STB, 1 Byte
        Einzelfeiertage_schreiben = 31 'STB, 56 Byte
        Permanentfeiertage_abfragen = 32 'STB,1 byte
        Permanentfeiertage_schreiben = 33 'STB, 48 byte
        BenCodeaenderung_abfragen = 34 ',STB, 1byte
        BenCodeaenderung_schreiben = 35
        MESZ_abfragen = 36 ',STB, 1byte
        MESZ_schreiben = 37
        Zeitfunktionen_Reset = 38
        Ruecksetzen_LiteMode = 39
        Funkkanal_einstellen = 40
        Funkkanal_pruefen = 41
        Ekey_Synchronisieren = 42
        AW_anlernen = 45
        Prio_abfragen = 46
        Prio_speichern = 47
        Ekey_zuordnen = 48
        Ekey_loeschen = 49
        TuerEinstellung = 80
        FruehAbreise = 82
        TSE6000_TypeSetup = 86
        Dongle_KanalEinstellen = 102
        Dongle_pruefen = 104
        Komunik_Error = &HF0
    End Enum

    Public Class SerialData
        ''' <summary>
        ''' Declared with upper bound TxD_Buff_Lae, so it has 121 slots, indices 0 to 120. Holds the
        ''' packet before STX escaping.
        ''' </summary>
        Private B_TxD_Buffer(TxD_Buff_Lae) As Byte 'Inhalt im TxD_Buffer entspricht dem Protokoll der Platine, Paketinhalte
        ''' <summary>
        ''' The escaped frame that is actually sent. Only the first B_TxD_LAE bytes are valid.
        ''' </summary>
        Public B_TxD_Data(TxD_Buff_Lae) As Byte 'Enthaelt die zu sendenen Daten CRC, Adresse, STX, Paketlaenge, Steuerbyte, 
        Private B_RxD_Buffer(RxD_Buff_Lae) As Byte 'Enhaelt die Empfangenen Daten der Platine
        ''' <summary>
        ''' Has five slots, but only the first Adr_Laenge (4) are copied into the packet.
        ''' </summary>
        Private B_SNE(Adr_Laenge) As Byte 'Enthaelt den Empfänger der Daten Serial Nummer
        Private B_SNS(Adr_Laenge) As Byte 'Enthaelt den Sender der Daten
        Private B_STB As Byte
        Private B_LAE As Byte
        Public B_TxD_LAE As Integer 'Enthaelt die tatsaechlich zu sendende Paketlaenge B_TxD_Data
        Public Neus_Paket As Boolean 'True = Es wurde ein neues Paket eielsen 
        Public Antwort As Boolean 'True = Es wurde ein Antworttelegramm empfangen 
        Public Abbruch As Boolean 'True = Abbruch der Kommunikation

        ''' <summary>
        ''' Default property, so SerData(i) reads and writes the unescaped send buffer. i must stay
        ''' between 0 and 120.
        ''' </summary>
        Default Public Property TxD_Buffer(ByVal Eint_Nr As Integer) As Byte
            Get
                Return B_TxD_Buffer(Eint_Nr)
            End Get
            Set(ByVal Data As Byte)
                B_TxD_Buffer(Eint_Nr) = Data
            End Set
        End Property
        Public Property RxD_Buffer(ByVal Eint_Nr As Integer) As Byte
            Get
                Return B_RxD_Buffer(Eint_Nr)
            End Get
            Set(ByVal Data As Byte)
                B_RxD_Buffer(Eint_Nr) = Data
            End Set
        End Property
        'Write from SerData.txd_Buffer
        Public Property SN_Empfaenger(ByVal Eint_Nr As Byte) As Byte
            Get
                Return B_SNE(Eint_Nr)
            End Get
            Set(ByVal Data As Byte)
                B_SNE(Eint_Nr) = Data
            End Set
        End Property

        Public Property SN_Sender(ByVal Eint_Nr As Byte) As Byte
            Get
                Return B_SNS(Eint_Nr)
            End Get
            Set(ByVal Data As Byte)
                B_SNS(Eint_Nr) = Data
            End Set
        End Property

        Public Property SteuerByte() As Byte
            Get
                Return B_STB
            End Get
            Set(ByVal Data As Byte)
                B_STB = Data
            End Set
        End Property

        Public ReadOnly Property Empf_Steuerbyte() As Byte
            Get
                Return B_RxD_Buffer(Prtkl.Pos_SteuB)
            End Get
        End Property

        Public Property Paketlaenge() As Byte
            Get
                Return B_LAE
            End Get
            Set(ByVal Data As Byte)
                B_LAE = Data
            End Set
        End Property

        Public ReadOnly Property Empf_PaketLaenge() As Byte
            Get
                Return B_RxD_Buffer(Prtkl.Pos_Laenge)
            End Get
        End Property

        Public Sub New()

        End Sub
        ''' <summary>
        ''' Checksum over bytes 0 to PaketLaenge inclusive. Each step doubles the running value,
        ''' adds the next byte, and folds anything above 255 back by subtracting 255. The value
        ''' therefore stays within 0 to 255 and CByte cannot overflow. Example: bytes 02 03 02 07
        ''' give 2, 7, 16, 39, so the result is 39 (0x27).
        ''' </summary>
        Private Function TxD_CRC(ByVal PaketLaenge As Byte) As Byte
            Dim Hcrc As Integer
            Dim Lauf As Byte
            Hcrc = 0
            For Lauf = 0 To PaketLaenge
                Hcrc = Hcrc * 2
                If Hcrc > 255 Then Hcrc = Hcrc - 255
                Hcrc = Hcrc + B_TxD_Buffer(Lauf)
                If Hcrc > 255 Then Hcrc = Hcrc - 255
            Next
            Return CByte(Hcrc)
        End Function
        ''' <summary>
        ''' Same doubling and fold as TxD_CRC, but over the received buffer.
        ''' </summary>
        Public Function RxD_CRC(ByVal PaketLaenge As Byte) As Byte
            Dim Hcrc As Integer
            Dim Lauf As Byte
            Hcrc = 0
            For Lauf = 0 To PaketLaenge
                Hcrc = Hcrc * 2
                If Hcrc > 255 Then Hcrc = Hcrc - 255
                Hcrc = Hcrc + B_RxD_Buffer(Lauf)
                If Hcrc > 255 Then Hcrc = Hcrc - 255
            Next
            Return CByte(Hcrc)
        End Function
        ''' <summary>
        ''' Builds the send frame in order: header, optional address block, checksum, then STX
        ''' escaping into B_TxD_Data. Only "BW_PROTOKOLL" and "STANDARD" write a checksum. Any other
        ''' Variante still escapes whatever lies at position B_LAE + 1.
        ''' </summary>
        Public Sub TxD_Vorbereiten(ByVal Variante As String)

            ' Clears 119 entries, indices 0 to 118 of B_TxD_Data.
            Array.Clear(B_TxD_Data, 0, 119) ' So werden alle Daten =0 
            'Kopieren des Telegramms in B_TxD_Data(Buffer)
            B_TxD_Buffer(Prtkl.Pos_STX) = STX
            ' B_LAE is the index of the last byte covered by the checksum. The checksum goes right
            ' after it at B_LAE + 1, which must stay at or below 120.
            B_TxD_Buffer(Prtkl.Pos_Laenge) = B_LAE
            B_TxD_Buffer(Prtkl.Pos_SteuB) = B_STB


            Dim Zae As Integer
            Dim i As Integer
            Select Case Variante
                Case "BW_PROTOKOLL"
                    ' The address and reserved bytes must be in place before the checksum is
                    ' computed, since TxD_CRC covers them.
                    Array.Copy(B_SNE, 0, B_TxD_Buffer, Prtkl.Pos_SN_E0, Adr_Laenge)
                    Array.Copy(B_SNS, 0, B_TxD_Buffer, Prtkl.Pos_SN_S0, Adr_Laenge)
                    B_TxD_Buffer(Prtkl.Pos_Res_0) = 0
                    B_TxD_Buffer(Prtkl.Pos_Res_1) = 0
                    B_TxD_Buffer(Prtkl.Pos_Res_2) = 0
                    'Berechnung und eintragen des CRC in den Sendebuffer  
                    B_TxD_Buffer(B_LAE + 1) = TxD_CRC(B_LAE)
                ' Bytes 3 to B_LAE are used exactly as the caller already wrote them through the
                ' default property.
                Case "STANDARD"
                    'Berechnung und eintragen des CRC in den Sendebuffer  
                    B_TxD_Buffer(B_LAE + 1) = TxD_CRC(B_LAE)
            End Select

            Zae = 0
            B_TxD_LAE = 0 'Laenge des Sendeframes von 0.byte bis CRC

            ' Runs to B_LAE + 1 so the checksum byte is escaped too. Positions 0 and 1 are never
            ' escaped, which keeps the leading STX single.
            For i = 0 To B_LAE + 1
                'Einfuegen des DLE in den Datenstrom, wenn autch nur ein Byte dem 
                'STX gleicht, dann muss ein DLE eingefuegt werden
                If (i > 1) And (B_TxD_Buffer(i) = STX) Then
                    'Datenstrom DLE+STX 
                    B_TxD_Data(Zae) = B_TxD_Buffer(i)
                    Zae = Zae + 1
                    ' An STX inside the data goes out as STX
                    ' followed by 0x00. Example: 02 03 02 07 27 becomes 02 03 02 00 07 27, six
                    ' bytes. Each such byte adds one to the frame, which must still fit into 121
                    ' slots.
                    B_TxD_Data(Zae) = 0
                Else
                    B_TxD_Data(Zae) = B_TxD_Buffer(i)
                End If
                Zae = Zae + 1
            Next
            ' Number of bytes in B_TxD_Data to send, counted from index 0 up to and including the
            ' escaped checksum.
            B_TxD_LAE = Zae
        End Sub
        ''' <summary>
        ''' Reads one reply from Strm into the receive buffer: STX, length byte L, then the bytes up
        ''' to the checksum at L + 2, dropping the 00 that follows each STX after index 1. True when
        ''' the checksum matches; False when it does not or the reply does not come in full.
        ''' </summary>
        Public Function RxD_Empfangen(ByVal Strm As System.IO.Stream) As Boolean
            Dim i As Integer
            Try
                B_RxD_Buffer(Prtkl.Pos_STX) = Strm.ReadByte()
                B_RxD_Buffer(Prtkl.Pos_Laenge) = Strm.ReadByte()
                For i = Prtkl.Pos_SteuB To Empf_PaketLaenge + 2
                    B_RxD_Buffer(i) = Strm.ReadByte()
                    If B_RxD_Buffer(i) = STX Then Strm.ReadByte()
                Next
                Return B_RxD_Buffer(Prtkl.Pos_STX) = STX And RxD_CRC(Empf_PaketLaenge + 1) = B_RxD_Buffer(Empf_PaketLaenge + 2)
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class
    Public Class Auswertung_Empfang
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Hands a received frame on by its control byte.
        ''' </summary>
        Public Sub Empfang_auswerten()
            Select Case SerData.Empf_Steuerbyte
                Case STB.Dongle_pruefen
                    Dongle_Pruefen_0x68()
            End Select
        End Sub
        ''' <summary>
        ''' Accepts the adapter only if three checks pass. The reply length byte must be 30, the
        ''' serial built from bytes 3 to 6 must lie in range, and bytes 30 and 31 must read 0,4 or
        ''' 0,5. The result goes into the last USB entry, so USBcnt must be at least 1.
        ''' D_Check.Adapter_pruefen runs afterwards on every path.
        ''' </summary>
        Private Sub Dongle_Pruefen_0x68()
            Dim CheckSN As Double
            Dim Byt0, Byt1, Byt2, Byt3 As Byte
            Dim Stelle As String
            Dim SnText As String
            SnText = ""
            If SerData.RxD_Buffer(Prtkl.Pos_Laenge) = 30 Then

                Byt0 = SerData.RxD_Buffer(3)
                Stelle = Byt0.ToString("x")
                If Len(Trim(Stelle)) = 1 Then
                    SnText = "0" + Stelle
                Else
                    SnText = Stelle
                End If

                Byt1 = SerData.RxD_Buffer(4)
                ' Pads to two hex digits so this byte adds exactly two characters, e.g. 0x0A gives
                ' "0a".
                Stelle = Byt1.ToString("x")
                If Len(Trim(Stelle)) = 1 Then
                    Stelle = "0" + Stelle
                    SnText = SnText + Stelle

                Else
                    SnText = SnText + Stelle
                End If


                Byt2 = SerData.RxD_Buffer(5)
                Stelle = Byt2.ToString("x")
                If Len(Trim(Stelle)) = 1 Then
                    Stelle = "0" + Stelle
                    SnText = SnText + Stelle
                Else
                    SnText = SnText + Stelle
                End If

                Byt3 = SerData.RxD_Buffer(6)
                Stelle = Byt3.ToString("x")
                If Len(Trim(Stelle)) = 1 Then
                    Stelle = "0" + Stelle
                    SnText = SnText + Stelle
                Else
                    SnText = SnText + Stelle
                End If


                USB(USBcnt - 1).Sn = SnText
                USB(USBcnt - 1).Sn0 = Byt0
                USB(USBcnt - 1).Sn1 = Byt1
                USB(USBcnt - 1).Sn2 = Byt2
                USB(USBcnt - 1).Sn3 = Byt3


                ' Val reads the lowercase hex string as a number, e.g. "0a0b0c0d" gives 168496141.
                CheckSN = Val("&H" + SnText)
                USB(USBcnt - 1).SnWert = CheckSN
                ' Both bounds are exclusive.
                If CheckSN < 67108865 And CheckSN > 62914560 Then
                    If SerData.RxD_Buffer(30) = 0 And SerData.RxD_Buffer(31) = 4 Then
                        USB(USBcnt - 1).Akzeptiert = True
                        OBJ_Init.ComNummer = Form_main.SerialPort1.PortName
                        Freigabe = True
                        Form_main.ToolStripLabel1.ForeColor = Color.Green
                        AdptVers = 4
                    ElseIf SerData.RxD_Buffer(30) = 0 And SerData.RxD_Buffer(31) = 5 Then

                        USB(USBcnt - 1).Akzeptiert = True
                        OBJ_Init.ComNummer = Form_main.SerialPort1.PortName
                        Freigabe = True
                        Form_main.ToolStripLabel1.ForeColor = Color.Green
                        AdptVers = 5
                        ' Version 5 also locks the three radio buttons and three list boxes that
                        ' version 4 leaves enabled.
                        Form_main.RadioButton2.Enabled = False
                        Form_main.RadioButton3.Enabled = False
                        Form_main.RadioButton4.Enabled = False
                        Form_main.ListBox1.Enabled = False
                        Form_main.ListBox2.Enabled = False
                        Form_main.ListBox3.Enabled = False
                    Else
                        ' A rejected adapter leaves Freigabe, AdptVers and ComNummer as they were.
                        MsgBox("!!! Wrong Adapter !!!")
                    End If

                Else
                    MsgBox("!!! Wrong Adapter !!!")
                End If

            Else
                MsgBox("!!! Wrong Adapter !!!")

            End If

            'Adapter-Pruefung 
            D_Check.Adapter_pruefen(USB_Number)

        End Sub
    End Class
End Module
