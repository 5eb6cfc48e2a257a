''' <summary>
''' Opens the numbered free tables "FreieTabelle001" to "FreieTabelle020" into a shared array and
''' records which ones could be opened. It also retries record editing on a chosen table until the
''' edit succeeds or the retry limit is reached.
''' </summary>
Module mdlBPKonstFreieTabelle

  Public BPFreieTabelle(22) As BpNT.AutoDataSet
  Public BPFreieTabelle_freigeschaltet(22) As Boolean
  Public Function BPFreieTabelle_Initialisieren() As Boolean
    Dim Tabellennummer As Integer = 0
    Dim Tabellennummer3 As String = ""
    ' Only slots 1 to 20 are filled, even though the arrays go up to index 22.
    For Tabellennummer = 1 To 20
      Tabellennummer3 = Format(Tabellennummer, "000")
      If BPTabelleInitialisiert.Contains("FREIETABELLE" & Tabellennummer3) Then
      Else
        BPFreieTabelle(Tabellennummer) = Nothing
        Try
          ' If creating the table fails, the slot stays Nothing and is flagged as not enabled. Its
          ' key is not added, so the next call tries again.
          BPFreieTabelle(Tabellennummer) = BPapp.DataSetInfos.Item("FreieTabelle" & Tabellennummer3).CreateDataSet
          BPFreieTabelle_freigeschaltet(Tabellennummer) = True
          BPFreieTabelle(Tabellennummer).First()
          BPTabelleInitialisiert.Add("FREIETABELLE" & Tabellennummer3)
        Catch ex As Exception
          BPFreieTabelle_freigeschaltet(Tabellennummer) = False
        End Try
      End If
    Next
    Return True
  End Function

  Public Function BPFreieTabelle_Edit(ByVal Tabelle As Integer) As String
    Dim I As Integer = 0
    Dim Ergebnis As String = ""
    ' Tries Edit up to 1001 times with a 5-second pause after each failure. The result is "" on
    ' success and the last error message after the final attempt, which exits without pausing.
    For I = 0 To 1000
      Try
        BPFreieTabelle(Tabelle).Edit()
        Ergebnis = ""
      Catch ex As Exception
        BPFreieTabelle(Tabelle).Cancel()
        Meldung = "(" & I.ToString & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle FreieTabelle" & Format(Tabelle, "000") & " zu editieren." & vbCrLf
        Meldung = Meldung & ex.Message
        Protokoll.WriteErrorEntry("BPFreieTabelle_Edit: " & Meldung)
        If I = 1000 Then
          Ergebnis = Meldung
          Exit For
        End If
        Threading.Thread.Sleep(5000)
        Continue For
      End Try
      Exit For
    Next
    Return Ergebnis
  End Function

End Module
