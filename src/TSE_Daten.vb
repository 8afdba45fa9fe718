Module TSE_Daten

    Public TseDat As New TSE_PARAMETER


    Public Const TSE6000_Standard As Byte = 0
    Public Const TSE6000_Hotel As Byte = 1
    Public Const TSE6000_Hotel_Transponder As Byte = 2
    Public Const TSE6000_Hotel_Code_Transponder As Byte = 3
    Public Const TSE6000_Objekt_Transponder As Byte = 4

    Public Const Zimmertuer As Byte = 0
    Public Const OptionalerEingag As Byte = 1

    Public Class TSE_PARAMETER
        'Definieren der Klasse Paramter
        'Speichert die Programmierten Werte 
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Six bytes, indices 0 to 5. TseDat(i) reaches them through the default property and
        ''' throws outside that range.
        ''' </summary>
        Private AdmCode(5) As Byte
        Private TSE_Type As Byte
        Private TSE_TuerMode As Byte

        Default Public Property AdminCd(ByVal Nr As Byte) As Byte
            Get
                Return AdmCode(Nr)
            End Get
            Set(ByVal Data As Byte)
                AdmCode(Nr) = Data
            End Set
        End Property

        Public Property TSE6000() As Byte
            Get
                Return TSE_Type
            End Get
            Set(ByVal Data As Byte)
                TSE_Type = Data
            End Set
        End Property

        Public Property TueEinstellung() As Byte
            Get
                Return TSE_TuerMode
            End Get
            Set(ByVal Data As Byte)
                TSE_TuerMode = Data
            End Set
        End Property
        ''' <summary>
        ''' Three bytes, indices 0 to 2. AbrZeit throws outside that range.
        ''' </summary>
        Private AbreiseZeit(2) As Byte
        Public Property AbrZeit(ByVal zt As Byte) As Byte
            Get
                Return AbreiseZeit(zt)
            End Get
            Set(ByVal Data As Byte)
                AbreiseZeit(zt) = Data
            End Set
        End Property
    End Class
End Module
