''' <summary>
''' Creates the shared Bestelleingang data set once, recording this under a key in
''' BPTabelleInitialisiert, and on request binds its ArtNr field once afterwards, which needs the
''' data set to exist first.
''' </summary>
Module mdlBPKonstBestelleingang

    Public BPBestelleingang As BpNT.AutoDataSet

    Public BPBestelleingang_ArtNr As BpNT.AutoField = Nothing

    Public Sub BPKonstBestelleingang_init()

        ' If the field lookup fails, the error is ignored and BPBestelleingang_ArtNr keeps its
        ' previous value, initially Nothing.
        On Error Resume Next

        BPBestelleingang_ArtNr = BPBestelleingang.Fields("ArtNr")

    End Sub

    Public Function BPBestelleingang_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean

        If BPTabelleInitialisiert.Contains("BESTELLEINGANG") Then
        Else
            Try
                BPBestelleingang = BPapp.DataSetInfos.Item("Bestelleingang").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Bestelleingang zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPBestelleingang_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            ' The key is added only after creation succeeds, so a failed attempt is retried on the
            ' next call.
            BPTabelleInitialisiert.Add("BESTELLEINGANG")
            BPBestelleingang.First()
        End If

        ' A separate key lets a later call with MitInit True still bind the field after an earlier
        ' call skipped it.
        If MitInit = True And Not BPTabelleInitialisiert.Contains("BESTELLEINGANG_INIT") Then
            BPKonstBestelleingang_init()
            BPTabelleInitialisiert.Add("BESTELLEINGANG_INIT")
        End If


        Return True

    End Function

End Module
