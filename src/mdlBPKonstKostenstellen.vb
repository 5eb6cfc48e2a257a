''' <summary>
''' Holds one shared dataset on Kostenstellen with handles for KstNr and Bez.
''' BPKostenstellen_Initialisieren creates it only while "KOSTENSTELLEN" is missing from
''' BPTabelleInitialisiert, moves to the first record and binds the fields in the same step, so
''' later calls return True at once.
''' </summary>
Module mdlBPKonstKostenstellen
  Public BPKostenstellen As BpNT.AutoDataSet
  Public BPKostenstellen_KstNr As BpNT.AutoField = Nothing
  Public BPKostenstellen_Bez As BpNT.AutoField = Nothing

  Public Sub BPKonstKostenstellen_init()
    On Error Resume Next
    BPKostenstellen_KstNr = BPKostenstellen.Fields("KstNr")
    BPKostenstellen_Bez = BPKostenstellen.Fields("Bez")
  End Sub
  ''' <summary>
  ''' Opens Kostenstellen once and binds KstNr and Bez. A field the table lacks leaves its variable
  ''' Nothing.
  ''' </summary>
  Public Function BPKostenstellen_Initialisieren() As Boolean
    If BPTabelleInitialisiert.Contains("KOSTENSTELLEN") Then
      'schon Initialisiert, Zeiger Verbunden
    Else
      Try
        BPKostenstellen = BPapp.DataSetInfos.Item("Kostenstellen").CreateDataSet
      Catch ex As Exception
        Meldung = "Fehler beim Versuch die Tabelle Kostenstellen zu initialisieren." & vbCrLf
        Meldung = Meldung & ex.Message
        Protokoll.WriteEntry("BPKostenstellen_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      BPKostenstellen.First()
      BPKonstKostenstellen_init()
      ' Reached only after a successful create, so a failed attempt leaves the key absent and the
      ' next call retries.
      BPTabelleInitialisiert.Add("KOSTENSTELLEN")
    End If
    Return True
  End Function
End Module
