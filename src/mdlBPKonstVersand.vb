Imports BpNT

''' <summary>
''' Holds the shipping dataset and its one bound field variable as shared module state.
''' </summary>
Module mdlBPKonstVersand

#Region "Tabellen-Objekte"

  ' Objekt unseres Daten-Sets
  Public BPVersand As AutoDataSet

#End Region

#Region "Feld-Objekte"

  Public BPVersand_BelegNr As AutoField = Nothing

#End Region

#Region "Feld-Objekte Vorbelegen"
  ''' <summary>
  ''' Felder dem Dataset zuordnen
  ''' Hierbei muss das AutoDataset verfügbar sein
  ''' </summary>
  ''' <remarks></remarks>
  Sub BPKonstVersand_init()

    ' If BelegNr cannot be read, BPVersand_BelegNr is left unchanged, which is Nothing on the
    ' first run.
    On Error Resume Next

    BPVersand_BelegNr = BPVersand.Fields("BelegNr")


  End Sub

#End Region

#Region "Funktionen"
  ''' <summary>
  ''' Nur einmal aufrufen und Felder verfügbar machen
  ''' Vorsicht mit Neuen Feldern!
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Function BPVersand_Initialisieren(Optional ByVal Mitinit As Boolean = True) As Boolean
    ' wir schauen erstmal nach, ob eine Initialisierung überhaupt notwendig ist
    If BPTabelleInitialisiert.Contains("VERSAND") Then
    Else
      ' Eine neue Initialisierung ist notwendig
      Try
        BPVersand = CType(BPapp.DataSetInfos.Item("Versand"), IAutoDataSetInfo4).CreateDataSet
      Catch ex As Exception
        Meldung = "Fehler beim Versuch die Tabelle Versand zu initialisieren." & vbNewLine & ex.Message
        Protokoll.WriteEntry("BPVersand_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      CType(BPVersand, IAutoDataSet14).First()
      ' Tabellindex merken
      BPTabelleInitialisiert.Add("VERSAND")
    End If

    ' There is no else branch here. With Mitinit False, BPVersand_BelegNr is not bound and stays
    ' Nothing until a call with Mitinit True.
    If Mitinit And Not BPTabelleInitialisiert.Contains("VERSAND_INIT") Then
      ' Den Kopfdaten Konstanten die Datenfelder zuordnen
      BPKonstVersand_init()
      BPTabelleInitialisiert.Add("VERSAND_INIT")
    End If
    Return True
  End Function

#End Region


End Module
