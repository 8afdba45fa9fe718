Module D_Check

    ''' <summary>
    ''' Ends the check of the port in entry Nr: an accepted adapter keeps SerialPort1 open and shows
    ''' its serial number; otherwise SerialPort1 closes and the search goes on.
    ''' </summary>
    Public Sub Adapter_pruefen(ByVal Nr As Integer)
        If USB(Nr).Akzeptiert Then
            Form_main.ToolStripLabel1.Text = USB(Nr).Sn
        Else
            Form_main.SerialPort1.Close()
        End If
    End Sub

End Module
