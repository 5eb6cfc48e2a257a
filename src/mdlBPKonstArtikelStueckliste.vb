' Opens the ArtikelStueckliste dataset once and keeps AutoField handles to its columns in
' module-level variables, so other code can reach row values without looking fields up by name.
' BPArtikelStueckliste_Initialisieren must run before any handle is used. It creates the dataset,
' records that in BPTabelleInitialisiert, and then calls BPKonstArtikelStueckliste_init to bind
' the handles. Until then the handles stay Nothing.
Imports BpNT.MBSInterfaces

Module mdlBPKonstArtikelStueckliste
    Public BPArtikelStueckliste As BpNT.AutoDataSet

    Public BPArtikelStueckliste_Einh As BpNT.AutoField = Nothing
    Public BPArtikelStueckliste_Beschr As BpNT.AutoField = Nothing
    Public BPArtikelStueckliste_EVK As BpNT.AutoField = Nothing
    Public BPArtikelStueckliste_SlArtNr As BpNT.AutoField = Nothing
    Public BPArtikelStueckliste_ArtNr As BpNT.AutoField = Nothing
    Public BPArtikelStueckliste_Mge As BpNT.AutoField = Nothing
    Public BPArtikelStueckliste_MgeFak As BpNT.AutoField = Nothing
    Public BPArtikelStueckliste_Zeilennr As BpNT.AutoField = Nothing

    'BPKonstArtikelStueckliste_init
    Sub BPKonstArtikelStueckliste_init()
        ' On Error Resume Next

        BPArtikelStueckliste_Einh = BPArtikelStueckliste.Fields!Einh
        BPArtikelStueckliste_Beschr = BPArtikelStueckliste.Fields!Beschr
        BPArtikelStueckliste_EVK = BPArtikelStueckliste.Fields!EVK
        BPArtikelStueckliste_SlArtNr = BPArtikelStueckliste.Fields!SlArtNr
        BPArtikelStueckliste_ArtNr = BPArtikelStueckliste.Fields!ArtNr
        BPArtikelStueckliste_Mge = BPArtikelStueckliste.Fields!Mge
        BPArtikelStueckliste_MgeFak = BPArtikelStueckliste.Fields!MgeFak
        BPArtikelStueckliste_Zeilennr = BPArtikelStueckliste.Fields!ZeilenNr

    End Sub

    'BPArtikelStueckliste_Initialisieren
    Function BPArtikelStueckliste_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        ' The ARTIKELSTUECKLISTE key makes repeated calls reuse the dataset that already exists
        ' instead of creating a new one.
        If BPTabelleInitialisiert.Contains("ARTIKELSTUECKLISTE") = True Then
        Else
            Try
                BPArtikelStueckliste = BPapp.DataSetInfos.Item("ArtikelStueckliste").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle ArtikelStueckliste zu initialisieren." & vbCrLf
                Meldung &= ex.Message
                Protokoll.WriteEntry("BPArtikelStueckliste_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                BPArtikelStueckliste_Initialisieren = False
                Exit Function
            End Try
            ' The key is added only after creation succeeded, so a failed attempt is tried again
            ' on the next call.
            BPTabelleInitialisiert.Add("ARTIKELSTUECKLISTE")
            BPArtikelStueckliste.First()
        End If

        'Nur initialisieren, wenn bisher noch nicht geschehen
        If MitInit = True And BPTabelleInitialisiert.Contains("ARTIKELSTUECKLISTE_INIT") = False Then
            'Feldvariablen für Tabelle Artikelstuecklisten initialisieren
            BPKonstArtikelStueckliste_init()
            BPTabelleInitialisiert.Add("ARTIKELSTUECKLISTE_INIT")
        End If

        ' False comes only from the creation failure above; both an already open dataset and a
        ' newly opened one give True.
        Return (True)
    End Function


End Module
