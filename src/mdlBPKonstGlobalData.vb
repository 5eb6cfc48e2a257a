''' <summary>
''' Creates the shared "Globaldata" data set once and positions it on its first record; the "Lae"
''' table in the next file is read from it.
''' </summary>
Module mdlBPKonstGlobalData

  Public BPGlobaldata As BpNT.AutoDataSet

  Public Sub BPGlobalData_init()
    On Error Resume Next
  End Sub

  ''' <summary>
  ''' Returns False and shows a critical message only when creating the data set fails. A repeat
  ''' call after success returns True at once.
  ''' </summary>
  Public Function BPGlobalData_Initialisieren() As Boolean
    If BPTabelleInitialisiert.Contains("GLOBALDATA") Then
      'schon Initialisiert, Zeiger Verbunden
    Else
      Try
        BPGlobaldata = BPapp.DataSetInfos.Item("Globaldata").CreateDataSet
      Catch ex As Exception
        Meldung = "Fehler beim Versuch die Tabelle Globaldata zu initialisieren." & vbCrLf
        Meldung = Meldung & ex.Message
        Protokoll.WriteEntry("BPGlobalData_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      BPGlobaldata.First()
      BPGlobalData_init()
      BPTabelleInitialisiert.Add("GLOBALDATA")
    End If
    Return True
  End Function

End Module
