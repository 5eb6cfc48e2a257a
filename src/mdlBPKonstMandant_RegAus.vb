' Opens the nested RegAus table of BPMandant and binds its four columns to shared field variables.
' BPMandant_RegAus_Initialisieren does the fetch once per key and then calls
' BPKonstMandant_RegAus_init, which skips any column it cannot bind.
Imports BpNT
Imports PureComponents


Module mdlBPKonstMandant_RegAus

    Public BPMandant_RegAus As AutoDataSet

    Public BPMandant_RegAus_bez As AutoField = Nothing
    Public BPMandant_RegAus_Nr As AutoField = Nothing
    Public BPMandant_RegAus_SuchAus As AutoField = Nothing
    Public BPMandant_RegAus_IsolierAus As AutoField = Nothing

    Public Sub BPKonstMandant_RegAus_init()
        '//try-workaround
        On Error Resume Next

        BPMandant_RegAus_bez = BPMandant_RegAus.Fields("BEZ")
        BPMandant_RegAus_Nr = BPMandant_RegAus.Fields("Nr")
        BPMandant_RegAus_SuchAus = BPMandant_RegAus.Fields("SuchAus")
        BPMandant_RegAus_IsolierAus = BPMandant_RegAus.Fields("IsolierAus")

    End Sub

    ''' <summary>
    ''' Marks MANDANT_REGAUS before moving to the first row and binding fields. A failed fetch
    ''' returns False without the mark, so the next call retries.
    ''' </summary>
    Public Function BPMandant_RegAus_Initialisieren() As Boolean
        If BPTabelleInitialisiert.Contains("MANDANT_REGAUS") Then
            Return True
        End If
        Try
            BPMandant_RegAus = BPMandant.NestedDataSets("RegAus")
        Catch ex As Exception
            Meldung = "Fehler beim Versuch die Tabelle Reguläre Ausdrücke (Mandant) zu initialisieren." & vbCrLf
            Meldung += ex.Message
            Protokoll.WriteEntry("BPMandant_RegAus_Initialisieren: " & Meldung, 999)
            MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
            Return False
        End Try

        BPTabelleInitialisiert.Add("MANDANT_REGAUS")

        BPMandant_RegAus.First()
        BPKonstMandant_RegAus_init()
        Return True
    End Function


End Module
