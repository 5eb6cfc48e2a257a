''' <summary>
''' Binds the warehouse table nested under the mandant dataset to field handles. It also copies the
''' record flagged as main warehouse into a module-level structure and lists the distinct warehouse
''' numbers. BPMandant_Lags_Initialisieren fetches the dataset once, fills BPMandant_Lags_Stammlager
''' straight away, and binds the fields on request. All routines here move the one shared dataset
''' cursor, so afterwards it rests wherever the last scan stopped.
''' </summary>
Module mdlBPKonstMandant_Lags

    '#################### Tabelle Mandant_Lags#################
    Public BPMandant_Lags As BpNT.AutoDataSet

    ''' <summary>
    ''' Filled only by BPMandant_Lags_Stammlagernr. If no record is flagged, the strings stay
    ''' Nothing and Land stays 0.
    ''' </summary>
    Public Structure BPKonstMandant_Lags_StammlagerStruct
        Dim Str As String
        Dim Land As Integer
        Dim Ort As String
        Dim PLZ As String
        Dim Stammlagernr As String
        Dim Bez As String
    End Structure

    Public BPMandant_Lags_Stammlager As BPKonstMandant_Lags_StammlagerStruct

    Public BPLager_Stammlagerliste As New List(Of String)

    Public BPMandant_Lags_NichtInGMgeKz As BpNT.AutoField = Nothing
    Public BPMandant_Lags_LagNr As BpNT.AutoField = Nothing
    Public BPMandant_Lags_Bez As BpNT.AutoField = Nothing
    Public BPMandant_Lags_SLNeuKz As BpNT.AutoField = Nothing
    Public BPMandant_Lags_Land As BpNT.AutoField = Nothing
    Public BPMandant_Lags_Str As BpNT.AutoField = Nothing
    Public BPMandant_Lags_Ort As BpNT.AutoField = Nothing
    Public BPMandant_Lags_PLZ As BpNT.AutoField = Nothing


    ''' <summary>
    ''' Runs under On Error Resume Next, so a column that cannot be resolved leaves its handle at
    ''' Nothing while the other lookups still run.
    ''' </summary>
    Public Sub BPKonstMandant_Lags_init()
        On Error Resume Next
        BPMandant_Lags_NichtInGMgeKz = BPMandant_Lags.Fields("NichtInGMgeKz")
        BPMandant_Lags_LagNr = BPMandant_Lags.Fields("LagNr")
        BPMandant_Lags_Bez = BPMandant_Lags.Fields("Bez")
        BPMandant_Lags_SLNeuKz = BPMandant_Lags.Fields("SLNeuKz")
        BPMandant_Lags_Land = BPMandant_Lags.Fields("Land")
        BPMandant_Lags_Str = BPMandant_Lags.Fields("Str")
        BPMandant_Lags_Ort = BPMandant_Lags.Fields("Ort")
        BPMandant_Lags_PLZ = BPMandant_Lags.Fields("PLZ")
    End Sub

    Public Function BPMandant_Lags_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean

        ' Lager initialisieren
        If BPTabelleInitialisiert.Contains("MANDANT_LAGS") Then
            '  Bereits initialisiert
        Else
            Try
                BPMandant_Lags = BPMandant.NestedDataSets("Lags")
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Lager Stammlager (Mandant) zu initialisieren." + vbNewLine
                Meldung += ex.Message
                Protokoll.WriteEntry("BPMandant_Lags_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try

            BPTabelleInitialisiert.Add("MANDANT_LAGS")

            BPMandant_Lags.First()
            ' This runs before the field handles are bound, so the scan it starts reads columns by
            ' name through Fields rather than through the handles.
            BPMandant_Lags_Stammlagernr()
        End If

        If MitInit = True And Not (BPTabelleInitialisiert.Contains("MANDANT_LAGS_INIT")) Then
            BPKonstMandant_Lags_init()
            BPTabelleInitialisiert.Add("MANDANT_LAGS_INIT")
        End If


        Return True

    End Function

    ''' <summary>
    ''' Scans from the first record and stops at the first one whose SLNeuKz reads True, with DBNull
    ''' counted as False. Later flagged records are ignored, and if none is flagged the structure
    ''' keeps whatever it held before.
    ''' </summary>
    Public Sub BPMandant_Lags_Stammlagernr()

        BPMandant_Lags.First()

        Do While BPMandant_Lags.Eof = False

            If BooleanNotDBnull(BPMandant_Lags.Fields("SLNeuKz").Value, False) = True Then
                ' Land falls back to 0 and each text column falls back to "".
                BPMandant_Lags_Stammlager.Land = IntegerNotDBNull(BPMandant_Lags.Fields("Land").Value, 0)
                BPMandant_Lags_Stammlager.Str = StringNOTDBNull(BPMandant_Lags.Fields("Str").Text, "")
                BPMandant_Lags_Stammlager.PLZ = StringNOTDBNull(BPMandant_Lags.Fields("PLZ").Text, "")
                BPMandant_Lags_Stammlager.Ort = StringNOTDBNull(BPMandant_Lags.Fields("Ort").Text, "")
                BPMandant_Lags_Stammlager.Stammlagernr = StringNOTDBNull(BPMandant_Lags.Fields("LagNr").Text, "")
                BPMandant_Lags_Stammlager.Bez = StringNOTDBNull(BPMandant_Lags.Fields("Bez").Text, "")
                Exit Do
            End If

            BPMandant_Lags.Next()
        Loop
    End Sub

    ''' <summary>
    ''' Builds a new list on each call, holding each LagNr once in first-seen order. For example,
    ''' records A, B, A give A, B, and an empty number is kept as "". BPMandant_Lags must already be
    ''' fetched, and the cursor ends at Eof.
    ''' </summary>
    Public Function BPGetLager_Stammlagerliste() As List(Of String)
        Dim Lagerliste As New List(Of String)
        Dim LagNr As String = ""

        Lagerliste.Clear()

        With BPMandant_Lags

            .First()

            Do While .Eof = False

                LagNr = StringNOTDBNull(.Fields("LagNr").Text, "")
                If Not Lagerliste.Contains(LagNr) Then Call Lagerliste.Add(LagNr)

                .Next()
            Loop

        End With

        Return Lagerliste

    End Function


End Module
