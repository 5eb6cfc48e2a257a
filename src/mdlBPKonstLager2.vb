' Opens a second, independent AutoDataSet over the same Lager table, so code can move through
' stock records without disturbing the cursor of BPLager. BPLager2_Initialisieren creates it once
' under the "LAGER2" flag and, with MitInit True, binds only the ArtNr field once under
' "LAGER2_INIT".
Imports BpNT
Module mdlBPKonstLager2
    Public BPLager2 As AutoDataSet
    Public BPLager2_ArtNR As AutoField = Nothing
#Region "Konstanten Lager2"
    Public Sub BPKonstLager2_init()
        ' A missing column is skipped, and BPLager2_ArtNR then stays Nothing.
        On Error Resume Next
        BPLager2_ArtNR = BPLager2.Fields("ArtNr")
    End Sub

    ''' <summary>
    ''' Initialisierung des zweiten Datasets der Tabelle Lager
    ''' </summary>
    ''' <param name="MitInit">Soll auch die Konstante initialisiert werden</param>
    ''' <returns>True / False</returns>
    Public Function BPLager2_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If Not BPTabelleInitialisiert.Contains("LAGER2") Then
            Try
                BPLager2 = BPapp.DataSetInfos("Lager").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Lager (2) zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPLager2_Initialisieren: " & Meldung, ProtokollEventID.BPSpezifisch)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPLager2.First()
            BPTabelleInitialisiert.Add("LAGER2")
        End If
        ' With MitInit False no field is bound, so BPLager2_ArtNR stays Nothing until a later call
        ' passes True.
        If MitInit And Not BPTabelleInitialisiert.Contains("LAGER2_INIT") Then
            BPKonstLager2_init()
            BPTabelleInitialisiert.Add("LAGER2_INIT")
        End If
        Return True
    End Function
#End Region
End Module
