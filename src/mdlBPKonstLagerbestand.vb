' Creates the shared AutoDataSet for the Lagerbestand table and binds its ArtNr and LtzAend
' columns to module variables. Creation and binding each run at most once, guarded by the
' "LAGERBESTAND" and "LAGERBESTAND_INIT" flags in BPTabelleInitialisiert, so repeated calls keep
' the existing dataset and its cursor.
Imports BpNT
Module mdlBPKonstLagerbestand
    Public BPLagerbestand As AutoDataSet
    Public BPLagerbestand_ArtNR As AutoField = Nothing
    Public BPLagerbestand_Ltzaend As AutoField = Nothing
#Region "Konstanten Lagerbestand"
    Public Sub BPKonstLagerbestand_init()
        ' A column that cannot be found is skipped instead of raising, and its variable keeps its
        ' prior value.
        On Error Resume Next
        BPLagerbestand_ArtNR = BPLagerbestand.Fields("ArtNr")
        BPLagerbestand_Ltzaend = BPLagerbestand.Fields("LtzAend")
    End Sub

    ''' <summary>
    ''' Initialisierung des Datasets der Tabelle Lagerbestand
    ''' </summary>
    ''' <param name="MitInit">Soll auch die Konstante initialisiert werden</param>
    ''' <returns>True / False</returns>
    Public Function BPLagerbestand_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If Not BPTabelleInitialisiert.Contains("LAGERBESTAND") Then
            Try
                BPLagerbestand = BPapp.DataSetInfos("Lagerbestand").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Lagerbestand zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPLagerbestand_Initialisieren: " & Meldung, ProtokollEventID.BPSpezifisch)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                ' On failure the message is shown and logged and no flag is set, so a later call
                ' tries to create the dataset again.
                Return False
            End Try
            BPLagerbestand.First()
            BPTabelleInitialisiert.Add("LAGERBESTAND")
        End If
        If MitInit And Not BPTabelleInitialisiert.Contains("LAGERBESTAND_INIT") Then
            BPKonstLagerbestand_init()
            BPTabelleInitialisiert.Add("LAGERBESTAND_INIT")
        End If
        Return True
    End Function
#End Region
End Module
