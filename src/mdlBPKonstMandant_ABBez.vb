' Binds the nested ABBez dataset of the Mandant record to a shared variable and caches its Nr and
' Bez columns. BPMandant_Abbez_Initialisieren needs BPMandant already created; on its first
' successful call it fetches the nested set, moves to the first record and binds both fields, all
' under the single "MANDANT_ABBEZ" flag.
Imports BpNT
Module mdlBPKonstMandant_ABBez
    Public BPMandant_ABBez As AutoDataSet   ' nested
    Public BPMandant_ABBez_nr As AutoField = Nothing
    Public BPMandant_ABBez_Bez As AutoField = Nothing

#Region "Konstanten Mandant_ABBez"
    Public Sub BPKonstMandant_Abbez_init()
        ' Missing columns are skipped and leave their variables unchanged.
        On Error Resume Next
        BPMandant_ABBez_nr = BPMandant_ABBez.Fields("Nr")
        BPMandant_ABBez_Bez = BPMandant_ABBez.Fields("Bez")
    End Sub

    Public Function BPMandant_Abbez_Initialisieren() As Boolean
        If Not BPTabelleInitialisiert.Contains("MANDANT_ABBEZ") Then
            Try
                BPMandant_ABBez = BPMandant.NestedDataSets("ABBez")
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Bezeichner für Artikelbezeichnungen (Mandant) zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPMandant_Abbez_Initialisieren: " & Meldung, ProtokollEventID.BPSpezifisch)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPTabelleInitialisiert.Add("MANDANT_ABBEZ")
            BPMandant_ABBez.First()
            BPKonstMandant_Abbez_init()
        End If
        Return True
    End Function
#End Region

End Module
