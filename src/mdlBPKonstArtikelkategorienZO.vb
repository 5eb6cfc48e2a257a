''' <summary>
''' Gives shared access to the ArtikelKategorienZO table and its fields ArtNr, ArtKat, GspKz, GspDat
''' and GspInfo. The initialiser creates the dataset once and moves to its first record. When
''' MitInit is set, it then binds the field variables. No SEL fields are loaded for this table.
''' </summary>
Module mdlBPKonstArtikelkategorienZO
    Public BPArtikelkategorienZO As BpNT.AutoDataSet
    Public BPArtikelkategorienZO_ArtNr As BpNT.AutoField = Nothing
    Public BPArtikelkategorienZO_ArtKat As BpNT.AutoField = Nothing
    Public BPArtikelkategorienZO_GspKz As BpNT.AutoField = Nothing
    Public BPArtikelkategorienZO_GspDat As BpNT.AutoField = Nothing
    Public BPArtikelkategorienZO_GsPInfo As BpNT.AutoField = Nothing


    Public Sub BPKonstArtikelkategorienZO_init()
        ' Each binding may fail on its own; a missing column leaves only that variable Nothing.
        On Error Resume Next
        BPArtikelkategorienZO_ArtNr = BPArtikelkategorienZO.Fields("ArtNr")
        BPArtikelkategorienZO_ArtKat = BPArtikelkategorienZO.Fields("ArtKat")
        BPArtikelkategorienZO_GspKz = BPArtikelkategorienZO.Fields("GspKz")
        BPArtikelkategorienZO_GspDat = BPArtikelkategorienZO.Fields("GspDat")
        BPArtikelkategorienZO_GsPInfo = BPArtikelkategorienZO.Fields("GspInfo")
    End Sub
    Function BPArtikelKategorienZO_Initialisieren(Optional ByVal MitInit As Boolean = True _
                                        ) As Boolean

        If BPTabelleInitialisiert.Contains("ARTIKELKATEGORIENZO") Then
        Else
            Try
                BPArtikelkategorienZO = Nothing
            Catch ex As Exception
            End Try

            Try
                BPArtikelkategorienZO = BPapp.DataSetInfos.Item("ArtikelKategorienZO").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle ArtikelKategorienZO zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                ' Errors here are logged through Protokoll.WriteEntry with code 999. The creation
                ' key stays unset, so the next call retries.
                Protokoll.WriteEntry("BPArtikelKategorienZO_Initialisieren:" & Meldung, 999)
                MsgBox(Meldung, vbCritical + vbMsgBoxSetForeground, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPTabelleInitialisiert.Add("ARTIKELKATEGORIENZO")
            BPArtikelkategorienZO.First()

        End If

        ' Binding has its own key, so it still runs later if the first call passed MitInit False.
        If MitInit And Not BPTabelleInitialisiert.Contains("ARTIKELKATEGORIENZO_INIT") Then
            BPKonstArtikelkategorienZO_init()
            BPTabelleInitialisiert.Add("ARTIKELKATEGORIENZO_INIT")
        End If

        Return True
    End Function

End Module
