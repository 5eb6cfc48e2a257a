' Binds the Lager table to a shared AutoDataSet and caches its columns as module-level AutoField
' variables, so other code reads and writes stock records through these variables instead of by
' name. BPLager_Initialisieren must run first: it creates the dataset once, guarded by flags in
' the shared BPTabelleInitialisiert list, and binds the fields. BPGetMengeInKundenLagern then
' walks one article's records through those bound fields.
Imports BpNT
Module mdlBPKonstLager
    Public BPLager As AutoDataSet  ' Lager
    Public BPLager_ArtNR As AutoField = Nothing
    Public BPLager_LagNR As AutoField = Nothing
    Public BPLager_Bez As AutoField = Nothing
    Public BPLager_AdrNr As AutoField = Nothing
    Public BPLager_Pos As AutoField = Nothing
    Public BPLager_StdKz As AutoField = Nothing
    Public BPLager_PLZ As AutoField = Nothing
    Public BPLager_ort As AutoField = Nothing
    Public BPLager_Land As AutoField = Nothing
    Public BPLager_StammLagKz As AutoField = Nothing
    Public BPLager_LagBuchKz As AutoField = Nothing
    Public BPLager_Str As AutoField = Nothing
    Public BPLager_SNrVerwKz As AutoField = Nothing
    Public BPLager_NichtInGMgeKz As AutoField = Nothing
    Public BPLager_Mge As AutoField = Nothing
    Public BPLager_MinMge As AutoField = Nothing

#Region "Konstanten Lager"
    Public Sub BPKonstLager_init()
        ' With On Error Resume Next a missing column does not stop the routine; that assignment is
        ' skipped, the variable keeps its previous value (Nothing on the first run), and the later
        ' fields are still bound.
        On Error Resume Next
        BPLager_ArtNR = BPLager.Fields("ArtNr")
        BPLager_LagNR = BPLager.Fields("LagNr")
        BPLager_Bez = BPLager.Fields("Bez")
        BPLager_AdrNr = BPLager.Fields("AdrNR")
        BPLager_Pos = BPLager.Fields("Pos")
        BPLager_StdKz = BPLager.Fields("StdKz")
        BPLager_PLZ = BPLager.Fields("PLZ")
        BPLager_ort = BPLager.Fields("ort")
        BPLager_Land = BPLager.Fields("Land")
        BPLager_StammLagKz = BPLager.Fields("StammLagKz")
        BPLager_LagBuchKz = BPLager.Fields("LagBuchKz")
        BPLager_Str = BPLager.Fields("Str")
        BPLager_SNrVerwKz = BPLager.Fields("SNrVerwKz")
        BPLager_NichtInGMgeKz = BPLager.Fields("NichtInGMgeKz")
        BPLager_Mge = BPLager.Fields("Mge")
        BPLager_MinMge = BPLager.Fields("MinMge")
    End Sub

    Public Function BPLager_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If Not BPTabelleInitialisiert.Contains("LAGER") Then
            Try
                BPLager = BPapp.DataSetInfos("Lager").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Lager zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPLager_Initialisieren: " & Meldung, ProtokollEventID.BPSpezifisch)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPLager.First()
            BPTabelleInitialisiert.Add("LAGER")
        End If
        ' The full binding runs only on the first call with MitInit True; every other call,
        ' including a repeat after binding or MitInit False, takes the Else branch.
        If MitInit And Not BPTabelleInitialisiert.Contains("LAGER_INIT") Then
            BPKonstLager_init()
            BPTabelleInitialisiert.Add("LAGER_INIT")
        Else
            ' Only ArtNr and LagNr are re-read here, each in its own Try so one failure leaves the
            ' other bound; all other fields keep their earlier binding.
            Try
                BPLager_ArtNR = BPLager.Fields("ArtNr")
            Catch ex As Exception
            End Try
            Try
                BPLager_LagNR = BPLager.Fields("LagNr")
            Catch ex As Exception
            End Try
        End If
        Return True
    End Function


    ''' <summary>
    ''' Umschließt BPLager.Edit in einer Schleife, die bei erfolgreichem Edit mit Exit
    ''' verlassen wird und bricht mit der Fehlermeldung ab, wenn bis zu 1000 Edits gescheitert sind, ansonsten 
    ''' nach fehlgeschlagenen Edit-Versuchen einige Sekunden wartet und es erneut versucht. 
    ''' </summary>
    ''' <returns>(String) Fehlermeldung oder ""</returns>
    Public Function BPLager_Edit() As String
        Dim i As Integer = 0
        Dim ret As String = ""
        ' Indexes 0 to 1000 give up to 1001 Edit attempts with a 5000 ms pause after each of the
        ' first 1000 failures, so a lasting lock can block the caller for about 83 minutes.
        For i = 0 To 1000
            Try
                BPLager.Edit()
                ret = ""
                Exit For
            Catch ex As Exception
                BPLager.Cancel()
                Meldung = "(" & i.ToString & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Lager zu editieren." & vbNewLine & ex.Message
                Protokoll.WriteErrorEntry("BPLager_Edit: " & Meldung)
                ' Only the last attempt's message, prefixed "(1000)", becomes the result; an empty
                ' result means Edit succeeded.
                If i = 1000 Then
                    ret = Meldung
                    Exit For
                End If
                System.Threading.Thread.Sleep(5000)
            End Try
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Lagermenge in den im Lager eingetragenen Kundenlagern suchen
    ''' </summary>
    Public Function BPGetMengeInKundenLagern(ByVal BPArtnr As String) As Double
        Dim KLagerMenge As Double = 0.0
        Dim LagerCount As Integer = 0
        Dim KLagerCount As Integer = 0
        ' Limiting the key to one field makes GotoKey search by article number alone; BPLager_Mge
        ' is bound only by BPKonstLager_init, so initialisation with MitInit True must come first.
        BPLager.Indices("ArtNrLagNr").Select()
        BPLager.EditKey()
        BPLager.KeyFieldCount = 1
        BPLager_ArtNR.AsString = BPArtnr
        If BPLager.GotoKey Then
            Do While BPLager_ArtNR.Text = BPArtnr And Not BPLager.Eof
                ' A location counts as customer stock when its number starts with "KD" in any
                ' case; records KD01 with 5, kd02 with 3 and HL with 10 give LagerCount 3,
                ' KLagerCount 2 and a result of 8.
                If StringNOTDBNull(BPLager_LagNR.Text, "").ToUpper.StartsWith("KD") Then
                    KLagerMenge += DoubleNOTDBNull(BPLager_Mge.Value, 0)
                    KLagerCount += 1
                End If
                LagerCount += 1
                BPLager.Next()
            Loop
        End If
        Protokoll.WriteEntry("BPMengeinKundenLagern: Artikel: " & BPArtnr & ",  Anzahl Lager: " & LagerCount & ", davon Kundenlager: " & KLagerCount & ", Kundenlagermenge: " & KLagerMenge, ProtokollEventID.BPSpezifisch)
        Return DoubleNOTDBNull(KLagerMenge, 0)
    End Function
#End Region

End Module
