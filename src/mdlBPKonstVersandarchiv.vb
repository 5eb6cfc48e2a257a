Imports BpNT

''' <summary>
''' Holds the shipping archive dataset and its bound field variables as shared module state.
''' </summary>
Module mdlBPKonstVersandarchiv

#Region "Tabellen-Objekte"

  ' Objekt unseres Daten-Sets
  Public BPVersandArchiv As AutoDataSet

#End Region

#Region "Feld-Objekte"

  Public BPVersandarchiv_BelegNr As AutoField = Nothing
  Public BPVersandarchiv_PktNr As AutoField = Nothing
  Public BPVersandarchiv_VsdArtInfo As AutoField = Nothing
  Public BPVersandarchiv_Dat As AutoField = Nothing

#End Region

#Region "Feld-Objekte Vorbelegen"
  ''' <summary>
  ''' Felder dem Dataset zuordnen
  ''' Hierbei muss das AutoDataset verfügbar sein
  ''' </summary>
  ''' <remarks></remarks>
  Sub BPKonstVersandarchiv_init()

    ' A field that cannot be read leaves its variable unchanged, which is Nothing on the first
    ' run, and the other fields are still bound.
    On Error Resume Next

    BPVersandarchiv_BelegNr = BPVersandArchiv.Fields("BelegNr")
    BPVersandarchiv_PktNr = BPVersandArchiv.Fields("PktNr")
    BPVersandarchiv_VsdArtInfo = BPVersandArchiv.Fields("VsdArtInfo")
    BPVersandarchiv_Dat = BPVersandArchiv.Fields("Dat")

  End Sub

#End Region

#Region "Funktionen"
  ''' <summary>
  ''' Nur einmal aufrufen und Felder verfügbar machen
  ''' Vorsicht mit Neuen Feldern!
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Function BPVersandArchiv_Initialisieren(Optional ByVal Mitinit As Boolean = True) As Boolean
    ' wir schauen erstmal nach, ob eine Initialisierung überhaupt notwendig ist
    If BPTabelleInitialisiert.Contains("VERSANDARCHIV") Then
    Else
      ' Eine neue Initialisierung ist notwendig
      Try
        BPVersandArchiv = CType(BPapp.DataSetInfos.Item("Versandarchiv"), IAutoDataSetInfo4).CreateDataSet
      Catch ex As Exception
        Meldung = "Fehler beim Versuch die Tabelle VersandArchiv zu initialisieren." & vbNewLine & ex.Message
        Protokoll.WriteEntry("BPVersandArchiv_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      ' Moves to the first record so the new dataset has a current record.
      CType(BPVersandArchiv, IAutoDataSet14).First()
      ' Tabellindex merken
      BPTabelleInitialisiert.Add("VERSANDARCHIV")
    End If

    ' Fields are bound once per session. Later calls, or calls with Mitinit False, rebind only
    ' BelegNr, and a failure there is ignored.
    If Mitinit And Not BPTabelleInitialisiert.Contains("VERSANDARCHIV_INIT") Then
      BPKonstVersandarchiv_init()
      BPTabelleInitialisiert.Add("VERSANDARCHIV_INIT")
    Else
      Try
        BPVersandarchiv_BelegNr = CType(BPVersandArchiv, IAutoDataSet14).Fields("BelegNr")
      Catch ex As Exception

      End Try
    End If
    Return True
  End Function

#End Region


End Module
