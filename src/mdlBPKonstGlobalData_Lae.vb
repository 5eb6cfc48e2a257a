''' <summary>
''' Opens the "Lae" table nested under Globaldata, binds three of its fields and maps an ISO country
''' code to a country number through the table's LandISOKennz index.
''' </summary>
Module mdlBPKonstGlobalData_Lae

  Public BPGlobalData_Lae As BpNT.AutoDataSet
  Public BPGlobalData_Lae_LandNr As BpNT.AutoField = Nothing
  Public BPGlobalData_Lae_LandISOKennz As BpNT.AutoField = Nothing
  Public BPGlobalData_Lae_EUkz As BpNT.AutoField = Nothing

  Public Sub BPKonstGlobalData_Lae_init()
    On Error Resume Next
    BPGlobalData_Lae_LandISOKennz = BPGlobalData_Lae.Fields("LandISOKennz")
    BPGlobalData_Lae_LandNr = BPGlobalData_Lae.Fields("LandNr")
    BPGlobalData_Lae_EUkz = BPGlobalData_Lae.Fields("EUKz")
  End Sub
  Public Function BPGlobalData_Lae_Initialisieren() As Boolean
    If BPTabelleInitialisiert.Contains("GLOBALDATA_LAE") Then
      'schon Initialisiert, Zeiger Verbunden
    Else
      Try
        ' BPGlobaldata must already be set by BPGlobalData_Initialisieren. Otherwise this access
        ' fails, a message is shown and the function returns False.
        BPGlobalData_Lae = BPGlobaldata.NestedDataSets("Lae")
      Catch ex As Exception
        Meldung = "Fehler beim Versuch die Tabelle Lae zu initialisieren." & vbCrLf
        Meldung = Meldung & ex.Message
        Protokoll.WriteEntry("BPGlobalData_Lae_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      ' Unlike the other tables, the key is added before First and field binding.
      BPTabelleInitialisiert.Add("GLOBALDATA_LAE")
      BPGlobalData_Lae.First()
      BPKonstGlobalData_Lae_init()
    End If
    Return True
  End Function

  ''' <summary>
  ''' An empty code or one longer than three characters returns DefaultCountryID, and only the
  ''' too-long case is logged. A code that is not found also returns the default, and so does a null
  ''' number for a found code, through IntegerNotDBNull.
  ''' </summary>
  Public Function BPGetCountryID(ByVal countryiso As String, ByVal DefaultCountryID As Integer) As Integer
    Dim CountryID As Integer = 0
    If countryiso = "" _
    Or countryiso.Length > 3 Then
      If countryiso.Length > 3 Then
        Protokoll.WriteEntryProcedure(countryiso & " ist kein gültiges LänderIsoKürzel.", 999)
      End If
      CountryID = DefaultCountryID
    Else
      ' Selecting the index and calling SetKey puts the data set in key mode, so the next
      ' assignment to LandISOKennz sets the search value. GotoKey then reports whether a matching
      ' record exists.
      BPGlobalData_Lae.Indices("LandISOKennz").Select()
      BPGlobalData_Lae.First()
      BPGlobalData_Lae.SetKey()
      BPGlobalData_Lae_LandISOKennz.AsString = countryiso
      If BPGlobalData_Lae.GotoKey Then
        CountryID = IntegerNotDBNull(BPGlobalData_Lae_LandNr.Value, DefaultCountryID)
      Else
        CountryID = DefaultCountryID
      End If
    End If
    Return CountryID
  End Function

End Module
