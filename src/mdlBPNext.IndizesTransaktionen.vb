' Checks whether a named index exists on one of the BP table objects, turns descriptive index
' texts into real index names with a cache, and starts, rolls back or cancels work on the Artikel
' and Artikellieferanten tables. BPIstIndexFreigeschaltet first matches the given name against the
' table's own index names. For eight tables it then falls back to BPGetIndexSelName, which
' searches the application's dataset metadata by index Info text and stores hits in
' BPIndexSelName_Hash. BPStartTransaction sets the module flag BPTransactionStarted, which
' BPAppendDataError later reads to choose between Rollback with a continue-or-abort prompt and a
' plain Cancel, so it has to run before the edit whose failure is reported. Messages are built in
' the shared Meldung variable and logged through Protokoll.
Imports PureComponents.EntrySet
Imports BpNT
Imports LumenWorks.Framework.IO

Partial Module mdlBPNext


#Region "Private Konstanten"


#End Region 'Private Konstanten

#Region "Public Variablen"

#End Region 'Public Variablen


#Region "Private Funktionen"


#Region "BP Funktionen Indexfeld"

    ''' <summary>
    ''' Returns True when Indexname matches, ignoring case, the Name of an index in the selected
    ''' table's Indices collection. For Adressen, Anschriften, Ansprechpartner, Artikel,
    ''' Artikelkategorien, Mandant, Vorgangposition and Vorgangpositionarchiv, a miss falls back to
    ''' BPGetIndexSelName, so a descriptive index text also counts there. The other tables return
    ''' False on a miss, and a table value with no Case ends with the default False.
    ''' </summary>
    Public Function BPIstIndexFreigeschaltet(ByVal Tabelle As BPTabellenname_Auswahl, ByVal Indexname As String) As Boolean

        Dim BPAutoIndex As BpNT.AutoIndex

        BPIstIndexFreigeschaltet = False

        Select Case Tabelle

            ' Each Case repeats the same pattern against its own table object, so a change to the
            ' matching rule has to be made in every Case.
            Case BPTabellenname_Auswahl.ADRESSEN
                For Each BPAutoIndex In BPAdressen.Indices
                    ' Lower-casing both sides makes the match case-insensitive, e.g. "Abc" matches
                    ' an index named "ABC".
                    If BPAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        ' Exit Select leaves both the loop and the Select, so the function ends
                        ' with the True just assigned and never reaches the fallback lookup below.
                        Exit Select
                    End If
                Next
                'Prüfen ob Indexname der Eigenname ist und eine entsprechende andere Programmversion verwendet wird.
                Indexname = BPGetIndexSelName(BPTabellenname_Auswahl.ADRESSEN, Indexname)
                ' Any non-empty result from BPGetIndexSelName other than the error marker "FEHLER"
                ' counts as available. Indexname is ByVal, so overwriting it does not reach the caller.
                If Not Indexname = "" AndAlso Not Indexname = "FEHLER" Then
                    Return True
                Else
                    Return False
                End If

            Case BPTabellenname_Auswahl.ANSCHRIFTEN
                For Each BPAutoIndex In BPAnschriften.Indices
                    If BPAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Select
                    End If
                Next
                'Prüfen ob Indexname der Eigenname ist und eine entsprechende andere Programmversion verwendet wird.
                Indexname = BPGetIndexSelName(BPTabellenname_Auswahl.ANSCHRIFTEN, Indexname)
                If Not Indexname = "" AndAlso Not Indexname = "FEHLER" Then
                    Return True
                Else
                    Return False
                End If


            Case BPTabellenname_Auswahl.ANSPRECHPARTNER
                For Each BPAutoIndex In BPAnsprechpartner.Indices
                    If BPAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Select
                    End If
                Next
                'Prüfen ob Indexname der Eigenname ist und eine entsprechende andere Programmversion verwendet wird.
                Indexname = BPGetIndexSelName(BPTabellenname_Auswahl.ANSPRECHPARTNER, Indexname)
                If Not Indexname = "" AndAlso Not Indexname = "FEHLER" Then
                    Return True
                Else
                    Return False
                End If


            Case BPTabellenname_Auswahl.ARTIKEL
                For Each BPAutoIndex In BPArtikel.Indices
                    If BPAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Select
                    End If
                Next
                'Prüfen ob Indexname der Eigenname ist und eine entsprechende andere Programmversion verwendet wird.
                Indexname = BPGetIndexSelName(BPTabellenname_Auswahl.ARTIKEL, Indexname)
                If Not Indexname = "" AndAlso Not Indexname = "FEHLER" Then
                    Return True
                Else
                    Return False
                End If

            Case BPTabellenname_Auswahl.ARTIKELSTUECKLISTE
                For Each BPAutoIndex In BPArtikelStueckliste.Indices
                    If BPAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Select
                    End If
                Next
                ' This table has no fallback lookup, so a name that is not among its own index
                ' names counts as not available, even if it equals an index's Info text.
                Return False

            Case BPTabellenname_Auswahl.ARTIKELKATEGORIEN
                For Each BPAutoIndex In BPArtikelkategorien.Indices
                    If BPAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Select
                    End If
                Next
                'Prüfen ob Indexname der Eigenname ist und eine entsprechende andere Programmversion verwendet wird.
                Indexname = BPGetIndexSelName(BPTabellenname_Auswahl.ARTIKELKATEGORIEN, Indexname)
                If Not Indexname = "" AndAlso Not Indexname = "FEHLER" Then
                    Return True
                Else
                    Return False
                End If

            Case BPTabellenname_Auswahl.ARTIKELLIEFERANTEN
                For Each BPAutoIndex In BPArtikelLieferanten.Indices
                    If BPAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Select
                    End If
                Next
                Return False


            Case BPTabellenname_Auswahl.ARTIKELZUSAETZE
                For Each BPAutoIndex In BPArtikelZusaetze.Indices
                    If BPAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Select
                    End If
                Next
                Return False

            Case BPTabellenname_Auswahl.DOKUMENTE
                For Each BPAutoIndex In BPDokumente.Indices
                    If BPAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Select
                    End If
                Next
                Return False

            Case BPTabellenname_Auswahl.LAGER
                For Each BPAutoIndex In BPLager.Indices
                    If BPAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Select
                    End If
                Next
                Return False

            Case BPTabellenname_Auswahl.LAGERBESTAND
                For Each BPAutoIndex In BPLagerbestand.Indices
                    If BPAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Select
                    End If
                Next
                Return False

            Case BPTabellenname_Auswahl.MANDANT
                For Each BPAutoIndex In BPMandant.Indices
                    If BPAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Select
                    End If
                Next
                'Prüfen ob Indexname der Eigenname ist und eine entsprechende andere Programmversion verwendet wird.
                Indexname = BPGetIndexSelName(BPTabellenname_Auswahl.MANDANT, Indexname)
                If Not Indexname = "" AndAlso Not Indexname = "FEHLER" Then
                    Return True
                Else
                    Return False
                End If


            Case BPTabellenname_Auswahl.VORGANG
                For Each BPAutoIndex In BPVorgang.Indices
                    If BPAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Select
                    End If
                Next
                Return False

            Case BPTabellenname_Auswahl.VORGANGARCHIV
                For Each BPAutoIndex In BPVorgangarchiv.Indices
                    If BPAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Select
                    End If
                Next
                Return False

            Case BPTabellenname_Auswahl.VORGANGPOSITION
                For Each BPAutoIndex In BPVorgangPosition.Indices
                    If BPAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Select
                    End If
                Next
                'Prüfen ob Indexname der Eigenname ist und eine entsprechende andere Programmversion verwendet wird.
                Indexname = BPGetIndexSelName(BPTabellenname_Auswahl.VORGANGPOSITION, Indexname)
                If Not Indexname = "" AndAlso Not Indexname = "FEHLER" Then
                    Return True
                Else
                    Return False
                End If


            Case BPTabellenname_Auswahl.VORGANGPOSITIONARCHIV
                For Each BPAutoIndex In BPVorgangpositionArchiv.Indices
                    If BPAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Select
                    End If
                Next
                'Prüfen ob Indexname der Eigenname ist und eine entsprechende andere Programmversion verwendet wird.
                Indexname = BPGetIndexSelName(BPTabellenname_Auswahl.VORGANGPOSITIONARCHIV, Indexname)
                If Not Indexname = "" AndAlso Not Indexname = "FEHLER" Then
                    Return True
                Else
                    Return False
                End If

            Case BPTabellenname_Auswahl.WARENGRUPPEN
                For Each BPAutoIndex In BPWarengruppen.Indices
                    If BPAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Select
                    End If
                Next
                Return False


        End Select

    End Function

#End Region 'BP Funktionen Indexfeld

#Region "BP Funktionen Fehlerbehandlung"


    ''' <summary>
    ''' Handles a failed add or edit on Artikel or Artikellieferanten and returns whether processing
    ''' should go on: True to carry on, False to stop.
    ''' </summary>
    Public Function BPAppendDataError(ByVal Tabname As BPTabellenname_Auswahl, ByVal Fehlermeldung As String) As Boolean
        'Wird in der Regel als Fehlermeldung angezeigt.
        Dim Tabellenname As String

        ' Continuing is the default; only a No answer or a failed rollback turns the result to
        ' False.
        BPAppendDataError = True

        ' Only these two tables get readable names here; any other value shows "???" in the
        ' message and gets neither Rollback nor Cancel below.
        Select Case Tabname
            Case BPTabellenname_Auswahl.ARTIKEL
                Tabellenname = "Artikel"
            Case BPTabellenname_Auswahl.ARTIKELLIEFERANTEN
                Tabellenname = "Artikellieferanten"
            Case Else
                Tabellenname = "???"
        End Select

        ' BPTransactionStarted holds the outcome of the last BPStartTransaction call. With an open
        ' transaction the pending changes are undone by Rollback; otherwise Cancel is called on
        ' the table object.
        If BPTransactionStarted Then

            ' Meldung is a module-level variable shared with the other functions here, so each new
            ' message starts with a plain assignment that drops earlier text.
            Meldung = "Ein Fehler ist aufgetreten beim Versuch einen Datensatz in der Tabelle: " &
                      Tabellenname & " hinzuzufügen / zu editieren. Die Fehlermeldung lautet: " & vbNewLine
            Meldung &= vbNewLine
            Meldung &= Fehlermeldung & vbNewLine & vbNewLine
            Meldung &= "Wenn Sie nun fortsetzen kann es zu falschen Datensätzen im " & BPProgrammversion & " kommen." & vbNewLine
            ' The message is logged before the question is appended, so the log entry holds the
            ' error text without "Fortsetzen ?".
            Protokoll.WriteErrorEntry("FEHLER: " & Meldung)
            'Abfrage ob abgebrochen werden soll.
            Meldung &= "Fortsetzen ?"
            ' Button2 (No) is the default button, so pressing Enter aborts. The answer only sets
            ' the return value; the rollback below runs either way.
            If MessageBox.Show(Meldung, "FEHLER!", MessageBoxButtons.YesNo,
             MessageBoxIcon.Error, MessageBoxDefaultButton.Button2, 0, False) = DialogResult.No Then
                'Abbruch ausgewählt
                Protokoll.WriteEntry("Abbruch wurde ausgewählt.", 999)
                BPAppendDataError = False
            End If

            'Transaction rückgängig machen
            Try
                ' If the rollback throws, the Catch sets the result to False even when the user
                ' chose Yes.
                Select Case Tabname
                    Case BPTabellenname_Auswahl.ARTIKEL
                        BPArtikel.Rollback()
                    Case BPTabellenname_Auswahl.ARTIKELLIEFERANTEN
                        BPArtikelLieferanten.Rollback()
                End Select

            Catch ex As Exception
                ' This failure is written to the log only; no dialog is shown for it.
                Meldung = "Beim Versuch die Transaktion rückgängig zu machen ist ein Fehler aufgetreten, der es nicht möglich macht, das Programm weiterlaufen zu lassen. " & vbNewLine & ex.Message
                Protokoll.WriteErrorEntry("FEHLER: " & Meldung)
                BPAppendDataError = False
            End Try

        Else

            ' Without an open transaction the pending change is discarded with Cancel. This branch
            ' always returns True, and an exception from Cancel is not caught here.
            Select Case Tabname
                Case BPTabellenname_Auswahl.ARTIKEL
                    BPArtikel.Cancel()
                Case BPTabellenname_Auswahl.ARTIKELLIEFERANTEN
                    BPArtikelLieferanten.Cancel()
            End Select

        End If

    End Function

#End Region 'BP Funktionen Fehlerbehandlung

#Region "BP Funktionen Transaktionen"

    ''' <summary>
    ''' Benutze diese Funktion um die StartTransaction durchzuführen und die Variable "BpTransactionStarted" zu setzen. 
    ''' So kann später beim abschicken die Erfolgloswertung geprüft werden. 
    ''' Wenn die TransactionStarted nicht geklappt hat, dann kann es im nachhinein in der Regel durch einen Rollback rückgängig gemacht werden.
    ''' Das hilft enorm Fehler zu vermeiden und bei der Beleglesung die Daten in Ordnung zu halten wenn etwas nicht richtig eingegeben wird.
    ''' </summary>
    Public Function BPStartTransaction(ByVal Tabname As BPTabellenname_Auswahl) As Boolean


        ' The flag is reset first, so a table without a Case, a refused start or an exception
        ' leaves it False, and BPAppendDataError then takes the Cancel path.
        BPTransactionStarted = False
        Try


            Select Case Tabname

                Case BPTabellenname_Auswahl.ARTIKEL

                    ' The result of TryStartTransaction is stored as it is; a False here still
                    ' ends with Return True below.
                    BPTransactionStarted = BPArtikel.TryStartTransaction()

                Case BPTabellenname_Auswahl.ARTIKELLIEFERANTEN

                    BPTransactionStarted = BPArtikelLieferanten.TryStartTransaction()

            End Select

            ' The return value only reports that no exception occurred. Whether a transaction is
            ' actually open must be read from BPTransactionStarted.
            Return True

        Catch ex As Exception
            BPTransactionStarted = False
            Return False
        End Try

    End Function

#End Region 'BP Funktionen Transaktionen


    ''' <summary>
    ''' Diese Funktion gibt den Tabellen-Selektionsfeldname zurück, der für die Indicerung an BP übergeben wird.
    ''' ABER! Der Tabellen-Selektionsname hat den eigentlichen Namen in einigen Branchen nicht. 
    ''' BpNT.AutoDataSetInfo
    ''' </summary>
    Public Function BPGetIndexSelName(ByVal Tabelle As BPTabellenname_Auswahl, ByVal Indexname As String) As String
        Dim BpAutoDataSetInfos As BpNT.AutoDataSetInfo
        Dim BpIndex As BpNT.AutoIndexInfo
        Dim Indexkeyname As String = ""

        ' The cache key joins a table prefix with the upper-cased index text, e.g. Artikel with
        ' "abc" gives "ARTIKEL-ABC", so requests that differ only in case share one entry. Tables
        ' without a Case get no prefix, and their key is just the upper-cased text.
        Select Case Tabelle
            Case BPTabellenname_Auswahl.ADRESSEN : Indexkeyname = "ADRESSEN-"
            Case BPTabellenname_Auswahl.ANSPRECHPARTNER : Indexkeyname = "ANSPRECHPARTNER-"
            Case BPTabellenname_Auswahl.ANSCHRIFTEN : Indexkeyname = "ANSCHRIFTEN-"
            Case BPTabellenname_Auswahl.ARTIKEL : Indexkeyname = "ARTIKEL-"
            Case BPTabellenname_Auswahl.ARTIKELKATEGORIEN : Indexkeyname = "ARTIKELKATEGORIEN-"
            Case BPTabellenname_Auswahl.MANDANT : Indexkeyname = "MANDANT-"
            Case BPTabellenname_Auswahl.VORGANGPOSITION : Indexkeyname = "VORGANGPOSITION-"
            Case BPTabellenname_Auswahl.VORGANGPOSITIONARCHIV : Indexkeyname = "VORGANGPOSITIONARCHIV-"
        End Select

        Indexkeyname += Indexname.ToUpper

        ' Cached hits return without touching BPapp. Only successful lookups are stored, so "" and
        ' "FEHLER" results are worked out again on every call.
        If BPIndexSelName_Hash.Contains(Indexkeyname) Then Return BPIndexSelName_Hash.Item(Indexkeyname)

        BpAutoDataSetInfos = Nothing

        ' If fetching the dataset info throws, the error is logged and "FEHLER" is returned, which
        ' BPIstIndexFreigeschaltet treats as not available.
        Try
            Select Case Tabelle
                Case BPTabellenname_Auswahl.ADRESSEN : BpAutoDataSetInfos = BPapp.DataSetInfos.Item("Adressen")
                Case BPTabellenname_Auswahl.ANSPRECHPARTNER : BpAutoDataSetInfos = BPapp.DataSetInfos.Item("Ansprechpartner")
                Case BPTabellenname_Auswahl.ANSCHRIFTEN : BpAutoDataSetInfos = BPapp.DataSetInfos.Item("Anschriften")
                Case BPTabellenname_Auswahl.ARTIKEL : BpAutoDataSetInfos = BPapp.DataSetInfos.Item("Artikel")
                Case BPTabellenname_Auswahl.ARTIKELKATEGORIEN : BpAutoDataSetInfos = BPapp.DataSetInfos.Item("ArtikelKategorien")
                Case BPTabellenname_Auswahl.MANDANT : BpAutoDataSetInfos = BPapp.DataSetInfos.Item("Mandant")
                Case BPTabellenname_Auswahl.VORGANGPOSITION : BpAutoDataSetInfos = BPapp.DataSetInfos.Item("Vorgangposition")
                Case BPTabellenname_Auswahl.VORGANGPOSITIONARCHIV : BpAutoDataSetInfos = BPapp.DataSetInfos.Item("Vorgangpositionarchiv")
            End Select
        Catch ex As Exception
            Meldung = "BPGetIndexSelName: Ein Fehler ist aufgetreten beim Versuch aus der Tabelle-Selektionsfeldname: " & Indexkeyname & " das Indexfeld zu ermitteln." & vbNewLine
            Meldung &= ex.Message
            Protokoll.WriteErrorEntry(Meldung)
            Return "FEHLER"
        End Try


        Try
            ' For a table with no Case above, BpAutoDataSetInfos is still Nothing, so reading
            ' Indices throws and the Catch returns "FEHLER".
            For Each BpIndex In BpAutoDataSetInfos.Indices
                ' Matching is done on the index's Info text, not its Name, and the Name is
                ' returned. This lets BPIstIndexFreigeschaltet accept a descriptive text where the
                ' table's own index list only holds names. The first match in collection order
                ' wins.
                If BpIndex.Info.ToLower = Indexname.ToLower Then
                    Try
                        ' A failure to cache is only logged. The found name is still returned, so
                        ' the caller sees no difference except that the lookup runs again next
                        ' time.
                        BPIndexSelName_Hash.Add(Indexkeyname, BpIndex.Name)
                    Catch ex As Exception
                        Meldung = "Ein Fehler ist aufgetreten beim Versuch den Indexname: " & BpIndex.Name & " des Feldes: " & Indexkeyname & " aufzulisten." & vbNewLine
                        Meldung &= ex.Message
                        Protokoll.WriteErrorEntry(Meldung)
                    End Try
                    Return BpIndex.Name
                End If
            Next
        Catch ex As Exception
            Meldung = "Ein Fehler ist aufgetreten im Modul: BPGetIndexSelName beim Versuch alle Indices durchzulaufen um den Index für " & Indexname & " zu finden." & vbNewLine
            Meldung &= ex.Message
            Protokoll.WriteErrorEntry(Meldung)
            Return "FEHLER"
        End Try

        ' No index has a matching Info text. The empty string is not cached, and
        ' BPIstIndexFreigeschaltet reads it as not available.
        Return ""

    End Function

#End Region 'Private Funktionen


End Module
