Imports BpNT

''' <summary>
''' Holds the postal code dataset and its bound field variables as shared module state.
''' </summary>
Module mdlBPKonstPostleitzahlen

#Region "Tabellen-Objekte"

  ' Objekt unseres Daten-Sets
  Public BPPostleitzahlen As AutoDataSet

#End Region

#Region "Feld-Objekte"
  Public BPPostleitzahlen_Land As AutoField = Nothing
  Public BPPostleitzahlen_PLZ As AutoField = Nothing
  Public BPPostleitzahlen_Ort As AutoField = Nothing
  Public BPPostleitzahlen_Vw As AutoField = Nothing

#End Region

#Region "Feld-Objekte Vorbelegen"
  ''' <summary>
  ''' Felder dem Dataset zuordnen
  ''' Hierbei muss das AutoDataset verfügbar sein
  ''' </summary>
  ''' <remarks></remarks>
  Sub BPKonstPostleitzahlen_init()

    ' A field that cannot be read leaves its variable unchanged, which is Nothing on the first
    ' run, and the other fields are still bound.
    On Error Resume Next

    BPPostleitzahlen_Land = BPPostleitzahlen.Fields("Land")
    BPPostleitzahlen_PLZ = BPPostleitzahlen.Fields("PLZ")
    BPPostleitzahlen_Ort = BPPostleitzahlen.Fields("Ort")
    BPPostleitzahlen_Vw = BPPostleitzahlen.Fields("Vw")

  End Sub

#End Region

#Region "Funktionen"
  ''' <summary>
  ''' Nur einmal aufrufen und Felder verfügbar machen
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Function BPPostleitzahlen_Initialisieren() As Boolean
    ' wir schauen erstmal nach, ob eine Initialisierung überhaupt notwendig ist
    If BPTabelleInitialisiert.Contains("POSTLEITZAHLEN") Then
    Else
      ' Eine neue Initialisierung ist notwendig
      Try
        BPPostleitzahlen = CType(BPapp.DataSetInfos.Item("Postleitzahlen"), IAutoDataSetInfo4).CreateDataSet
      Catch ex As Exception
        Meldung = "Fehler beim Versuch die Tabelle Postleitzahlen zu initialisieren." & vbNewLine & ex.Message
        Protokoll.WriteEntry("BPPostleitzahlen_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      ' Unlike the other tables, this one has no MitInit switch. Fields are bound only in the call
      ' that opens the table.
      CType(BPPostleitzahlen, IAutoDataSet14).First()
      ' Den Kopfdaten Konstanten die Datenfelder zuordnen
      BPKonstPostleitzahlen_init()
      ' Tabellindex merken
      BPTabelleInitialisiert.Add("POSTLEITZAHLEN")
    End If
    ' Also returns True when the table was already open and nothing was done.
    Return True
  End Function


#End Region


End Module
