''' <summary>
''' Manages the shared "Dokumente" data set: it creates the data set once, binds selected fields to
''' module variables and builds a sorted list of its SEL fields. BPDokumente_Initialisieren is the
''' entry point and must run before the field variables, BPSelFeldDokumente or BPFTPDokumente are
''' used. Each step is recorded under its own key in the shared BPTabelleInitialisiert collection,
''' so repeated calls skip work already done. A second, separate data set over the same table is
''' also created for FTP use.
''' </summary>
Module mdlBPKonstDokumente

  Public BPDokumente As BpNT.AutoDataSet
  Public BPDokumente_Nr As BpNT.AutoField = Nothing
  Public BPDokumente_Na As BpNT.AutoField = Nothing
  Public BPDokumente_Ext As BpNT.AutoField = Nothing
  Public BPDokumente_DBBkzBez As BpNT.AutoField = Nothing
  Public BPDokumente_Memo As BpNT.AutoField = Nothing
  Public BPDokumente_SFNa As BpNT.AutoField = Nothing
  Public BPSelFeldDokumente As New SortedList ' V-001
  Public BPDokumente_Info As BpNT.AutoField = Nothing

  Public BPSpecialObjectDokument As BpNT.IAutoDokument
  Public BPSpecialObjectDokument2 As BpNT.IAutoDokument2
  Public BPFTPDokumente As BpNT.AutoDataSet
  Public BPFTPSpecialObjectDokument2 As BpNT.IAutoDokument2

  ''' <summary>
  ''' With On Error Resume Next, a field name that does not exist leaves its variable at its
  ''' previous value (Nothing on first use), and the remaining lookups still run.
  ''' </summary>
  Public Sub BPKonstDokumente_init()
    On Error Resume Next
    BPDokumente_Nr = BPDokumente.Fields("Nr")
    BPDokumente_Na = BPDokumente.Fields("Na")
    BPDokumente_Ext = BPDokumente.Fields("Ext")
    BPDokumente_DBBkzBez = BPDokumente.Fields("DBBkzBez")
    BPDokumente_Memo = BPDokumente.Fields("Memo")
    BPDokumente_SFNa = BPDokumente.Fields("SFNa")
    BPDokumente_Info = BPDokumente.Fields("Info")
  End Sub
  ''' <summary>
  ''' Returns False only when the main data set cannot be created; field binding runs once and only
  ''' when MitInit is True, and a failed FTP data set still returns True.
  ''' </summary>
  Public Function BPDokumente_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
    If BPTabelleInitialisiert.Contains("DOKUMENTE") Then
      'schon Initialisiert, Zeiger Verbunden
    Else
      Try
        BPDokumente = BPapp.DataSetInfos.Item("Dokumente").CreateDataSet
      Catch ex As Exception
        Meldung = "Fehler beim Versuch die Tabelle Dokumente zu initialisieren." & vbCrLf
        Meldung = Meldung & ex.Message
        Protokoll.WriteEntry("BPDokumente_Initialisieren: " & Meldung, 999)
        MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
        Return False
      End Try
      BPDokumente.First()
      ' The SEL field list is built only together with the data set, so later calls do not rebuild
      ' it.
      BPSelFeldDokumenteLaden() ' V-001
      BPTabelleInitialisiert.Add("DOKUMENTE")
    End If
    If MitInit _
    And Not BPTabelleInitialisiert.Contains("DOKUMENTE_INIT") Then
      BPKonstDokumente_init()
      BPTabelleInitialisiert.Add("DOKUMENTE_INIT")
    Else
      ' When binding is skipped or was already done, only Nr is looked up again, and any failure
      ' is ignored.
      Try
        BPDokumente_Nr = BPDokumente.Fields("Nr")
      Catch ex As Exception

      End Try
    End If
    'V-001

    'Tabelle FTPDOKUMENTE
    If BPTabelleInitialisiert.Contains("FTPDOKUMENTE") Then
      'schon Initialisiert, Zeiger Verbunden
    Else
      Try
        ' This is a separate data set over the same "Dokumente" info. If creating it fails, it is
        ' left as Nothing but still marked as done, so later calls do not retry.
        BPFTPDokumente = BPapp.DataSetInfos.Item("Dokumente").CreateDataSet
      Catch ex As Exception
        BPFTPDokumente = Nothing
      End Try
      BPTabelleInitialisiert.Add("FTPDOKUMENTE")
    End If

    Return True
  End Function

  ''' <summary>
  ''' Keys each field whose name starts with "SEL" (any case) by the number after those three
  ''' characters. For example, "SEL12" gets key 12 and SelNumber "12". A non-numeric suffix gives
  ''' key 0 through Val. When two fields give the same key, Add throws, the error is swallowed and
  ''' the first entry stays.
  ''' </summary>
  Public Sub BPSelFeldDokumenteLaden()
    Dim SelNummer As Integer = 0
    BPSelFeldDokumente.Clear()
    For Each SFeld As BpNT.IAutoField In BPDokumente.Fields
      Try
        If SFeld.Name.ToUpper.StartsWith("SEL") Then
          ' Fields whose type text equals this marker, compared in lower case, are not listed.
          If SFeld.FieldType.ToLower <> LCase("(ZUGRIFF VERWÄHRT!)") Then
            SelNummer = Val(Mid(SFeld.Name, 4))
            BPSelFeld.Fieldinfo = SFeld.Info
            BPSelFeld.SelNumber = Mid(SFeld.Name, 4)
            BPSelFeld.Fieldtype = SFeld.FieldType
            Try
              BPSelFeldDokumente.Add(SelNummer, BPSelFeld)
            Catch exAdd As Exception

            End Try
          End If
        End If
      Catch ex As Exception

      End Try
    Next
  End Sub

End Module
