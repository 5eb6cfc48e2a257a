' Provides the shared dataset for the VorgangpositionArchiv table and cached references to its
' common fields. BPVorgangpositionArchiv_Initialisieren creates the dataset once per process,
' recorded by the VORGANGPOSITIONARCHIV marker in BPTabelleInitialisiert. It then loads the field
' references through BPKonstVorgangpositionArchiv_init under the separate
' VORGANGPOSITIONARCHIV_INIT marker, and the field globals stay Nothing until that has run. The
' flow matches the VorgangPosition module, but no SEL list is built.
Imports BpNT
Module mdlBPKonstVorgangpositionArchiv

    Public BPVorgangpositionArchiv As BpNT.AutoDataSet
    Public BPIAutoVorgangpositionArchiv As BpNT.IAutoVorgangPositionen
   
    Public BPVorgangpositionArchiv_Belegnr As BpNT.AutoField = Nothing
    Public BPVorgangpositionArchiv_ArtNr As BpNT.AutoField = Nothing
    Public BPVorgangpositionArchiv_Mge As BpNT.AutoField = Nothing
    Public BPVorgangpositionArchiv_ZeilenNr As BpNT.AutoField = Nothing
    Public BPVorgangpositionArchiv_Bez As BpNT.AutoField = Nothing
    Public BPVorgangpositionArchiv_Preis As BpNT.AutoField = Nothing
    Public BPVorgangpositionArchiv_ArtSLiPosKz As BpNT.AutoField = Nothing

    Public Sub BPKonstVorgangpositionArchiv_init()
        ' Each failed field lookup is skipped, leaving that global unchanged, and the remaining
        ' lookups continue.
        On Error Resume Next

        BPVorgangpositionArchiv_Belegnr = BPVorgangpositionArchiv.Fields("BelegNr")
        BPVorgangpositionArchiv_ArtNr = BPVorgangpositionArchiv.Fields("ArtNr")
        BPVorgangpositionArchiv_Mge = BPVorgangpositionArchiv.Fields("Mge")
        BPVorgangpositionArchiv_ZeilenNr = BPVorgangpositionArchiv.Fields("ZeilenNr")
        BPVorgangpositionArchiv_Bez = BPVorgangpositionArchiv.Fields("Bez")
        BPVorgangpositionArchiv_Preis = BPVorgangpositionArchiv.Fields("Preis")
        BPVorgangpositionArchiv_ArtSLiPosKz = BPVorgangpositionArchiv.Fields("ArtSLiPosKz")

    End Sub


    Public Function BPVorgangpositionArchiv_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If BPTabelleInitialisiert.Contains("VORGANGPOSITIONARCHIV") = True Then
            ' Tabelle wurde bereits initialisiert
        Else
            Try
                BPVorgangpositionArchiv = BPapp.DataSetInfos.Item("VorgangpositionArchiv").CreateDataSet
            Catch ex As Exception
                ' No marker is added on failure, so a later call retries creating the dataset; the
                ' error goes to the event log with id 999 and to a message box before the function
                ' returns False.
                Meldung = "Fehler beim Versuch die Tabelle VorgangpositionArchiv zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPVorgangpositionArchiv_Initialisieren: " & Meldung, EventLogEntryType.Error, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPVorgangpositionArchiv.First()
            BPTabelleInitialisiert.Add("VORGANGPOSITIONARCHIV")
        End If

        ' With MitInit False, or after the first full load, only BelegNr and ArtNr are fetched
        ' again, and each failure is ignored separately.
        If MitInit = True And BPTabelleInitialisiert.Contains("VORGANGPOSITIONARCHIV_INIT") = False Then
            ' BPKonst noch nicht initialisiert
            BPKonstVorgangpositionArchiv_init()
            BPTabelleInitialisiert.Add("VORGANGPOSITIONARCHIV_INIT")
        Else
            Try : BPVorgangpositionArchiv_Belegnr = BPVorgangpositionArchiv.Fields("Belegnr") : Catch ex As Exception : End Try
            Try : BPVorgangpositionArchiv_ArtNr = BPVorgangpositionArchiv.Fields("ArtNr") : Catch ex As Exception : End Try
        End If

        Return True
    End Function

End Module
