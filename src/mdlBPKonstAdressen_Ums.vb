' Opens the Ums dataset nested in BPAdressen once and binds its Jahr and GesUms field handles,
' using the shared BPTabelleInitialisiert list so each step runs only once. BPAdressen must
' already be open, because the nested dataset is taken from it.
Imports BpNT

Module mdlBPKonstAdressen_Ums
    Public BPAdressen_Ums As AutoDataSet
    Public BPAdressen_Ums_Jahr As AutoField = Nothing
    Public BPAdressen_Ums_GesUms As AutoField = Nothing
    ''' <summary>
    ''' Each field is bound in its own Try, so one failure does not stop the other. The error texts
    ''' only accumulate in Meldung, which is cleared first and is not logged or shown here.
    ''' </summary>
    Public Sub BPKonstAdressen_Ums_init()

        Meldung = ""

        Try
            BPAdressen_Ums_Jahr = BPAdressen_Ums.Fields("Jahr")
        Catch ex As Exception
            Meldung += "BPAdressen_ums_Jahr kann nicht initialisiert werden: " & ex.Message
        End Try
        Try
            BPAdressen_Ums_GesUms = BPAdressen_Ums.Fields("GesUms")
        Catch ex As Exception
            Meldung += "BPAdressen_ums_GesUms kann nicht initialisiert werden: " & ex.Message
        End Try

    End Sub

    Public Function BPAdressen_Ums_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If BPTabelleInitialisiert.Contains("ADRESSEN_UMS") Then
            'Already Initialized: Exit -> Nothing to do.

        Else

            ' If BPAdressen is not open or has no Ums nested dataset, this fails and returns False
            ' without recording the key.
            Try
                'Open Table: BPAdressen_Ums
                BPAdressen_Ums = BPAdressen.NestedDataSets("Ums")
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle BPAdressen_Umsatz zu initialisieren." & vbNewLine
                Meldung += ex.Message
                Protokoll.WriteEntry("BPAdressen_Ums_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPTabelleInitialisiert.Add("ADRESSEN_UMS")
            BPAdressen_Ums.First()

        End If
        'Function initialization (use this to put all frequently used fields into constant vars.
        If MitInit = True And BPTabelleInitialisiert.Contains("ADRESSEN_UMS_INIT") = False Then
            BPKonstAdressen_Ums_init()
            BPTabelleInitialisiert.Add("ADRESSEN_UMS_INIT")
        End If

        Return True
    End Function
End Module
