Module SpracheLaden

    ''' <summary>
    ''' The language passed here is only stored in SprAuswahl. TxtLaden picks the file by
    ''' Datei_Verzeichniss.OBJ_Init.InitSprache instead.
    ''' </summary>
    Public OBJ_TxT As New TexteLaden("DEUTSCH")

    Public Class TexteLaden
        ''' <summary>
        ''' Upper bound 300 gives 301 slots, so a text file with more lines makes TxtLaden throw.
        ''' </summary>
        Private str_texte(300) As String

        'Definition of accesible variables  

        Private Sprache As String

        'Constructor class 
        Public Sub New(Optional ByVal SprAusw As String = "DEUTSCH")
            SprAuswahl = SprAusw
        End Sub
        'Properties
        Public Property SprAuswahl() As String
            Get
                Return Sprache
            End Get
            Set(ByVal value As String)
                Sprache = value
            End Set
        End Property

        'Laden der Texte in abhängigkeit der Sprache 
        Public Sub TxtLaden()
            ' Reads line n of the file into slot n. A second call overwrites from slot 0, and
            ' slots past the new line count keep their old text.
            Dim Verz As String
            Dim text As String
            Dim textfile As System.IO.StreamReader
            Dim Lauf As Integer

            'Laden der Texte in die Textboxen 
            If OBJ_ProjVerz.Verzeichniss <> Nothing Then
                Verz = OBJ_ProjVerz.Verzeichniss
                ' The German file is opened first as the fallback, and if it is missing this
                ' throws before any existence check runs. When the chosen language file is
                ' missing, its message shows and the German text is loaded instead.
                textfile = New System.IO.StreamReader(Verz & "\TSE_SYSTEM_Deutsch.DAT", System.Text.Encoding.Default, False)
            Else
                MsgBox("Project-Path Error! ERROR NR.: 000001")
                Exit Sub
            End If

            ' Matching is exact and case sensitive. Any other value loads German.
            Select Case Datei_Verzeichniss.OBJ_Init.InitSprache '"DEUTSCH", "ENGLISH", "FRANCAIS", "NEDERLANDS"
                Case "DEUTSCH"

                    Dim InfDe As System.IO.FileInfo
                    InfDe = New System.IO.FileInfo(Verz & "\TSE_SYSTEM_Deutsch.DAT")

                    Try
                        'Pruefen ob Datei vorhanden
                        If InfDe.Exists Then

                            textfile.Close()
                            textfile = New System.IO.StreamReader(Verz & "\TSE_SYSTEM_Deutsch.DAT", System.Text.Encoding.Default, False)
                        Else
                            MsgBox("File:TSE_SYSTEM_Deutsch.DAT" & vbCr & "NOT FOUND ERROR Nr.: 000002", MsgBoxStyle.Information)
                        End If
                    Catch ex As Exception
                        MessageBox.Show("ERROR : " & ex.Message)
                    End Try
                Case "ENGLISH"
                    Dim InfEn As System.IO.FileInfo
                    InfEn = New System.IO.FileInfo(Verz & "\TSE_SYSTEM_English.DAT")


                    Try
                        'Pruefen ob Datei vorhanden
                        If InfEn.Exists Then

                            textfile.Close()
                            textfile = New System.IO.StreamReader(Verz & "\TSE_SYSTEM_English.DAT", System.Text.Encoding.Default, False)
                        Else
                            MsgBox("File:TSE_SYSTEM_English.DAT" & vbCr & "NOT FOUND ERROR Nr.: 000002", MsgBoxStyle.Information)
                        End If
                    Catch ex As Exception
                        MessageBox.Show("ERROR : " & ex.Message)
                    End Try
                Case "FRANCAIS"

                    Dim InfFr As System.IO.FileInfo
                    InfFr = New System.IO.FileInfo(Verz & "\TSE_SYSTEM_Francais.DAT")
                    Try
                        'Pruefen ob Datei vorhanden
                        If InfFr.Exists Then

                            textfile.Close()
                            textfile = New System.IO.StreamReader(Verz & "\TSE_SYSTEM_Francais.DAT", System.Text.Encoding.Default, False)
                        Else
                            MsgBox("File:TSE_SYSTEM_Francais.DAT" & vbCr & "NOT FOUND ERROR Nr.: 000002", MsgBoxStyle.Information)
                        End If
                    Catch ex As Exception
                        MessageBox.Show("ERROR : " & ex.Message)
                    End Try
                Case "NEDERLANDS"

                    Dim InfNe As System.IO.FileInfo
                    InfNe = New System.IO.FileInfo(Verz & "\TSE_SYSTEM_Nederlands.DAT")

                    Try
                        'Pruefen ob Datei vorhanden
                        If InfNe.Exists Then

                            textfile.Close()
                            textfile = New System.IO.StreamReader(Verz & "\TSE_SYSTEM_Nederlands.DAT", System.Text.Encoding.Default, False)
                        Else
                            MsgBox("File:TSE_SYSTEM_Nederlands.DAT" & vbCr & "NOT FOUND ERROR Nr.: 000002", MsgBoxStyle.Information)
                        End If
                    Catch ex As Exception
                        MessageBox.Show("ERROR : " & ex.Message)
                    End Try
                Case Else

                    Dim Info As System.IO.FileInfo
                    Info = New System.IO.FileInfo(Verz & "\TSE_SYSTEM_Deutsch.DAT")

                    Try
                        'Pruefen ob Datei vorhanden
                        If Info.Exists Then

                            textfile.Close()
                            textfile = New System.IO.StreamReader(Verz & "\TSE_SYSTEM_Deutsch.DAT", System.Text.Encoding.Default, False)
                        Else
                            MsgBox("File:TSE_SYSTEM_Deutsch.DAT" & vbCr & "NOT FOUND ERROR Nr.: 000002", MsgBoxStyle.Information)
                        End If
                    Catch ex As Exception
                        MessageBox.Show("ERROR : " & ex.Message)
                    End Try
            End Select

            ' ReadLine returns Nothing at end of file, which ends the loop. Lauf starts at 0.
            While 1 = 1
                text = textfile.ReadLine
                If IsNothing(text) Then
                    Exit While
                Else
                    str_texte(Lauf) = text
                    Lauf = Lauf + 1
                End If
            End While
            textfile.Close()

        End Sub
        'Properties 
        Default Public ReadOnly Property TexteOut(ByVal Zeile As Integer) As String
            Get
                ' Zero-based, so TexteOut(0) is the first line. Unfilled slots return Nothing.
                Return str_texte(Zeile)
            End Get


        End Property

    End Class

End Module
