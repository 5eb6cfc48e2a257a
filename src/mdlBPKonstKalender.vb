''' <summary>
''' Opens the shared "Kalender" data set and binds four of its fields. It also adds calendar entries
''' without duplicates by searching the KuInfo index first. BPKalender_Initialisieren must run
''' before BPKalender_Eintrag.
''' </summary>
Module mdlBPKonstKalender

  Public BPKalender As BpNT.AutoDataSet
  Public BPKalender_KuInfo As BpNT.AutoField = Nothing
  Public BPKalender_startdat As BpNT.AutoField = Nothing
  Public BPKalender_GanzTagKz As BpNT.AutoField = Nothing
  Public BPKalender_EndDat As BpNT.AutoField = Nothing

  Public Sub BPKonstKalender_init()
    On Error Resume Next
    BPKalender_KuInfo = BPKalender.Fields("KuInfo")
    BPKalender_startdat = BPKalender.Fields("startdat")
    BPKalender_GanzTagKz = BPKalender.Fields("GanzTagKz")
    BPKalender_EndDat = BPKalender.Fields("EndDat")
  End Sub
  Public Function BPKalender_Initialisieren() As Boolean
    If BPTabelleInitialisiert.Contains("KALENDER") Then
      'schon Initialisiert, Zeiger Verbunden
    Else
      Try
        BPKalender = BPapp.DataSetInfos.Item("Kalender").CreateDataSet
      Catch ex As Exception
        Meldung = "Fehler beim Versuch die Tabelle Kalender zu initialisieren." & vbCrLf
        Meldung = Meldung & ex.Message
        Protokoll.WriteEntry("BPKalender_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      BPKalender.First()
      BPKonstKalender_init()
      BPTabelleInitialisiert.Add("KALENDER")
    End If
    Return True
  End Function
  ''' <summary>
  ''' Adds a calendar entry unless one with the same KuInfo, start, end and all-day flag exists.
  ''' Returns False when such an entry is found or none could be appended.
  ''' </summary>
  Public Function BPKalender_Eintrag(ByVal KuInfo As String, ByVal Startdat As DateTime, ByVal EndDat As DateTime, Optional ByVal GanzTagKz As Boolean = True) As Boolean
    Dim VorhandenKz As Boolean = False
    BPKalender_Eintrag = True

    ' The range start and end are both set to KuInfo, so the range covers only records with
    ' exactly that value.
    BPKalender.Indices("KuInfo").Select()
    BPKalender.SetRangeStart()
    BPKalender_KuInfo.AsString = KuInfo
    BPKalender.SetRangeEnd()
    BPKalender_KuInfo.AsString = KuInfo
    BPKalender.ApplyRange()
    If BPKalender.RecordCount > 0 Then
      ' The scan stops at the first record that matches start, end and all-day flag.
      While Not BPKalender.Eof And Not VorhandenKz
        If BPKalender_startdat.AsDateTime = Startdat _
        And BPKalender_EndDat.AsDateTime = EndDat _
        AndAlso BPKalender_GanzTagKz.AsBoolean = GanzTagKz Then
          VorhandenKz = True
        End If
        BPKalender.Next()
      End While
    End If
    If Not VorhandenKz Then
      ' If Append fails, the function waits 5 seconds and tries once more. If the second attempt
      ' also fails, the range is cleared and the function returns False without adding a record.
      Try
        BPKalender.Append()
      Catch ex As Exception
        BPKalender.Cancel()
        meldung = "Es gab einen Fehler beim Versuch einen Datensatz an die Tabelle Kalender zu hängen." & ex.Message
        Protokoll.WriteErrorEntry("BPKalender_Eintrag: " & meldung)
        Threading.Thread.Sleep(5000)
        Try
          BPKalender.Append()
        Catch ex1 As Exception
          BPKalender.Cancel()
          meldung = "Es gab auch beim zweiten Versuch einen Fehler beim Versuch einen Datensatz an die Tabelle Kalender zu hängen." & ex1.Message
          Protokoll.WriteErrorEntry("BPKalender_Eintrag: " & meldung)
          BPKalender.CancelRange()
          Return False
        End Try
      End Try
      BPKalender.AutoSetSatzDatum = True
      BPKalender_KuInfo.Text = KuInfo
      BPKalender_startdat.AsDateTime = Startdat
      BPKalender_EndDat.AsDateTime = EndDat
      BPKalender_GanzTagKz.AsBoolean = GanzTagKz
      BPKalender.Post()
      BPKalender_Eintrag = True
    Else
      BPKalender_Eintrag = False
    End If
    ' Clearing the range here lets later users of BPKalender see the whole table again, whether a
    ' record was added or not.
    BPKalender.CancelRange()
  End Function
End Module
