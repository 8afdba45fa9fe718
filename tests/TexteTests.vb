Public Class TexteTests

    ''' <summary>
    ''' TxtLaden loads the language that the first line of TSE_SYSTEM.INI names; a word that names
    ''' no language gives German.
    ''' </summary>
    <Theory>
    <InlineData("ENGLISH", "SydeZa - Lock management")>
    <InlineData("NEDERLAND", "SydeZa - Schlossverwaltung")>
    Public Sub Init_file_chooses_the_texts(ByVal Sprache As String, ByVal Titel As String)
        IO.File.WriteAllText(IO.Path.Combine(OBJ_ProjVerz.Verzeichniss, "TSE_SYSTEM.INI"), Sprache)
        OBJ_TxT.TxtLaden()
        Assert.Equal(Titel, OBJ_TxT(0))
    End Sub

End Class
