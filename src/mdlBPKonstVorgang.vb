' Opens the "Vorgang" table through BPapp as two dataset objects, binds its columns to module-wide
' field variables and indexes its Sel columns. BPVorgang_Initialisieren is the entry point: it
' creates the datasets once, guarded by keys in the shared BPTabelleInitialisiert collection, then
' calls BPKonstVorgang_init to bind the fields and BPSelFeldVorgangLaden to rebuild the Sel list.
' The field variables and BPSelFeldVorgang stay Nothing or empty until that call has run.
' BPVorgang_Edit retries putting the current record into edit mode and reports failure as a
' message string instead of an exception.
Imports BpNT

Module mdlBPKonstVorgang

#Region "Tabellen-Objekte"

  ' Objekt unseres Daten-Sets
  Public BPVorgang As AutoDataSet
  ''' <summary>
  ''' Created in BPVorgang_Initialisieren from the same "Vorgang" info as BPVorgang, but as its own
  ''' object, moved to its first record by its own First() call.
  ''' </summary>
  Public BPVorgang2 As AutoDataSet

#End Region

#Region "Sel-Feld-Liste"
  ''' <summary>
  ''' Liste mit den belegten Sel-Feldern
  ''' </summary>
  ''' <remarks></remarks>
  Public BPSelFeldVorgang As New Collections.SortedList

#End Region

#Region "Feld-Objekte"

  ''' <summary>
  ''' Each field stays Nothing until BPKonstVorgang_init runs; after that, a column the dataset
  ''' lacks leaves its variable unchanged.
  ''' </summary>
  Public BPVorgang_BelegNr As AutoField = Nothing
  Public BPVorgang_Art As AutoField = Nothing
  Public BPVorgang_AdrNr As AutoField = Nothing
  Public BPVorgang_AuftrNr As AutoField = Nothing
  Public BPVorgang_Bez As AutoField = Nothing
  Public BPVorgang_SuchBeg As AutoField = Nothing
  Public BPVorgang_GebuchtKz As AutoField = Nothing
  Public BPVorgang_WSHOPID As AutoField = Nothing
  Public BPVorgang_Liefdat As AutoField = Nothing
  Public BPVorgang_Aenddat As AutoField = Nothing
  Public BPVorgang_Dat As AutoField = Nothing

  Public BPVorgang_LiLand As AutoField = Nothing ' P41
  Public BPVorgang_ReLand As AutoField = Nothing ' P43

  Public BPVorgang_LiNa1 As AutoField = Nothing ' P1
  Public BPVorgang_LiNa2 As AutoField = Nothing ' P2
  Public BPVorgang_LiNa3 As AutoField = Nothing ' P3

  Public BPVorgang_ReNa1 As AutoField = Nothing ' P21
  Public BPVorgang_ReNa2 As AutoField = Nothing ' P22
  Public BPVorgang_ReNa3 As AutoField = Nothing ' P23

  Public BPVorgang_ErledigtKZ As AutoField = Nothing


#End Region

#Region "Feld-Objekte Vorbelegen"
  ''' <summary>
  ''' Felder dem Dataset zuordnen
  ''' Hierbei muss das AutoDataset verfügbar sein
  ''' </summary>
  ''' <remarks></remarks>
  Sub BPKonstVorgang_init()

    ' A failed lookup skips to the next assignment, so one missing column, e.g. WSHOPID, does not
    ' stop the remaining fields from binding.
    On Error Resume Next

    BPVorgang_BelegNr = BPVorgang.Fields("BelegNr")
    BPVorgang_Art = BPVorgang.Fields("Art")
    BPVorgang_AdrNr = BPVorgang.Fields("AdrNr")
    BPVorgang_AuftrNr = BPVorgang.Fields("AuftrNr")
    BPVorgang_Bez = BPVorgang.Fields("Bez")
    BPVorgang_SuchBeg = BPVorgang.Fields("SuchBeg")
    BPVorgang_GebuchtKz = BPVorgang.Fields("GebuchtKz")
    BPVorgang_WSHOPID = BPVorgang.Fields("WSHOPID")
    BPVorgang_Liefdat = BPVorgang.Fields("Liefdat")
    BPVorgang_Aenddat = BPVorgang.Fields("Aenddat")
    BPVorgang_Dat = BPVorgang.Fields("Dat")

    BPVorgang_LiLand = BPVorgang.Fields("LiLand")
    BPVorgang_ReLand = BPVorgang.Fields("ReLand")

    BPVorgang_LiNa1 = BPVorgang.Fields("LiNa1")
    BPVorgang_LiNa2 = BPVorgang.Fields("LiNa2")
    BPVorgang_LiNa3 = BPVorgang.Fields("LiNa3")

    BPVorgang_ReNa1 = BPVorgang.Fields("ReNa1")
    BPVorgang_ReNa2 = BPVorgang.Fields("ReNa2")
    BPVorgang_ReNa3 = BPVorgang.Fields("ReNa3")

    BPVorgang_ErledigtKZ = BPVorgang.Fields("ErledigtKz")


  End Sub

#End Region

#Region "Funktionen"
  ''' <summary>
  ''' VORGANG darf öfters initialisiert werden.
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Function BPVorgang_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
    ' wir schauen erstmal nach, ob eine Initialisierung überhaupt notwendig ist
    If BPTabelleInitialisiert.Contains("VORGANG") Then
    Else
      ' Eine neue Initialisierung ist notwendig
      Try
        BPVorgang = CType(BPapp.DataSetInfos.Item("Vorgang"), IAutoDataSetInfo4).CreateDataSet
      Catch ex As Exception
        Meldung = "Fehler beim Versuch die Tabelle Vorgang zu initialisieren." & vbNewLine & ex.Message
        Protokoll.WriteEntry("BPVorgang_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      CType(BPVorgang, IAutoDataSet14).First()
      ' Tabellindex merken
      BPTabelleInitialisiert.Add("VORGANG")

      ' Reached only while "VORGANG" was not yet registered, so BPVorgang2 is created together
      ' with BPVorgang on the first run.
      If BPTabelleInitialisiert.Contains("VORGANG2") Then
      Else
        ' Eine neue Initialisierung ist notwendig
        Try
          BPVorgang2 = CType(BPapp.DataSetInfos.Item("Vorgang"), IAutoDataSetInfo4).CreateDataSet
        Catch ex As Exception
          Meldung = "Fehler beim Versuch die Tabelle Vorgang(2) zu initialisieren." & vbNewLine & ex.Message
          Protokoll.WriteEntry("BPVorgang_Initialisieren: " & Meldung, 999)
          MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
          ' Removing the key makes the next call rebuild BPVorgang as well, so "VORGANG" stays
          ' registered only when both datasets were created.
          BPTabelleInitialisiert.Remove("VORGANG")
          Return False
        End Try
        CType(BPVorgang2, IAutoDataSet14).First()
        ' Tabellindex merken
        BPTabelleInitialisiert.Add("VORGANG2")
      End If

    End If

    ' Field binding runs once per "VORGANG_INIT" key; on later calls, or with MitInit False, only
    ' BelegNr is fetched again, and a failure there is ignored.
    If MitInit And Not BPTabelleInitialisiert.Contains("VORGANG_INIT") Then
      BPKonstVorgang_init()
      BPTabelleInitialisiert.Add("VORGANG_INIT")
    Else
      Try
        BPVorgang_BelegNr = CType(BPVorgang, IAutoDataSet14).Fields("BelegNr")
      Catch ex As Exception

      End Try
    End If

    ' SelObjekt füllen
    BPSelFeldVorgangLaden()

    Return True
  End Function

  ''' <summary>
  ''' Runs on every initialisation call, clearing and refilling BPSelFeldVorgang from the fields of
  ''' BPVorgang whose names begin with SEL in any letter case.
  ''' </summary>
  Sub BPSelFeldVorgangLaden()
    Dim SelNr As Integer
    BPSelFeldVorgang.Clear()
    For Each Feld As AutoField In CType(BPVorgang, IAutoDataSet14).Fields
      Try
        If Feld.Name.ToUpper.StartsWith("SEL") Then
          ' Fields whose type reads as the access-denied text, compared in lower case, are left
          ' out.
          If Not Feld.FieldType.ToLower = "(zugriff verwährt!)" Then
            ' The key is the number after the three-letter prefix: "Sel12" gives 12, while a name
            ' with no leading digits after the prefix gives 0.
            SelNr = Val(Mid(Feld.Name, 4))
            BPSelFeld.Fieldinfo = Feld.Info
            BPSelFeld.SelNumber = Mid(Feld.Name, 4)
            BPSelFeld.Fieldtype = Feld.FieldType
            Try
              ' A second field with the same number throws here and is skipped, so the first one
              ' found stays in the list.
              BPSelFeldVorgang.Add(SelNr, BPSelFeld)
            Catch ex As Exception

            End Try

          End If
        End If
      Catch ex As Exception

      End Try
    Next
  End Sub

  ''' <summary>
  ''' Einzelne Vorgang editieren
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Function BPVorgang_Edit() As String
    Dim Cnt As Integer = 0
    Dim Antwort As String = ""
    ' Up to 1001 attempts (Cnt 0 to 1000) with a 5-second pause after each failure but the last,
    ' so a lasting failure blocks the caller for about 1000 × 5 s ≈ 83 minutes.
    For Cnt = 0 To 1000
      Try
        CType(BPVorgang, IAutoDataSet14).Edit()
        Antwort = ""
        Exit For
      Catch ex As Exception
        ' Cancel drops the failed edit state before the next attempt.
        CType(BPVorgang, IAutoDataSet14).Cancel()
        Meldung = "(" & Cnt.ToString & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Vorgang zu editieren." & vbNewLine & ex.Message
        Protokoll.WriteErrorEntry("BPVorgang_Edit: " & Meldung)
        If Cnt = 1000 Then
          Antwort = Meldung
          Exit For
        End If
        Threading.Thread.Sleep(5000)
        Continue For
      End Try
    Next
    ' An empty string means the record is in edit mode; otherwise this is the message of the last
    ' failed attempt.
    Return Antwort
  End Function

  ''' <summary>
  ''' Einzelne Vorgänge anlegen
  ''' </summary>
  ''' <remarks></remarks>
  Sub BPVorgang_Anlegen_Beispiel()
  End Sub

#End Region


End Module
