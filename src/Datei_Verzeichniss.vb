''' <summary>
''' The program's folder and the settings of its init file TSE_SYSTEM.INI.
''' </summary>
Module Datei_Verzeichniss
    Public OBJ_ProjVerz As New Projekt_Verzeichniss
    Public OBJ_Init As New Init_Datei

    Public Class Projekt_Verzeichniss
        ''' <summary>
        ''' The folder the program runs from.
        ''' </summary>
        Public ReadOnly Property Verzeichniss() As String
            Get
                Return My.Application.Info.DirectoryPath
            End Get
        End Property
    End Class

    Public Class Init_Datei
        ''' <summary>
        ''' The serial port on which the adapter was accepted.
        ''' </summary>
        Public ComNummer As String

        ''' <summary>
        ''' The first line of TSE_SYSTEM.INI, read anew each time: DEUTSCH, ENGLISH, FRANCAIS or NEDERLANDS.
        ''' </summary>
        Public ReadOnly Property InitSprache() As String
            Get
                Return System.IO.File.ReadAllLines(OBJ_ProjVerz.Verzeichniss & "\TSE_SYSTEM.INI")(0)
            End Get
        End Property
    End Class
End Module
