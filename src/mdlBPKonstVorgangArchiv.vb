''' <summary>
''' Opens the VorgangArchiv dataset and binds module-level field handles to its columns, so other
''' code can read archive records through named variables. BPVorgangArchiv_Initialisieren creates
''' the dataset from BPapp.DataSetInfos and moves to the first record. It then adds "VORGANGARCHIV"
''' to the shared BPTabelleInitialisiert collection, so later calls reuse the dataset instead of
''' creating it again. Column binding in BPKonstVorgangArchiv_init is guarded by a second marker,
''' "VORGANGARCHIV_INIT". The dataset must exist before that binding runs.
''' </summary>
Module mdlBPKonstVorgangArchiv

    '  Tabellenspezifische Konstanten
    Public BPVorgangarchiv As BpNT.AutoDataSet
    ''' <summary>
    ''' Each handle stays Nothing until BPKonstVorgangArchiv_init binds it, so code reading it
    ''' before initialisation gets Nothing.
    ''' </summary>
    Public BPVorgangarchiv_Auftrnr As BpNT.AutoField = Nothing ' Unabhängige Nummer oder führende Nummer
    Public BPVorgangarchiv_Art As BpNT.AutoField = Nothing ' Bestimmt das Verhalten des Vorgangs
    Public BPVorgangarchiv_Belegnr As BpNT.AutoField = Nothing ' eindeutige Belegnummer
    Public BPVorgangarchiv_Dat As BpNT.AutoField = Nothing
    Public bpvorgangarchiv_LiLand As BpNT.AutoField = Nothing
    Public bpvorgangarchiv_ReLand As BpNT.AutoField = Nothing
    Public bpvorgangarchiv_LiNa1 As BpNT.AutoField = Nothing
    Public bpvorgangarchiv_LiNa2 As BpNT.AutoField = Nothing
    Public bpvorgangarchiv_LiNa3 As BpNT.AutoField = Nothing
    Public bpvorgangarchiv_ReNa1 As BpNT.AutoField = Nothing
    Public bpvorgangarchiv_ReNa2 As BpNT.AutoField = Nothing
    Public bpvorgangarchiv_ReNa3 As BpNT.AutoField = Nothing
    Public bpvorgangarchiv_AdrNr As BpNT.AutoField = Nothing
    Public bpvorgangarchiv_LiLandKennz As BpNT.AutoField = Nothing
    Public bpvorgangarchiv_ReLandKennz As BpNT.AutoField = Nothing

    ' Die folgenden Einträge existieren in teilw. anderer Bedeutung auch für den Vorgang
    Public BPVorgangarchiv_HyDat As BpNT.AutoField = Nothing ' letztes Rechnungsdatum als string-Feld!
    Public BPVorgangArchiv_GebuchtKZ As BpNT.AutoField = Nothing ' FALSE, wenn noch nicht in die Buchhaltung geschickt
    Public BPVorgangArchiv_ErledigtKZ As BpNT.AutoField = Nothing ' nur Vorgänge, die erledigt sind, werden archiviert
    Public BPVorgangArchiv_UStId As BpNT.AutoField = Nothing

    Sub BPKonstVorgangArchiv_init()

        ' A missing column does not stop the remaining bindings: the failed assignment is skipped
        ' and that handle keeps its previous value, which is Nothing on the first run.
        On Error Resume Next

        BPVorgangarchiv_Auftrnr = BPVorgangarchiv.Fields("Auftrnr")
        BPVorgangarchiv_Art = BPVorgangarchiv.Fields("Art")
        BPVorgangarchiv_Belegnr = BPVorgangarchiv.Fields("Belegnr")
        BPVorgangarchiv_Dat = BPVorgangarchiv.Fields("Dat")
        bpvorgangarchiv_LiLand = BPVorgangarchiv.Fields("LiLand")
        bpvorgangarchiv_ReLand = BPVorgangarchiv.Fields("ReLand")
        bpvorgangarchiv_LiNa1 = BPVorgangarchiv.Fields("LiNa1")
        bpvorgangarchiv_LiNa2 = BPVorgangarchiv.Fields("LiNa2")
        bpvorgangarchiv_LiNa3 = BPVorgangarchiv.Fields("LiNa3")
        bpvorgangarchiv_ReNa1 = BPVorgangarchiv.Fields("ReNa1")
        bpvorgangarchiv_ReNa2 = BPVorgangarchiv.Fields("ReNa2")
        bpvorgangarchiv_ReNa3 = BPVorgangarchiv.Fields("ReNa3")
        bpvorgangarchiv_AdrNr = BPVorgangarchiv.Fields("AdrNr")
        bpvorgangarchiv_LiLandKennz = BPVorgangarchiv.Fields("LiLandKennz")
        bpvorgangarchiv_ReLandKennz = BPVorgangarchiv.Fields("ReLandKennz")
        BPVorgangarchiv_HyDat = BPVorgangarchiv.Fields("HyDat")
        BPVorgangArchiv_GebuchtKZ = BPVorgangarchiv.Fields("GebuchtKZ")
        BPVorgangArchiv_ErledigtKZ = BPVorgangarchiv.Fields("ErledigtKZ")
        BPVorgangArchiv_UStId = BPVorgangarchiv.Fields("UStId")
    End Sub

    ''' <summary>
    ''' Returns False only when the dataset cannot be created. In that case the error is logged and
    ''' shown, and no marker is added, so the next call tries creation again.
    ''' </summary>
    Function BPVorgangArchiv_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean

        ' When the dataset already exists it is reused as is, and its cursor is not moved back to
        ' the first record.
        If BPTabelleInitialisiert.Contains("VORGANGARCHIV") Then

        Else

            Try

                BPVorgangarchiv = BPapp.DataSetInfos.Item("VorgangArchiv").CreateDataSet

            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle VorgangArchiv zu initialisieren." & vbCrLf
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPVorgangArchiv_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try

            BPVorgangarchiv.First()

            ' The marker is added only after creation and First have both completed.
            BPTabelleInitialisiert.Add("VORGANGARCHIV")

        End If

        ' Full binding happens once. When MitInit is False or binding is already done, only the
        ' Belegnr and Art handles are refreshed, each in its own Try so a missing column leaves
        ' the other untouched. Example: a first call with MitInit False refreshes only those two;
        ' a later call with True still binds every column, because "VORGANGARCHIV_INIT" was never
        ' added.
        If MitInit And Not BPTabelleInitialisiert.Contains("VORGANGARCHIV_INIT") Then
            BPKonstVorgangArchiv_init()
            BPTabelleInitialisiert.Add("VORGANGARCHIV_INIT")
        Else
            Try
                BPVorgangarchiv_Belegnr = BPVorgangarchiv.Fields("Belegnr")
            Catch ex As Exception
            End Try
            Try
                BPVorgangarchiv_Art = BPVorgangarchiv.Fields("Art")
            Catch ex As Exception
            End Try
        End If

        Return True
    End Function

End Module
