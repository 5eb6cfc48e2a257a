' Opens the nested USKZw table of BPMandant and binds three columns to shared field variables. A
' repeat call returns at once via the MANDANT_USKZW key, and BPKonstMandant_USKzw_init skips
' columns it cannot bind.
Imports BpNT
Imports PureComponents


Module mdlBPKonstMandant_USKzw

    Public BPMandant_USKZw As AutoDataSet

    Public BPMandant_UsKZw_ReLand As AutoField = Nothing
    Public BPMandant_UsKZw_LiLand As AutoField = Nothing
    Public BPMandant_UsKZw_UStKat As AutoField = Nothing

    Public Sub BPKonstMandant_USKzw_init()
        '//try-workaround
        On Error Resume Next

        BPMandant_UsKZw_ReLand = BPMandant_USKZw.Fields("ReLand")
        BPMandant_UsKZw_LiLand = BPMandant_USKZw.Fields("LiLand")
        BPMandant_UsKZw_UStKat = BPMandant_USKZw.Fields("UStKat")

    End Sub

    ''' <summary>
    ''' Marked before First and field binding. A failed fetch returns False unmarked, so the next
    ''' call retries.
    ''' </summary>
    Public Function BPMandant_USKZw_Initialisieren() As Boolean

        If BPTabelleInitialisiert.Contains("MANDANT_USKZW") Then
            Return True
        End If


        Try
            BPMandant_USKZw = BPMandant.NestedDataSets("USKZw")
        Catch ex As Exception
            Meldung = "Fehler beim Versuch die Tabelle USKZw (Umsatzsteuerkategoriezuweisungen) zu initialisieren." & vbCrLf
            Meldung += ex.Message
            Protokoll.WriteEntry("BPMandant_USKZw_Initialisieren: " & Meldung, 999)
            MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
            Return False
        End Try

        BPTabelleInitialisiert.Add("MANDANT_USKZW")

        BPMandant_USKZw.First()
        BPKonstMandant_USKzw_init()

        Return True
    End Function


End Module
