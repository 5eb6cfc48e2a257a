Imports BpNT

''' <summary>
''' Holds the SEPA mandate dataset. This module binds no field variables.
''' </summary>
Module mdlBPSepaMandate
#Region "Tabellen-Objekte"

  ' Objekt unseres Daten-Sets
  Public BPSepaMandate As AutoDataSet

#End Region

#Region "Feld-Objekte"

#End Region

#Region "Feld-Objekte Vorbelegen"
  ''' <summary>
  ''' Nur einmal aufrufen und Felder verfügbar machen
  ''' Vorsicht mit Neuen Feldern!
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Function BPSepaMandate_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
    ' wir schauen erstmal nach, ob eine Initialisierung überhaupt notwendig ist
    If BPTabelleInitialisiert.Contains("SEPAMANDATE") Then
    Else
      ' Eine neue Initialisierung ist notwendig
      Try
        BPSepaMandate = CType(BPapp.DataSetInfos.Item("SepaMandate"), IAutoDataSetInfo4).CreateDataSet
      Catch ex As Exception
        Meldung = "Fehler beim Versuch die Tabelle SepaMandate zu initialisieren." & vbNewLine & ex.Message
        Protokoll.WriteEntry("BPSepaMandate_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      ' Tabellindex merken
      BPTabelleInitialisiert.Add("SEPAMANDATE")
      CType(BPSepaMandate, IAutoDataSet14).First()
    End If

    Return True
  End Function

  ''' <summary>
  ''' Einzelnen Mandatssatz editieren
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Function BPSepaMandate_Edit() As String
    Dim Cnt As Integer = 0
    Dim Antwort As String = ""
    ' Up to 1001 attempts with 5 seconds between them, so in the worst case it waits about 83
    ' minutes before giving up.
    For Cnt = 0 To 1000
      Try
        CType(BPSepaMandate, IAutoDataSet14).Edit()
        Antwort = ""
        Exit For
      Catch ex As Exception
        ' Cancel clears the failed edit before the next attempt.
        CType(BPSepaMandate, IAutoDataSet14).Cancel()
        Meldung = "(" & Cnt.ToString & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle SepaMandate zu editieren." & vbNewLine & ex.Message
        Protokoll.WriteErrorEntry("BPSepaMandate_Edit: " & Meldung)
        If Cnt = 1000 Then
          Antwort = Meldung
          Exit For
        End If
        Threading.Thread.Sleep(5000)
        Continue For
      End Try
    Next
    ' An empty string means the record is now in edit mode. Otherwise this is the message from the
    ' last failed attempt.
    Return Antwort
  End Function
#End Region

End Module
