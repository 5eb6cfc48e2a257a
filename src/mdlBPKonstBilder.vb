Imports BpNT
''' <summary>
''' Shared dataset for the Bilder table (pictures). This module binds no field handles.
''' </summary>
Module mdlBPKonstBilder
    Public BPBilder As AutoDataSet

    ''' <summary>
    ''' Creates the dataset only once, marking it with "BILDER".
    ''' </summary>
    Public Function BPBilder_Initialisieren() As Boolean
        If Not BPTabelleInitialisiert.Contains("BILDER") Then
            Try
                BPBilder = BPapp.DataSetInfos("Bilder").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Bilder zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPBilder_Initialisieren: " & Meldung, ProtokollEventID.BPSpezifisch)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                ' The key is not added on failure, so a later call retries.
                Return False
            End Try
            ' Positions on the first record before marking.
            BPBilder.First()
            BPTabelleInitialisiert.Add("BILDER")
        End If
        Return True
    End Function
End Module
