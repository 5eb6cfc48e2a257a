''' <summary>
''' Opens the shared "KontakteArchiv" data set once, using the same key-based guard as the other
''' tables; its binding routine has no fields to bind.
''' </summary>
Module mdlBPKonstKontakteArchiv
  Public BPKontakteArchiv As BpNT.AutoDataSet
  Public Sub BPKonstKontakteArchiv_init()
    On Error Resume Next
  End Sub
  ''' <summary>
  ''' MitInit defaults to False here, unlike the History and Dokumente routines. Since the init
  ''' routine is empty, passing True only records the "KONTAKTEARCHIV_INIT" key.
  ''' </summary>
  Public Function BPKontakteArchiv_Initialisieren(Optional ByVal MitInit As Boolean = False) As Boolean
    If BPTabelleInitialisiert.Contains("KONTAKTEARCHIV") Then
      'schon Initialisiert, Zeiger Verbunden
    Else
      Try
        BPKontakteArchiv = BPapp.DataSetInfos.Item("KontakteArchiv").CreateDataSet
      Catch ex As Exception
        Meldung = "Fehler beim Versuch die Tabelle KontakteArchiv zu initialisieren." & vbCrLf
        Meldung = Meldung & ex.Message
        Protokoll.WriteEntry("BPKontakteArchiv_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      BPKontakteArchiv.First()
      BPTabelleInitialisiert.Add("KONTAKTEARCHIV")
    End If
    If MitInit _
    And Not BPTabelleInitialisiert.Contains("KONTAKTEARCHIV_INIT") Then
      BPKonstKontakteArchiv_init()
      BPTabelleInitialisiert.Add("KONTAKTEARCHIV_INIT")
    End If
    Return True
  End Function


End Module
