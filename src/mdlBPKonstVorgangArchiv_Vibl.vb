''' <summary>
''' Takes the nested "vibls" dataset of BPVorgangarchiv and binds its KUBEZ, Text and Bez handles,
''' each step once per marker in BPTabelleInitialisiert. BPVorgangarchiv must already have been
''' created through BPVorgangArchiv_Initialisieren. Otherwise reading its NestedDataSets fails, the
''' error is logged and shown, and False is returned.
''' </summary>
Module mdlBPKonstVorgangArchiv_Vibl
    '   Deklarationen
    Public BPVorgangArchiv_VIBL As BpNT.AutoDataSet         ' auch als Nested

    Public BPVorgangArchiv_VIBL_KUBEZ As BpNT.AutoField = Nothing
    Public BPVorgangArchiv_VIBL_Text As BpNT.AutoField = Nothing
    Public BPVorgangArchiv_VIBL_Bez As BpNT.AutoField = Nothing

    Sub BPKonstVorgangArchiv_VIBL_init()
        ' Deklarierung der Spaltenkonstanten der Tabelle

        On Error Resume Next
        ' A missing column leaves its handle unbound and the remaining assignments still run.
        BPVorgangArchiv_VIBL_KUBEZ = BPVorgangArchiv_VIBL.Fields("KUBEZ")
        BPVorgangArchiv_VIBL_Text = BPVorgangArchiv_VIBL.Fields("Text")

        BPVorgangArchiv_VIBL_Bez = BPVorgangArchiv_VIBL.Fields("Bez")

    End Sub

    Public Function BPVorgangArchiv_VIBL_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean

        If BPTabelleInitialisiert.Contains("VORGANGARCHIV_VIBLS") Then

        Else

            Try
                BPVorgangArchiv_VIBL = mdlBPKonstVorgangArchiv.BPVorgangarchiv.NestedDataSets("vibls") ' Als nestedDatenset ausführen.
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle VIBL (VorgangArchiv Infoblattbezeichnung bei VorgangArchiv) zu initialisieren." & vbCrLf
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPVorgangArchiv_VIBL_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try

            ' The cursor is set to the first nested row before the marker records that the set
            ' exists.
            BPVorgangArchiv_VIBL.First()

            BPTabelleInitialisiert.Add("VORGANGARCHIV_VIBLS")

        End If

        ' Unlike the archive initialiser, MitInit False skips binding entirely here, and no
        ' handles are refreshed.
        If MitInit And Not BPTabelleInitialisiert.Contains("VORGANGARCHIV_VIBLS_INIT") Then
            BPKonstVorgangArchiv_VIBL_init()
            BPTabelleInitialisiert.Add("VORGANGARCHIV_VIBLS_INIT")
        End If

        Return True
    End Function

End Module
