Imports BpNT.MBSInterfaces
''' <summary>
''' Shared dataset over the ArtikelZusaetze (accessory) table. The cached handles stay Nothing until
''' BPKonstArtikelZusaetze_init runs.
''' </summary>
Module mdlBPKonstArtikelZusaetze
    Public BPArtikelZusaetze As BpNT.AutoDataSet

    Public BPArtikelZusaetze_ZArtNr As BpNT.AutoField = Nothing
    Public BPArtikelZusaetze_ArtNr As BpNT.AutoField = Nothing
    Public BPArtikelZusaetze_Mge As BpNT.AutoField = Nothing
    Public BPArtikelZusaetze_Einh As BpNT.AutoField = Nothing
    Public BPArtikelZusaetze_GRPBEZ As BpNT.AutoField = Nothing
    Public BPArtikelZusaetze_Pos As BpNT.AutoField = Nothing
    Public BPArtikelZusaetze_VgbEinfKz As BpNT.AutoField = Nothing '1 = KreisVersand-Standard ist im Standard-VK-Paket der Hauptposition enthalten
    '0 = Kreisversand-Standard ist nicht im Standard-VK-Paket der Hauptposition enthalten
    Public BPArtikelZusaetze_FaktAbfKz As BpNT.AutoField = Nothing '1 = Faktor wird bei Abfrage berücksichtigt.
    '0 = Faktor wird nicht bei Abfragen berücksichtigt
    Public BPArtikelZusaetze_FaktVkKz As BpNT.AutoField = Nothing '1 = Faktor wird bei Umrechnung nach VK berücksichtigt'
    '0 = Faktor wird nicht bei Umrechnung nach VK berücksichtigt



    'BPKonstArtikelZusaetze_init
    Sub BPKonstArtikelZusaetze_init()
        ' On Error Resume Next


        BPArtikelZusaetze_ZArtNr = BPArtikelZusaetze.Fields!ZArtNr
        BPArtikelZusaetze_ArtNr = BPArtikelZusaetze.Fields!ArtNR
        BPArtikelZusaetze_Mge = BPArtikelZusaetze.Fields!Mge
        BPArtikelZusaetze_Einh = BPArtikelZusaetze.Fields!Einh
        BPArtikelZusaetze_GRPBEZ = BPArtikelZusaetze.Fields!GRPBEZ
        BPArtikelZusaetze_Pos = BPArtikelZusaetze.Fields!Pos
        BPArtikelZusaetze_VgbEinfKz = BPArtikelZusaetze.Fields!VgbEinfKz '1 = KreisVersand-Standard ist im Standard-VK-Paket der Hauptposition enthalten
        ' 0 = Kreisversand-Standard ist nicht im Standard-VK-Paket der Hauptposition enthalten
        BPArtikelZusaetze_FaktAbfKz = BPArtikelZusaetze.Fields!FaktAbfKz '1 = Faktor wird bei Abfrage berücksichtigt.
        '0 = Faktor wird nicht bei Abfragen berücksichtigt
        BPArtikelZusaetze_FaktVkKz = BPArtikelZusaetze.Fields!FaktVkKz '1 = Faktor wird bei Umrechnung nach VK berücksichtigt'
        '0 = Faktor wird nicht bei Umrechnung nach VK berücksichtigt


    End Sub


    'BPArtikelzusaetze_Initialisieren
    Function BPArtikelzusaetze_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        ' Creation is guarded by the "ARTIKELZUSAETZE" key. Once it is set, repeated calls neither
        ' recreate nor reposition the dataset.
        If BPTabelleInitialisiert.Contains("ARTIKELZUSAETZE") = True Then
        Else
            Try
                BPArtikelZusaetze = BPapp.DataSetInfos.Item("ArtikelZusaetze").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle ArtikelZusaetze (Zubehör) zu initialisieren." & vbCrLf
                Meldung &= ex.Message
                Protokoll.WriteEntry("BPArtikelzusaetze_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                BPArtikelzusaetze_Initialisieren = False
                Exit Function
            End Try
            ' The key is added only after CreateDataSet succeeded, so a failure shows the message
            ' box again on the next call.
            BPTabelleInitialisiert.Add("ARTIKELZUSAETZE")
            BPArtikelZusaetze.First()
        End If

        'Nur initialisieren, wenn bisher noch nicht geschehen
        If MitInit = True And BPTabelleInitialisiert.Contains("ARTIKELZUSAETZE_INIT") = False Then
            'Feldvariablen für Tabelle ArtikelZusaetze initialisieren
            BPKonstArtikelZusaetze_init()
            BPTabelleInitialisiert.Add("ARTIKELZUSAETZE_INIT")
        End If

        Return (True)
    End Function

End Module
