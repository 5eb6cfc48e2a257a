''' <summary>
''' Obtains nested "vibls" datasets and checks or writes single entries in them. An entry is keyed
''' by Kubez under a BPVorgang2 record found by Belegnr. The initialiser takes BPVorgang_VIBL once
''' from BPVorgang. It re-takes BPVorgang2_VIBL, also from BPVorgang, on every call. The check and
''' create functions locate the parent record, reassign BPVorgang2_VIBL to that record's nested set,
''' and look up the Kubez key there. Both leave the parent and nested cursors on the located
''' records, which any other code using these module variables will see.
''' </summary>
Module mdlBPKonstVorgang_Vibl
    '   Deklarationen
    Public BPVorgang_VIBL As BpNT.AutoDataSet         ' auch als Nested
    Public BPVorgang2_VIBL As BpNT.AutoDataSet         ' auch als Nested

    Public BPVorgang_VIBL_KUBEZ As BpNT.AutoField = Nothing
    Public BPVorgang_VIBL_Text As BpNT.AutoField = Nothing

    Sub BPKonstVorgang_VIBL_init()
        ' Deklarierung der Spaltenkonstanten der Tabelle

        On Error Resume Next
        BPVorgang_VIBL_KUBEZ = BPVorgang_VIBL.Fields("KUBEZ")
        BPVorgang_VIBL_Text = BPVorgang_VIBL.Fields("Text")
    End Sub

    ''' <summary>
    ''' Returns False when either nested set cannot be obtained, so BPVorgang must exist beforehand.
    ''' Only the BPVorgang_VIBL block is guarded by a marker.
    ''' </summary>
    Public Function BPVorgang_VIBL_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean

        If BPTabelleInitialisiert.Contains("VORGANG_VIBLS") Then

        Else

            Try
                BPVorgang_VIBL = mdlBPKonstVorgang.BPVorgang.NestedDataSets("vibls") ' Als nestedDatenset ausführen.
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle VIBL (Vorgang Infoblattbezeichnung bei Vorgang) zu initialisieren." & vbCrLf
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPVorgang_VIBL_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try


            BPTabelleInitialisiert.Add("VORGANG_VIBLS")

            BPVorgang_VIBL.First()
        End If

        ' This block ignores the markers: each call replaces BPVorgang2_VIBL, moves it to its
        ' first row and adds the "VORGANG2_VIBLS" marker again.
        Try
            BPVorgang2_VIBL = mdlBPKonstVorgang.BPVorgang.NestedDataSets("vibls") ' Als nestedDatenset ausführen.
        Catch ex As Exception
            Meldung = "Fehler beim Versuch die Tabelle VIBL (Vorgang Infoblattbezeichnung bei Vorgang2) zu initialisieren." & vbCrLf
            Meldung = Meldung & ex.Message
            Protokoll.WriteEntry("BPVorgang2_VIBL_Initialisieren: " & Meldung, 999)
            MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
            Return False
        End Try

        BPTabelleInitialisiert.Add("VORGANG2_VIBLS")
        BPVorgang2_VIBL.First()

        ' Only the BPVorgang_VIBL handles are bound here; the BPVorgang2_VIBL set gets no field
        ' handles.
        If MitInit And Not BPTabelleInitialisiert.Contains("VORGANG_VIBLS_INIT") Then
            BPKonstVorgang_VIBL_init()
            BPTabelleInitialisiert.Add("VORGANG_VIBLS_INIT")
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns True only when the Vorgang2 record exists, its nested set holds the trimmed Kubez,
    ''' and the trimmed stored Text equals InfoBlattWert exactly. InfoBlattWert itself is not
    ''' trimmed. Example: stored "ABC " matches "ABC", but stored "ABC" does not match " ABC", so
    ''' False is returned and the difference is logged.
    ''' </summary>
    Public Function BPVorgang2_VIBL_prüfen(BPBelegnummer As String, InfoblattKubez As String, InfoBlattWert As String) As Boolean

        Dim InfoblattWertAktuell As String = ""

        InfoblattKubez = InfoblattKubez.Trim

        '   Den namesakten Vorgang suchen

        BPVorgang2.Indices.Item("Belegnr").Select()

        ' The lookup uses the Belegnr index: the number is written after EditKey, and GotoKey
        ' reports whether a matching record was found.
        BPVorgang2.First()
        BPVorgang2.EditKey()

        BPVorgang2.Fields("BelegNr").AsString = BPBelegnummer

        If Not BPVorgang2.GotoKey Then
            Meldung = "Prüfen, ob eine Infoblattbezeichnung vorhanden ist - der Vorgang: " & BPBelegnummer & " kann nicht gefunden werden."
            Protokoll.WriteErrorEntry(Meldung)
            Return False
        End If

        ' The nested set belongs to the record just located, so the Kubez lookup searches only
        ' that Vorgang2's entries.
        BPVorgang2_VIBL = BPVorgang2.NestedDataSets("VIBLS")


        BPVorgang2_VIBL.SetKey()


        BPVorgang2_VIBL.Fields("Kubez").AsString = InfoblattKubez

        ' A missing Kubez returns False without a log entry, unlike a missing Vorgang or a
        ' differing value.
        If Not BPVorgang2_VIBL.GotoKey Then

            Return False
        End If

        InfoblattWertAktuell = StringNOTDBNull(BPVorgang2_VIBL.Fields("Text").Text, "").Trim

        If InfoblattWertAktuell = InfoBlattWert Then
            Meldung = "Der Infoblatt Wert ist vorhanden."
            Protokoll.WriteEntry(Meldung, 10)
            Return True
        Else
            Meldung = "Die Infoblatt KuBez: " & InfoblattKubez & " im Vorgang: " & BPBelegnummer & " wurde gefunden - der Wert: " & InfoblattWertAktuell & " unterscheidet sich aber vom Zielwert: " & InfoBlattWert
            Protokoll.WriteEntry(Meldung, 999)
        End If

        Return False

    End Function

    ''' <summary>
    ''' Returns False only when the Vorgang2 record is not found; otherwise it ends with True. An
    ''' existing entry with a different Text is overwritten, and a missing entry is appended with
    ''' the trimmed Kubez.
    ''' </summary>
    Public Function BPVorgang2_VIBL_anlegen(BPBelegnummer As String, InfoblattKubez As String, InfoBlattWert As String) As Boolean
        ' Legt einen neuen Eintrag bei den Vorgang2-Infiblattbez ein, wenn er nicht existiert

        Dim InfoblattWertAktuell As String = ""

        Dim InfoblattbezeichnungVorhanden As Boolean = False

        InfoblattKubez = InfoblattKubez.Trim
        InfoblattbezeichnungVorhanden = False

        '   Den namesakten Vorgang suchen

        BPVorgang2.Indices.Item("Belegnr").Select()

        BPVorgang2.First()
        BPVorgang2.EditKey()

        BPVorgang2.Fields("BelegNr").AsString = BPBelegnummer

        If Not BPVorgang2.GotoKey Then
            Meldung = "Prüfen, ob eine Infoblattbezeichnung vorhanden ist - der Vorgang: " & BPBelegnummer & " kann nicht gefunden werden."
            Protokoll.WriteErrorEntry(Meldung)
            Return False
        End If


        BPVorgang2_VIBL = BPVorgang2.NestedDataSets("VIBLS")


        BPVorgang2_VIBL.SetKey()


        BPVorgang2_VIBL.Fields("Kubez").AsString = InfoblattKubez
        ' Example: the stored Text for this Kubez is "5". If InfoBlattWert is "5", the function
        ' returns True without editing anything. If it is "6", the existing entry is updated
        ' below.
        If BPVorgang2_VIBL.GotoKey Then
            InfoblattbezeichnungVorhanden = True
            InfoblattWertAktuell = StringNOTDBNull(BPVorgang2_VIBL.Fields("Text").Text, "").Trim

            ' Nun evtl. Ein Feld updaten oder einfügen.

            If InfoblattWertAktuell = InfoBlattWert Then
                Return True
            End If
        End If

        ' The parent is put into edit mode before the nested change and posted last. The order is
        ' nested Post, then PostNestedDataSet, then the parent Post.
        BPVorgang2.Edit()


        If InfoblattbezeichnungVorhanden Then
            BPVorgang2_VIBL.Edit()
            BPVorgang2_VIBL.Fields("Text").Text = InfoBlattWert
            BPVorgang2_VIBL.Post()
            BPVorgang2_VIBL.PostNestedDataSet()
        Else
            BPVorgang2_VIBL.Append()
            BPVorgang2_VIBL.Fields("Kubez").Text = InfoblattKubez
            BPVorgang2_VIBL.Fields("Text").Text = InfoBlattWert
            BPVorgang2_VIBL.Post()
            BPVorgang2_VIBL.PostNestedDataSet()


        End If

        BPVorgang2.Post()


        Return True

    End Function

End Module
