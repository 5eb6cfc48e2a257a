''' <summary>
''' Opens the shared "History" data set and binds seven of its fields to module variables. Opening
''' and binding are tracked under separate keys, so binding can happen on a later call.
''' </summary>
Module mdlBPKonstHistory
  Public BPHistory As BpNT.AutoDataSet
  Public BPHistory_AdrNr As BpNT.AutoField = Nothing
  Public BPHistory_ArtNr As BpNT.AutoField = Nothing
  Public BPHistory_Dat As BpNT.AutoField = Nothing
  Public BPHistory_Belegnr As BpNT.AutoField = Nothing
  Public BPHistory_EPreisNT As BpNT.AutoField = Nothing
  Public BPHistory_GPreisNT As BpNT.AutoField = Nothing
  Public BPHistory_BuchMge As BpNT.AutoField = Nothing

  Public Sub BPKonstHistory_init()
    ' A missing field leaves its variable unchanged, and the other lookups continue.
    On Error Resume Next
    BPHistory_AdrNr = BPHistory.Fields("AdrNr")
    BPHistory_ArtNr = BPHistory.Fields("ArtNr")
    BPHistory_Dat = BPHistory.Fields("Dat")
    BPHistory_Belegnr = BPHistory.Fields("Belegnr")
    BPHistory_EPreisNT = BPHistory.Fields("EPreisNT")
    BPHistory_GPreisNT = BPHistory.Fields("GPreisNT")
    BPHistory_BuchMge = BPHistory.Fields("BuchMge")
  End Sub
  ''' <summary>
  ''' If the first call passes MitInit False, the field variables stay unbound until some later call
  ''' passes True. Returns False only when the data set cannot be created.
  ''' </summary>
  Public Function BPHistory_initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
    If BPTabelleInitialisiert.Contains("HISTORY") Then
      'schon Initialisiert, Zeiger Verbunden
    Else
      Try
        BPHistory = BPapp.DataSetInfos.Item("History").CreateDataSet
      Catch ex As Exception
        Meldung = "Fehler beim Versuch die Tabelle History zu initialisieren." & vbCrLf
        Meldung = Meldung & ex.Message
        Protokoll.WriteEntry("BPHistory_initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      BPHistory.First()
      BPTabelleInitialisiert.Add("HISTORY")
    End If
    If MitInit _
    And Not BPTabelleInitialisiert.Contains("HISTORY_INIT") Then
      BPKonstHistory_init()
      BPTabelleInitialisiert.Add("HISTORY_INIT")
    End If

    Return True
  End Function

End Module
