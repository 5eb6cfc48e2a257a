Imports BpNT
''' <summary>
''' Shared dataset for the Artikel table and its field handles. The handle stays Nothing until
''' BPKonstArtikel_init has run.
''' </summary>
Module mdlBPKonstArtikel
    Public BPArtikel As AutoDataSet  ' Artikel
    Public BPARTIKEL_ARTNR As AutoField = Nothing

#Region "Konstanten Artikel"
    Public Sub BPKonstArtikel_init()
        On Error Resume Next
        BPARTIKEL_ARTNR = BPArtikel.Fields("ArtNr")
    End Sub

    Public Function BPArtikel_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If Not BPTabelleInitialisiert.Contains("ARTIKEL") Then
            Try
                BPArtikel = BPapp.DataSetInfos("Artikel").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Artikel zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPArtikel_Initialisieren: " & Meldung, ProtokollEventID.BPSpezifisch)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPArtikel.First()
            BPTabelleInitialisiert.Add("ARTIKEL")
        End If
        If MitInit And Not BPTabelleInitialisiert.Contains("ARTIKEL_INIT") Then
            BPKonstArtikel_init()
            BPTabelleInitialisiert.Add("ARTIKEL_INIT")
        End If
        Return True
    End Function

    ''' <summary>
    ''' Umschließt BPArtikel.Edit in einer Schleife, die bei erfolgreichem Edit mit Exit
    ''' verlassen wird und bricht mit der Fehlermeldung ab, wenn bis zu 1000 Edits gescheitert sind, ansonsten
    ''' nach fehlgeschlagenen Edit-Versuchen einige Sekunden wartet und es erneut versucht.
    ''' </summary>
    ''' <returns>(String) Fehlermeldung oder ""</returns>
    Public Function BPArtikel_Edit() As String
        Dim i As Integer = 0
        Dim ret As String = ""
        For i = 0 To 1000
            Try
                BPArtikel.Edit()
                ret = ""
                Exit For
            Catch ex As Exception
                BPArtikel.Cancel()
                Meldung = "(" & i.ToString & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Artikel zu editieren." & vbNewLine & ex.Message
                Protokoll.WriteErrorEntry("BPArtikel_Edit: " & Meldung)
                If i = 1000 Then
                    ret = Meldung
                    Exit For
                End If
                System.Threading.Thread.Sleep(5000)
            End Try
        Next
        Return ret
    End Function
#End Region

End Module
