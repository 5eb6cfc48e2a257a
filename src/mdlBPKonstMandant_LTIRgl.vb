''' <summary>
''' Binds the import-rule table nested under the mandant dataset to module-level field handles.
''' BPMandant_LTIRgl_Initialisieren has no MitInit switch. Fetching the "LTIRgl" dataset, moving to
''' its first record and binding the fields happen together, once, guarded by the single
''' "MANDANT_LTIRGL" marker.
''' </summary>
Module mdlBPKonstMandant_LTIRgl
    Public BPMandant_LTIRgl As BpNT.AutoDataSet

    Public BPMandant_LTIRgl_Bez As BpNT.AutoField = Nothing
    Public BPMandant_LTIRgl_Typ As BpNT.AutoField = Nothing
    Public BPMandant_LTIRgl_Flags As BpNT.AutoField = Nothing
    Public BPMandant_LTIRgl_BenutztKz As BpNT.AutoField = Nothing
    Public BPMandant_LTIRgl_Data As BpNT.AutoField = Nothing

    ''' <summary>
    ''' Runs under On Error Resume Next, so a missing column leaves its handle at Nothing without
    ''' stopping the other lookups.
    ''' </summary>
    Public Sub BPKonstMandant_LTIRgl_init()

        On Error Resume Next

        BPMandant_LTIRgl_Bez = BPMandant_LTIRgl.Fields("Bez")
        BPMandant_LTIRgl_Typ = BPMandant_LTIRgl.Fields("Typ")
        BPMandant_LTIRgl_Flags = BPMandant_LTIRgl.Fields("Flags")
        BPMandant_LTIRgl_BenutztKz = BPMandant_LTIRgl.Fields("BenutztKz")
        BPMandant_LTIRgl_Data = BPMandant_LTIRgl.Fields("Data")

    End Sub

    Public Function BPMandant_LTIRgl_Initialisieren() As Boolean

        ' Letstrade Importregeln initialisieren
        If BPTabelleInitialisiert.Contains("MANDANT_LTIRGL") Then
            '  Bereits initialisiert
        Else
            Try
                BPMandant_LTIRgl = BPMandant.NestedDataSets("LTIRgl")
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle LetsTradeImportRegeln zu initialisieren." + vbNewLine
                Meldung += ex.Message
                Protokoll.WriteEntry("BPMandant_LTIRgl_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try

            ' The marker is set before binding, so the fields are bound only on the first
            ' successful fetch and never again on later calls.
            BPTabelleInitialisiert.Add("MANDANT_LTIRGL")

            BPMandant_LTIRgl.First()
            Call BPKonstMandant_LTIRgl_init()
        End If

        Return True

    End Function
End Module
