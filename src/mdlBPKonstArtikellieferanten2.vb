''' <summary>
''' Holds a second dataset created from the same ArtikelLieferanten entry, kept in its own variable
''' apart from BPArtikelLieferanten, with handles only for ArtNr and AdrNr.
''' BPArtikelLieferanten2_Initialisieren creates it, moves to the first record and binds both
''' handles in a single step, without an MitInit option. BPArtikellieferanten2_Edit repeats the
''' retrying edit scheme of the first module for this dataset.
''' </summary>
Module mdlBPKonstArtikellieferanten2
    Public BPArtikelLieferanten2 As BpNT.AutoDataSet

    Public BPArtikelLieferanten2_ArtNr As BpNT.AutoField = Nothing
    Public BPArtikelLieferanten2_AdrNr As BpNT.AutoField = Nothing

    'BPArtikelLieferanten2_init
    Sub BPKonstArtikellieferanten2_init()
        ' On Error Resume Next

        BPArtikelLieferanten2_ArtNr = BPArtikelLieferanten2.Fields!ArtNr
        BPArtikelLieferanten2_AdrNr = BPArtikelLieferanten2.Fields!AdrNr

    End Sub

    'BPArtikelLieferanten2_Initialisieren
    Function BPArtikelLieferanten2_Initialisieren() As Boolean

        ' A single ARTIKELLIEFERANTEN2 key covers both creation and handle binding, so after
        ' success neither step runs again.
        If BPTabelleInitialisiert.Contains("ARTIKELLIEFERANTEN2") = True Then
        Else
            Try
                BPArtikelLieferanten2 = BPapp.DataSetInfos.Item("ArtikelLieferanten").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle ArtikelLieferanten2 zu initialisieren." & vbCrLf
                Meldung &= ex.Message
                Protokoll.WriteEntry("BPArtikelLieferanten2_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                BPArtikelLieferanten2_Initialisieren = False
                Exit Function
            End Try
            BPArtikelLieferanten2.First()

            'Feldvariablen für Tabelle ArtikelLieferanten initialisieren
            BPKonstArtikellieferanten2_init()
            ' The key is added only after the handles were bound. If the creation fails, the early
            ' exit leaves the key unset and the next call tries again.
            BPTabelleInitialisiert.Add("ARTIKELLIEFERANTEN2")
        End If

        Return (True)
    End Function

    'BPArtikellieferanten2_Edit
    Function BPArtikellieferanten2_Edit() As String
        ' Edit is tried up to 1001 times, 5 s apart, with Cancel after each failure. The result is
        ' "" on success or the message from the last failed attempt.
        Dim FehlerZaehler As Integer = 0
        Dim Rueckgabewert As String = ""
        For FehlerZaehler = 0 To 1000
            Try
                BPArtikelLieferanten2.Edit()
                Rueckgabewert = ""
                Exit For
            Catch ex As Exception
                BPArtikelLieferanten2.Cancel()
                Meldung = "(" & FehlerZaehler.ToString & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Artikellieferanten2 zu editieren." & vbCrLf & ex.Message
                Protokoll.WriteErrorEntry("BPArtikellieferanten2_Edit: " & Meldung)
                If FehlerZaehler = 1000 Then
                    Rueckgabewert = Meldung
                    Exit For
                Else
                    System.Threading.Thread.Sleep(5000)
                End If
            End Try
        Next
        Return (Rueckgabewert)
    End Function

End Module
