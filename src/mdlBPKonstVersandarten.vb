Imports BpNT

''' <summary>
''' Holds the shipping type dataset and its bound field variables as shared module state.
''' </summary>
Module mdlBPKonstVersandarten

#Region "Tabellen-Objekte"

  ' Objekt unseres Daten-Sets
  Public BPVersandarten As AutoDataSet

#End Region

#Region "Feld-Objekte"

  Public BPVersandarten_Nr As AutoField = Nothing
  Public BPVersandarten_VsdArt As AutoField = Nothing
  Public BPVersandarten_Bez As AutoField = Nothing

#End Region

#Region "Feld-Objekte Vorbelegen"
  ''' <summary>
  ''' Felder dem Dataset zuordnen
  ''' Hierbei muss das AutoDataset verfügbar sein
  ''' </summary>
  ''' <remarks></remarks>
  Sub BPKonstVersandarten_init()

    ' A field that cannot be read leaves its variable unchanged, which is Nothing on the first
    ' run, and the other fields are still bound.
    On Error Resume Next

    BPVersandarten_Nr = BPVersandarten.Fields("Nr")
    BPVersandarten_VsdArt = BPVersandarten.Fields("VsdArt")
    BPVersandarten_Bez = BPVersandarten.Fields("Bez")

  End Sub

#End Region


#Region "Funktionen"
  ''' <summary>
  ''' Nur einmal aufrufen und Felder verfügbar machen
  ''' Vorsicht mit Neuen Feldern!
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Function BPVersandarten_Initialisieren(Optional ByVal mitinit As Boolean = True) As Boolean

    ' wir schauen erstmal nach, ob eine Initialisierung überhaupt notwendig ist
    If BPTabelleInitialisiert.Contains("VERSANDARTEN") Then
    Else
      ' Eine neue Initialisierung ist notwendig
      Try
        BPVersandarten = CType(BPapp.DataSetInfos.Item("Versandarten"), IAutoDataSetInfo4).CreateDataSet
      Catch ex As Exception
        Meldung = "Fehler beim Versuch die Tabelle Versandarten zu initialisieren." & vbNewLine & ex.Message
        Protokoll.WriteEntry("BPVersandarten_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      CType(BPVersandarten, IAutoDataSet14).First()
      ' Tabellindex merken
      BPTabelleInitialisiert.Add("VERSANDARTEN")
    End If

    ' There is no else branch here. With mitinit False the field variables are not touched, so
    ' they stay Nothing until a call with mitinit True.
    If mitinit And Not BPTabelleInitialisiert.Contains("VERSANDARTEN_INIT") Then
      ' Den Kopfdaten Konstanten die Datenfelder zuordnen
      BPKonstVersandarten_init()
      BPTabelleInitialisiert.Add("VERSANDARTEN_INIT")
    End If

    Return True
  End Function

#End Region

End Module
