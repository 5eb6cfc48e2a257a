' Writes every field of one chosen record, or of a run of related records, from a BpNT table into
' the Protokoll log, with the table picked by the enum argument and the record by a search value.
' Each branch writes a banner through the shared Meldung string. It then positions the table on an
' index with SetKey and GotoKey, walks the table's Fields collection, and writes one line per
' field. A lookup that finds nothing shows a message box and leaves the whole method at once.
' Branches that cover several records step forward with Next while the key still matches and Eof
' is not reached.
Imports BpNT

Partial Module mdlBPNext

    ''' <summary>
    ''' Suchwert1 is read differently per branch: as an article number, a category Nr, a Belegnr, an
    ''' address number, a document ID converted to Integer, or not at all for SEPA mandates, where
    ''' every record is logged. Field lines are written with entry number 987 and banner lines with
    ''' 999.
    ''' </summary>
    Public Sub BPReadAllValues(ByVal Tabellenname As BPTabellenname_Auswahl, ByVal Suchwert1 As String)
        'Die Eingabe erfolgt per Übergabeparameter

        Dim loField As BpNT.IAutoField
        ' Second field variable, used by the Anschriften and Ansprechpartner loops inside the
        ' ADRESSEN branch.
        Dim loField2 As BpNT.IAutoField

        ' An enum value that matches none of the cases below falls through End Select and writes
        ' nothing.
        Select Case Tabellenname
            Case BPTabellenname_Auswahl.ARTIKEL
                '********************************************************
                Meldung = vbCrLf & vbCrLf & vbCrLf
                '*** Header schreiben
                Meldung = Meldung & "----------------------------------------" & vbCrLf
                Meldung = Meldung & "**     ARTIKEL     **" & vbCrLf
                Meldung = Meldung & "----------------------------------------" & vbCrLf
                ' The banner is built in the shared Meldung string and written as a single entry.
                ' The three leading line breaks set it apart from the previous output in the log.
                Protokoll.WriteEntry(Meldung, 999)


                With BPArtikel
                    .First()
                    ' Selecting the index before SetKey decides which key fields GotoKey compares.
                    ' The key value must be assigned after SetKey and before GotoKey.
                    .Indices("Nr").Select()
                    .SetKey()
                    BPARTIKEL_ARTNR.AsString = Suchwert1
                    ' GotoKey returns False when no record matches the key. The Else branch then
                    ' reports this and skips all logging for the table.
                    If .GotoKey Then
                        '*** Artikel Daten
                        For Each loField In BPArtikel.Fields
                            ' Each field is wrapped on its own, so an exception while reading one
                            ' field drops only that field's line and the loop goes on with the
                            ' next field.
                            Try
                                ' The type name is upper-cased before matching. For example, an
                                ' Integer field Nr holding 42 gives "V: Nr - 42" through
                                ' Value.ToString, while a text field or any type not listed takes
                                ' the Case Else path and is logged as "T: Name - …" from its Text
                                ' property.
                                Select Case loField.FieldType.ToString.ToUpper
                                    Case "INTEGER", "FLOAT", "DATE", "DATETIME", "BYTES", "BYTE"
                                        Protokoll.WriteEntry("V: " & loField.Name & " - " & BPArtikel.Fields(loField.Name).Value.ToString, 987)
                                    Case Else
                                        Protokoll.WriteEntry("T: " & loField.Name & " - " & BPArtikel.Fields(loField.Name).Text, 987)
                                End Select
                            Catch ex As Exception

                            End Try

                        Next loField
                    Else
                        ' Return ends the whole method, not only this case, so nothing after the
                        ' lookup is written.
                        MessageBox.Show("Der Artikel kann nicht gefunden werden.")
                        Return
                    End If
                End With

            Case BPTabellenname_Auswahl.ARTIKELKATEGORIEN
                '********************************************************
                Meldung = vbCrLf & vbCrLf & vbCrLf
                '*** Header schreiben
                Meldung = Meldung & "----------------------------------------" & vbCrLf
                ' Unlike most banners, this one includes the search value, so the log shows which
                ' category was requested.
                Meldung = Meldung & "**     ARTIKELKATEGORIEN  (" & Suchwert1 & ")   **" & vbCrLf
                Meldung = Meldung & "----------------------------------------" & vbCrLf
                Protokoll.WriteEntry(Meldung, 999)


                With BPArtikelkategorien
                    .First()
                    .Indices("Nr").Select()
                    .SetKey()
                    ' The key is set by looking the field up by name in Fields instead of through
                    ' a dedicated key-field object.
                    BPArtikelkategorien.Fields("Nr").AsString = Suchwert1
                    If .GotoKey Then
                        '*** Data Daten
                        For Each loField In BPArtikelkategorien.Fields
                            Try
                                Select Case loField.FieldType.ToString.ToUpper
                                    Case "INTEGER", "FLOAT", "DATE", "DATETIME", "BYTES", "BYTE"
                                        Protokoll.WriteEntry("V: " & loField.Name & " - " & BPArtikelkategorien.Fields(loField.Name).Value.ToString, 987)
                                    Case Else
                                        Protokoll.WriteEntry("T: " & loField.Name & " - " & BPArtikelkategorien.Fields(loField.Name).Text, 987)
                                End Select
                            Catch ex As Exception

                            End Try
                        Next loField
                    Else
                        MessageBox.Show("Die Artikelkategorie kann nicht gefunden werden.")
                        Return
                    End If
                End With

            Case BPTabellenname_Auswahl.ARTIKELLIEFERANTEN
                '********************************************************
                Meldung = vbCrLf & vbCrLf & vbCrLf
                '*** Header schreiben
                Meldung = Meldung & "----------------------------------------" & vbCrLf
                Meldung = Meldung & "**     ARTIKELLIEFERANTEN     **" & vbCrLf
                Meldung = Meldung & "----------------------------------------" & vbCrLf
                Protokoll.WriteEntry(Meldung, 999)

                With BPArtikelLieferanten
                    .First()
                    ' ArtNrAdrNr is a two-part index, but only the article number is filled in
                    ' below.
                    .Indices("ArtNrAdrNr").Select()
                    .SetKey()
                    BPArtikelLieferanten_ArtNr.AsString = Suchwert1
                    ' With KeyFieldCount set to 1, only the first key field is compared, matching
                    ' the single value set above. GotoKey therefore lands on the first supplier
                    ' entry for the article, and only that one entry is logged.
                    BPArtikelLieferanten.KeyFieldCount = 1
                    If .GotoKey Then
                        '*** Data Daten
                        For Each loField In BPArtikelLieferanten.Fields
                            ' This branch has no Try around the field loop, so an exception on any
                            ' field leaves the method with a partly written record.
                            Select Case loField.FieldType.ToString.ToUpper
                                Case "INTEGER", "FLOAT", "DATE", "DATETIME", "BYTES", "BYTE"
                                    Protokoll.WriteEntry("V: " & loField.Name & " - " & BPArtikelLieferanten.Fields(loField.Name).Value.ToString, 987)
                                Case Else
                                    Protokoll.WriteEntry("T: " & loField.Name & " - " & BPArtikelLieferanten.Fields(loField.Name).Text, 987)
                            End Select
                        Next loField
                    Else
                        MessageBox.Show("Der Artikel kann nicht gefunden werden.")
                        Return
                    End If
                End With
            Case BPTabellenname_Auswahl.KONTAKTEARCHIV
                '********************************************************
                Meldung = vbCrLf & vbCrLf & vbCrLf
                '*** Header schreiben
                Meldung = Meldung & "----------------------------------------" & vbCrLf
                Meldung = Meldung & "**     Kontaktearchiv     **" & vbCrLf
                Meldung = Meldung & "----------------------------------------" & vbCrLf
                Protokoll.WriteEntry(Meldung, 999)


                With BPKontakteArchiv
                    .First()
                    .Indices("Nr").Select()
                    .SetKey()
                    BPKontakteArchiv.Fields("Nr").AsString = Suchwert1
                    ' Only the first key field takes part in the search, in line with the single
                    ' value assigned.
                    .KeyFieldCount = 1
                    If .GotoKey Then
                        '*** Data Daten ***
                        For Each loField In BPKontakteArchiv.Fields
                            Try
                                Select Case loField.FieldType.ToString.ToUpper
                                    Case "INTEGER", "FLOAT", "DATE", "DATETIME", "BYTES", "BYTE"
                                        Protokoll.WriteEntry("V: " & loField.Name & " - " & BPKontakteArchiv.Fields(loField.Name).Value.ToString, 987)
                                    Case Else
                                        Protokoll.WriteEntry("T: " & loField.Name & " - " & BPKontakteArchiv.Fields(loField.Name).Text, 987)
                                End Select
                            Catch ex As Exception

                            End Try
                        Next loField
                    Else
                        MessageBox.Show("Der Kontaktearchiv Eintrag kann nicht gefunden werden.")
                        Return
                    End If
                End With


            Case BPTabellenname_Auswahl.VORGANG
                '********************************************************
                Meldung = vbCrLf & vbCrLf & vbCrLf
                '*** Header schreiben
                Meldung = Meldung & "----------------------------------------" & vbCrLf
                Meldung = Meldung & "**     VORGANG     **" & vbCrLf
                Meldung = Meldung & "----------------------------------------" & vbCrLf
                Protokoll.WriteEntry(Meldung, 999)


                With BPVorgang
                    .First()
                    ' Vorgang records are found through the BelegNr index, so Suchwert1 is a
                    ' document number here.
                    .Indices("BelegNr").Select()
                    .SetKey()
                    BPVorgang_BelegNr.AsString = Suchwert1
                    If .GotoKey Then
                        '*** Data Daten
                        For Each loField In BPVorgang.Fields
                            Select Case loField.FieldType.ToString.ToUpper
                                Case "INTEGER", "FLOAT", "DATE", "DATETIME", "BYTES", "BYTE"
                                    Protokoll.WriteEntry("V: " & loField.Name & " - " & BPVorgang.Fields(loField.Name).Value.ToString, 987)
                                Case Else
                                    Protokoll.WriteEntry("T: " & loField.Name & " - " & BPVorgang.Fields(loField.Name).Text, 987)
                            End Select
                        Next loField
                    Else
                        MessageBox.Show("Der Vorgang kann nicht gefunden werden.")
                        Return
                    End If
                End With

            ' This branch writes no banner before the lookup. Instead, a banner is written for
            ' each position inside the loop.
            Case BPTabellenname_Auswahl.VORGANGPOSITION

                With BPVorgangPosition
                    .First()
                    .Indices("Nr").Select()
                    .SetKey()
                    ' The document number is the only key value set, and KeyFieldCount is set to 1
                    ' to match it. GotoKey therefore finds the first position of the document on
                    ' the Nr index.
                    BPVorgangposition_Belegnr.AsString = Suchwert1
                    .KeyFieldCount = 1
                    ' If not even the first position exists, the method ends here, before any
                    ' banner is written.
                    If Not .GotoKey() Then
                        MessageBox.Show("Die Vorgangposition kann nicht gefunden werden.")
                        Return
                    End If
                    'Alle Vorgangpositionen anzeigen

                    While _
                        BPVorgangposition_Belegnr.AsString = Suchwert1 And Not .Eof
                        '*** Header schreiben ***
                        Meldung = vbCrLf & vbCrLf & vbCrLf
                        ' A separate banner per position keeps the field blocks of consecutive
                        ' positions apart in the log.
                        Meldung = Meldung & "----------------------------------------" & vbCrLf
                        Meldung = Meldung & "**     VORGANGPOSITION     **" & vbCrLf
                        Meldung = Meldung & "----------------------------------------" & vbCrLf
                        Protokoll.WriteEntry(Meldung, 999)


                        '*** Data Daten ***
                        For Each loField In BPVorgangPosition.Fields
                            Select Case loField.FieldType.ToString.ToUpper
                                Case "INTEGER", "FLOAT", "DATE", "DATETIME", "BYTES", "BYTE"
                                    Protokoll.WriteEntry("V: " & loField.Name & " - " & BPVorgangPosition.Fields(loField.Name).Value.ToString, 987)
                                Case Else
                                    Protokoll.WriteEntry("T: " & loField.Name & " - " & BPVorgangPosition.Fields(loField.Name).Text, 987)
                            End Select
                        Next loField

                        ' Advancing here is what ends the loop: once the next record has a
                        ' different Belegnr, or Eof is reached, the While condition fails. For
                        ' example, with Suchwert1 "R100", positions R100/1 and R100/2 are logged,
                        ' and R101/1 stops the loop.
                        .Next()

                    End While

                End With

            ' Only one archived position is logged here, not all positions of the document.
            Case BPTabellenname_Auswahl.VORGANGPOSITIONARCHIV
                '********************************************************
                Meldung = vbCrLf & vbCrLf & vbCrLf
                '*** Header schreiben
                Meldung = Meldung & "----------------------------------------" & vbCrLf
                Meldung = Meldung & "**     VORGANGPOSITIONARCHIV     **" & vbCrLf
                Meldung = Meldung & "----------------------------------------" & vbCrLf
                Protokoll.WriteEntry(Meldung, 999)


                With BPVorgangpositionArchiv
                    .First()
                    .Indices("Nr").Select()
                    .SetKey()
                    BPVorgangpositionArchiv_Belegnr.AsString = Suchwert1
                    BPVorgangpositionArchiv.Fields("ZeilenNr").AsInteger = 1
                    If .GotoKey Then
                        '*** Data Daten
                        For Each loField In BPVorgangpositionArchiv.Fields
                            Select Case loField.FieldType.ToString.ToUpper
                                Case "INTEGER", "FLOAT", "DATE", "DATETIME", "BYTES", "BYTE"
                                    Protokoll.WriteEntry("V: " & loField.Name & " - " & BPVorgangpositionArchiv.Fields(loField.Name).Value.ToString, 987)
                                Case Else
                                    Protokoll.WriteEntry("T: " & loField.Name & " - " & BPVorgangpositionArchiv.Fields(loField.Name).Text, 987)
                            End Select
                        Next loField
                    Else
                        MessageBox.Show("Die VORGANGPOSITIONARCHIV kann nicht gefunden werden.")
                        Return
                    End If
                End With


            ' Logs the address, then each of its Anschriften, and under each Anschrift its
            ' Ansprechpartner, all keyed by the same address number in Suchwert1.
            Case BPTabellenname_Auswahl.ADRESSEN
                '********************************************************
                'Adressen einlesen
                Meldung = vbCrLf & vbCrLf & vbCrLf
                '*** Header schreiben
                Meldung = Meldung & "----------------------------------------" & vbCrLf
                Meldung = Meldung & "**     ADRESSEN     **" & vbCrLf
                Meldung = Meldung & "----------------------------------------" & vbCrLf
                Protokoll.WriteEntry(Meldung, 999)


                With BPAdressen
                    .First()
                    .Indices("Nr").Select()
                    .SetKey()
                    BPAdressen_AdrNr.AsString = Suchwert1
                    If .GotoKey Then
                        '*** Data Daten ***
                        For Each loField In BPAdressen.Fields
                            Select Case loField.FieldType.ToString.ToUpper
                                Case "INTEGER", "FLOAT", "DATE", "DATETIME", "BYTES", "BYTE"
                                    ' The ADR, ANS and ASP prefixes tell the three nested tables
                                    ' apart in the log.
                                    Protokoll.WriteEntry("ADR V: " & loField.Name & " - " & BPAdressen.Fields(loField.Name).Value.ToString, 987)
                                Case Else
                                    Protokoll.WriteEntry("ADR T: " & loField.Name & " - " & BPAdressen.Fields(loField.Name).Text, 987)
                            End Select
                        Next loField
                    Else
                        ' If the address itself is missing, the method ends before any Anschriften
                        ' are searched.
                        MessageBox.Show("Die Adresse kann nicht gefunden werden.")
                        Return
                    End If
                End With


                'Anschriften einlesen
                With BPAnschriften
                    .First()
                    ' AdrNrAnsNr is a composite index. Only the address number is set below, and
                    ' KeyFieldCount 1 makes GotoKey stop on the first Anschrift of that address.
                    .Indices("AdrNrAnsNr").Select()
                    .SetKey()
                    BPAnschriften_AdrNr.AsString = Suchwert1
                    .KeyFieldCount = 1
                    ' Leaving here means an address that has no Anschrift still gets its own
                    ' fields logged, but nothing after them.
                    If Not .GotoKey Then
                        MessageBox.Show("Anschrift kann nicht gefunden werden")
                        Return
                    End If
                    'Alle Anschriften durchlaufen
                    While BPAnschriften_AdrNr.Text = Suchwert1 And Not .Eof
                        ' A separator line carrying the Anschrift number opens each Anschrift
                        ' block.
                        Protokoll.WriteEntry(" - Anschrift Nr: " & BPAnschriften_AnsNr.Text & " ------------------", 999)
                        ' loField2 is reused for both the Anschrift fields and the Ansprechpartner
                        ' fields. This works because the two loops run one after the other, never
                        ' nested.
                        For Each loField2 In BPAnschriften.Fields
                            Select Case loField2.FieldType.ToString.ToUpper
                                Case "INTEGER", "FLOAT", "DATE", "DATETIME", "BYTES", "BYTE"
                                    Protokoll.WriteEntry("ANS V: " & loField2.Name & " - " & BPAnschriften.Fields(loField2.Name).Value.ToString, 987)
                                Case Else
                                    Protokoll.WriteEntry("ANS T: " & loField2.Name & " - " & BPAnschriften.Fields(loField2.Name).Text, 987)
                            End Select
                        Next 'loField2
                        'Kontaktdaten mit verlinken
                        With BPAnsprechpartner
                            ' The inner With switches the implicit object to BPAnsprechpartner.
                            ' The leading dots up to End With act on that table, not on
                            ' BPAnschriften.
                            .First()
                            .Indices("AdrNrAnsNrAspNr").Select()
                            .SetKey()
                            BPAnsprechpartner_AdrNr.AsString = Suchwert1
                            ' The Ansprechpartner search takes its second key part from the
                            ' Anschrift that is current in the outer loop.
                            BPAnsprechpartner_AnsNr.AsInteger = CInt(BPAnschriften_AnsNr.Value)
                            ' Two key fields are compared, address and Anschrift number, so the
                            ' search stops on the first contact person of this particular
                            ' Anschrift.
                            .KeyFieldCount = 2
                            ' The result of GotoKey is ignored here. The While condition below
                            ' checks address and Anschrift number itself, so a failed search
                            ' writes no contact lines.
                            .GotoKey()
                            ' The loop runs while the record still belongs to this address and
                            ' Anschrift. Both Anschrift numbers pass through IntegerNotDBNull with
                            ' 0 before they are compared.
                            While Not .Eof And BPAnsprechpartner_AdrNr.Text = Suchwert1 _
                                  And IntegerNotDBNull(BPAnsprechpartner_AnsNr.Value, 0) =
                                  IntegerNotDBNull(BPAnschriften_AnsNr.Value, 0)
                                ' Each contact person gets its own separator line showing its
                                ' AspNr.
                                Protokoll.WriteEntry(" - Ansprechpartner Nr: " & BPAnsprechpartner_AspNr.Value.ToString & " ------------------", 999)
                                For Each loField2 In BPAnsprechpartner.Fields
                                    Select Case loField2.FieldType.ToString.ToUpper
                                        Case "INTEGER", "FLOAT", "DATE", "DATETIME", "BYTES", "BYTE"
                                            Protokoll.WriteEntry("ASP V: " & loField2.Name & " - " & BPAnsprechpartner.Fields(loField2.Name).Value.ToString, 987)
                                        Case Else
                                            Protokoll.WriteEntry("ASP T: " & loField2.Name & " - " & BPAnsprechpartner.Fields(loField2.Name).Text, 987)
                                    End Select
                                Next 'loField2
                                ' Moves to the next contact person. Once it belongs to a different
                                ' Anschrift or address, the loop condition above ends it.
                                .Next()
                            End While
                        End With

                        ' This line follows End With, so it advances BPAnschriften, the outer
                        ' table, to the next Anschrift.
                        .Next()
                    End While

                End With

            ' Dokumente are looked up by their numeric ID.
            Case BPTabellenname_Auswahl.DOKUMENTE
                '********************************************************
                Meldung = vbCrLf & vbCrLf & vbCrLf
                '*** Header schreiben
                Meldung = Meldung & "----------------------------------------" & vbCrLf
                Meldung = Meldung & "**     Dokumente     **" & vbCrLf
                Meldung = Meldung & "----------------------------------------" & vbCrLf
                Protokoll.WriteEntry(Meldung, 999)


                With BPDokumente
                    .First()
                    .Indices("ID").Select()
                    .SetKey()
                    ' CType converts the search text to Integer. A value that cannot be converted
                    ' throws before any lookup is made, after the banner has already been written.
                    BPDokumente.Fields("ID").AsInteger = CType(Suchwert1, Integer)
                    ' A document that exists writes one V or T line per field, as in the other
                    ' single-record branches.
                    If .GotoKey Then
                        ' *** Data Daten ***
                        For Each loField In BPDokumente.Fields
                            Select Case loField.FieldType.ToString.ToUpper
                                Case "INTEGER", "FLOAT", "DATE", "DATETIME", "BYTES", "BYTE"
                                    Protokoll.WriteEntry("V: " & loField.Name & " - " & BPDokumente.Fields(loField.Name).Value.ToString, 987)
                                Case Else
                                    Protokoll.WriteEntry("T: " & loField.Name & " - " & BPDokumente.Fields(loField.Name).Text, 987)
                            End Select
                        Next loField
                    Else
                        MessageBox.Show("Das Dokument kann nicht gefunden werden.")
                        Return
                    End If
                End With

            ' This branch ignores Suchwert1 and logs every SEPA mandate in the table, in the
            ' table's current order.
            Case BPTabellenname_Auswahl.SEPAMANDATE

                '********************************************************
                Meldung = vbCrLf & vbCrLf & vbCrLf
                '*** Header schreiben
                Meldung = Meldung & "----------------------------------------" & vbCrLf
                Meldung = Meldung & "**     SEPAMandate     **" & vbCrLf
                Meldung = Meldung & "----------------------------------------" & vbCrLf
                Protokoll.WriteEntry(Meldung, 999)

                With BPSepaMandate
                    ' No index or key is set. The loop starts at the first record and runs until
                    ' Eof.
                    .First()

                    While Not BPSepaMandate.Eof
                        '*** Data Daten ***
                        For Each loField In BPSepaMandate.Fields
                            Select Case loField.FieldType.ToString.ToUpper
                                Case "INTEGER", "FLOAT", "DATE", "DATETIME", "BYTES", "BYTE"
                                    Protokoll.WriteEntry("SEPA V: " & loField.Name & " - " & BPSepaMandate.Fields(loField.Name).Value.ToString, 987)
                                Case Else
                                    Protokoll.WriteEntry("SEPA T: " & loField.Name & " - " & BPSepaMandate.Fields(loField.Name).Text, 987)
                            End Select
                        Next loField
                        ' Next is called before the separator line, so each record's field lines
                        ' are followed by one dashed line. The loop ends after the last record,
                        ' once Next sets Eof.
                        .Next()
                        Protokoll.WriteEntry("------------------------------------------", 999)
                    End While
                End With

            ' Logs one storage record for the article given in Suchwert1.
            Case BPTabellenname_Auswahl.LAGER
                '********************************************************
                Meldung = vbCrLf & vbCrLf & vbCrLf
                '*** Header schreiben
                Meldung = Meldung & "----------------------------------------" & vbCrLf
                Meldung = Meldung & "**     Lager     **" & vbCrLf
                Meldung = Meldung & "----------------------------------------" & vbCrLf
                Protokoll.WriteEntry(Meldung, 999)
                With BPLager
                    .First()
                    ' ArtNrLagNr is a composite index. Only the article number is set, and
                    ' KeyFieldCount 1 limits the comparison to that field.
                    .Indices("ArtNrLagNr").Select()
                    .SetKey()
                    BPLager_ArtNR.AsString = Suchwert1
                    .KeyFieldCount = 1
                    ' The check comes before the field loop, so a missing entry shows the message
                    ' and returns. Otherwise only the first storage record found for the article
                    ' is logged, with no loop over further storage places.
                    If Not .GotoKey Then
                        MessageBox.Show("Kann kein Lager finden.")
                        Return
                    End If
                    ' *** Data Daten ***
                    For Each loField In BPLager.Fields
                        ' The same type split as in the other branches applies: listed numeric,
                        ' date and byte types are logged from Value, and everything else from
                        ' Text.
                        Select Case loField.FieldType.ToString.ToUpper
                            Case "INTEGER", "FLOAT", "DATE", "DATETIME", "BYTES", "BYTE"
                                Protokoll.WriteEntry("V: " & loField.Name & " - " & BPLager.Fields(loField.Name).Value.ToString, 987)
                            Case Else
                                Protokoll.WriteEntry("T: " & loField.Name & " - " & BPLager.Fields(loField.Name).Text, 987)
                        End Select
                    Next loField
                End With

        End Select
    End Sub


End Module
