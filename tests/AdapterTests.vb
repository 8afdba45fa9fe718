Public Class AdapterTests

    Private Property Fenster As Form_main
        Get
            Return Global.SydeZa.My.MyProject.Forms.Form_main
        End Get
        Set(ByVal Wert As Form_main)
            Global.SydeZa.My.MyProject.Forms.Form_main = Wert
        End Set
    End Property

    ''' <summary>
    ''' Joins the stand-in adapter to /dev/ttyUSB0 as the README does, then runs the program's own
    ''' search on a new main window.
    ''' </summary>
    Private Sub Suchen_mit_Adapter(ByVal Sn As String, ByVal Version As String)
        ' A link left by an earlier stand-in would be taken before socat makes the new one.
        IO.File.Delete("/dev/ttyUSB0")
        Dim Stub As Process = Process.Start("socat", "pty,raw,echo=0,link=/dev/ttyUSB0 EXEC:""mono " &
            IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Adapter.exe") & " " & Sn & " " & Version & """")
        Try
            While Not IO.File.Exists("/dev/ttyUSB0")
                Threading.Thread.Sleep(100)
            End While
            Fenster = Nothing
            Freigabe = False
            Adapter_suchen()
        Finally
            Stub.Kill()
            Stub.WaitForExit()
            Fenster.SerialPort1.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Version_4_adapter_is_accepted()
        ' 03D00200 goes out as 03 D0 02 00 00: the 00 after the escaped STX is part of the number.
        Suchen_mit_Adapter("03D00200", "4")
        Assert.True(Freigabe)
        Assert.True(USB(USB_Number).Akzeptiert)
        Assert.Equal("03d00200", USB(USB_Number).Sn)
        Assert.Equal("/dev/ttyUSB0", OBJ_Init.ComNummer)
        Assert.Equal("03d00200", Fenster.ToolStripLabel1.Text)
        Assert.Equal(Color.Green, Fenster.ToolStripLabel1.ForeColor)
        Assert.Equal(4, AdptVers)
        Assert.True(Fenster.RadioButton2.Enabled)
    End Sub

    <Fact>
    Public Sub Version_5_adapter_locks_radio_buttons_and_list_boxes()
        Suchen_mit_Adapter("03D00102", "5")
        Assert.True(Freigabe)
        Assert.Equal(5, AdptVers)
        For Each Feld As Control In New Control() {Fenster.RadioButton2, Fenster.RadioButton3, Fenster.RadioButton4,
                                                   Fenster.ListBox1, Fenster.ListBox2, Fenster.ListBox3}
            Assert.False(Feld.Enabled, Feld.Name)
        Next
    End Sub

End Class
