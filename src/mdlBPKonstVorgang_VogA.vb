''' <summary>
''' Takes the nested "VogA" dataset of BPVorgang and binds its BEZ and DokID handles, each step once
''' per marker in BPTabelleInitialisiert. BPVorgang must already exist. Otherwise the error is
''' logged and shown and False is returned, with no marker added, so the next call retries.
''' </summary>
Module mdlBPKonstVorgang_VogA

    Public BPVorgang_VogA As BpNT.AutoDataSet

    Public BPVorgang_VogA_Bez As BpNT.AutoField = Nothing
    Public BPVorgang_VogA_DokID As BpNT.AutoField = Nothing


    Sub BPKonstVorgang_VogA_init()

        ' Deklarierung der Spaltenkonstanten der Tabelle

        On Error Resume Next

        BPVorgang_VogA_Bez = BPVorgang_VogA.Fields("BEZ")
        BPVorgang_VogA_DokID = BPVorgang_VogA.Fields("DokID")

    End Sub

    Public Function BPVorgang_VogA_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean

        If BPTabelleInitialisiert.Contains("VORGANG_VOGA") Then

        Else

            Try

                BPVorgang_VogA = mdlBPKonstVorgang.BPVorgang.NestedDataSets("VogA") ' Als nestedDatenset augführen.

            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle VogA (Vorgang Anlagen Vorgang) zu initialisieren." & vbCrLf
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPVorgang_VogA_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try

            ' Here the marker is added before First moves the cursor to the first nested row.
            BPTabelleInitialisiert.Add("VORGANG_VOGA")

            BPVorgang_VogA.First()

        End If

        ' When MitInit is False, binding is skipped. A later call with True still binds, because
        ' "VORGANG_VOGA_INIT" is still absent.
        If MitInit And Not BPTabelleInitialisiert.Contains("VORGANG_VOGA_INIT") Then
            BPKonstVorgang_VogA_init()
            BPTabelleInitialisiert.Add("VORGANG_VOGA_INIT")
        End If

        Return True
    End Function

End Module
