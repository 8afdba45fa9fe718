Public Class ProtokollTests

    Private Function Gesendet() As Byte()
        Dim Frame(SerData.B_TxD_LAE - 1) As Byte
        Array.Copy(SerData.B_TxD_Data, Frame, SerData.B_TxD_LAE)
        Return Frame
    End Function

    ''' <summary>
    ''' The example of TxD_Vorbereiten: 02 03 02 07 goes out as 02 03 02 00 07 27.
    ''' </summary>
    <Fact>
    Public Sub Standard_frame_gets_checksum_and_STX_escaping()
        SerData.Paketlaenge = 3
        SerData.SteuerByte = 2
        SerData(3) = 7
        SerData.TxD_Vorbereiten("STANDARD")
        Assert.Equal(New Byte() {2, 3, 2, 0, 7, &H27}, Gesendet())
    End Sub

    <Fact>
    Public Sub BW_frame_carries_both_addresses_under_its_checksum()
        For i As Byte = 0 To 3
            SerData.SN_Empfaenger(i) = &H11 * (i + 1)
            SerData.SN_Sender(i) = &H11 * (i + 5)
        Next
        SerData.Paketlaenge = 13
        SerData.SteuerByte = STB.AdminCode
        SerData.TxD_Vorbereiten("BW_PROTOKOLL")
        Assert.Equal(New Byte() {2, 13, 4, &H11, &H22, &H33, &H44, &H55, &H66, &H77, &H88, 0, 0, 0, &HEC}, Gesendet())
    End Sub

    ''' <summary>
    ''' A reply counts only when it comes in full and its checksum at L + 2 matches.
    ''' </summary>
    <Theory>
    <InlineData(New Byte() {2, 1, &H68, &H72}, True)>
    <InlineData(New Byte() {2, 1, &H68, &H73}, False)>
    <InlineData(New Byte() {2, 30, &H68}, False)>
    Public Sub Reply_is_taken_only_whole_and_with_its_checksum(ByVal Antwort() As Byte, ByVal Gueltig As Boolean)
        Assert.Equal(Gueltig, SerData.RxD_Empfangen(New IO.MemoryStream(Antwort)))
    End Sub

End Class
