''' <summary>
''' Binds the unit table nested under the mandant dataset to module-level field handles and caches
''' each unit's quantity factor in a hashtable for bulk processing. BPMandant_Einh_Initialisieren
''' fetches the nested dataset once and, on request, binds the field handles once. It records both
''' steps as markers in BPTabelleInitialisiert. BPMandant_Einh_MengenfaktorHash_Einlesen then walks
''' every record and stores the unit code against its factor.
''' </summary>
Module mdlBPKonstMandant_Einh

    '#################### Tabelle Mandant_Einh#################
    Public BPMandant_Einh As BpNT.AutoDataSet

    Public BPMandant_Einh_Kubez As BpNT.AutoField = Nothing
    Public BPMandant_Einh_bez As BpNT.AutoField = Nothing
    Public BPMandant_Einh_LtzDat As BpNT.AutoField = Nothing
    Public BPMandant_Einh_MgeFak As BpNT.AutoField = Nothing
    Public BPMandant_Einh_EPreisFak As BpNT.AutoField = Nothing

    ' Hashtable für die Mengenfaktoren der Einheiten helfen beim
    ' schnellem Einlesen der Mengenfaktoren bei Massenverarbeitungen
    Public BPMandant_Einh_Mengenfaktor_Hash As New Hashtable


    ''' <summary>
    ''' Runs under On Error Resume Next, so a column that cannot be resolved leaves its handle at
    ''' Nothing while the remaining lookups still run.
    ''' </summary>
    Public Sub BPKonstMandant_Einh_init()
        On Error Resume Next
        BPMandant_Einh_Kubez = BPMandant_Einh.Fields("KUBEZ")
        BPMandant_Einh_bez = BPMandant_Einh.Fields("BEZ")
        BPMandant_Einh_LtzDat = BPMandant_Einh.Fields("LTZDat")
        BPMandant_Einh_MgeFak = BPMandant_Einh.Fields("MgeFak")
        BPMandant_Einh_EPreisFak = BPMandant_Einh.Fields("EPreisFak")
    End Sub

    Public Function BPMandant_Einh_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean


        ' Fetching and binding use separate markers. A first call with MitInit False can therefore
        ' be followed by a call with True that binds the fields without fetching again.
        If BPTabelleInitialisiert.Contains("MANDANT_EINH") Then
            '  Bereits initialisiert
        Else
            Try
                BPMandant_Einh = BPMandant.NestedDataSets("EINH")
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Einheit zu initialisieren." + vbNewLine
                Meldung += ex.Message
                Protokoll.WriteEntry("BPMandant_Einh_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                ' No marker is added on failure, so the next call tries the fetch again.
                Return False
            End Try

            BPTabelleInitialisiert.Add("MANDANT_EINH")

            BPMandant_Einh.First()

        End If

        If MitInit = True And Not (BPTabelleInitialisiert.Contains("MANDANT_EINH_INIT")) Then
            BPKonstMandant_Einh_init()
            BPTabelleInitialisiert.Add("MANDANT_EINH_INIT")
        End If


        Return True

    End Function

    Public Sub BPMandant_Einh_MengenfaktorHash_Einlesen()

        Call Protokoll.WriteEntry("Der Mengenfaktor zur Einheit wird einmalig eingelesen.", 999)

        ' Clearing first makes a reload repeatable; otherwise every Add would throw on an existing
        ' key and old factors would stay.
        BPMandant_Einh_Mengenfaktor_Hash.Clear()

        Try
            BPMandant_Einh.First()
        Catch ex As Exception
            ' If First fails, the dataset and its field handles are set up before the loop reads
            ' them.
            Call BPMandant_Einh_Initialisieren(True)
        End Try

        Do While BPMandant_Einh.Eof = False

            Try

                ' The key is the unit code with "" as fallback and the value is the factor with 1
                ' as fallback. Hashtable.Add throws on a duplicate key, and the empty Catch keeps
                ' the first factor seen for that code.
                BPMandant_Einh_Mengenfaktor_Hash.Add(StringNOTDBNull(BPMandant_Einh_Kubez.Text, ""), DoubleNOTDBNull(BPMandant_Einh_MgeFak.Value, 1))

            Catch ex As Exception

            End Try

            BPMandant_Einh.Next()
        Loop

    End Sub

End Module
