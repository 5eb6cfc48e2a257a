Imports BpNT
''' <summary>
''' Second dataset on the Artikel table, created by its own CreateDataSet call separate from
''' BPArtikel, so it can be positioned without moving BPArtikel.
''' </summary>
Module mdlBPKonstArtikel2
    Public BPArtikel2 As AutoDataSet
    Public BPArtikel2_ArtNr As AutoField = Nothing
    Public BPArtikel2_VarFlags As AutoField = Nothing
#Region "Konstanten Artikel2"
    ''' <summary>
    ''' A missing field leaves its handle Nothing and the next assignment still runs.
    ''' </summary>
    Public Sub BPKonstArtikel2_init()
        On Error Resume Next
        BPArtikel2_ArtNr = BPArtikel2.Fields("ArtNr")
        BPArtikel2_VarFlags = BPArtikel2.Fields("VarFlags")
    End Sub

    ''' <summary>
    ''' Creation and field binding are tracked under separate keys. A call with MitInit False
    ''' followed by one with True binds the fields later without creating the dataset again.
    ''' </summary>
    Public Function BPArtikel2_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If Not BPTabelleInitialisiert.Contains("ARTIKEL2") Then
            Try
                BPArtikel2 = BPapp.DataSetInfos("Artikel").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Artikel (2) zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPArtikel2_Initialisieren: " & Meldung, ProtokollEventID.BPSpezifisch)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                ' Nothing is recorded on failure, so the next call tries again.
                Return False
            End Try
            BPArtikel2.First()
            ' Marked only after creation and First succeed.
            BPTabelleInitialisiert.Add("ARTIKEL2")
        End If
        If MitInit And Not BPTabelleInitialisiert.Contains("ARTIKEL2_INIT") Then
            BPKonstArtikel2_init()
            BPTabelleInitialisiert.Add("ARTIKEL2_INIT")
        End If
        Return True
    End Function
#End Region
End Module
