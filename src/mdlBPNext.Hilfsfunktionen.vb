' Helper routines that work on the shared BpNT dataset objects of mdlBPNext and on the module-wide
' Meldung text and Protokoll log. The position-sorting and supplier routines find records by
' selecting an index, calling SetKey, filling key fields and calling GotoKey, so they move the
' current record that other code in the module also reads. Record changes go through the module's
' _Edit helpers, whose empty-string result is taken as success, then Post, and Cancel if saving
' fails. Depending on the routine, errors are swallowed, returned as False or as message text, or
' written to Protokoll.
Imports BpNT
Imports FirebirdSql.Data.FirebirdClient

Partial Module mdlBPNext


    ''' <summary>
    ''' Finds which numbered selection field carries a given caption. It checks SEL1 to SEL300 of
    ''' the chosen table and compares each field's Info case-insensitively. Example: if SEL7's Info
    ''' is "Farbe", the input "farbe" returns "SEL7".
    ''' </summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")> Public Function BPGetSelNrfromSelName(ByVal Tabelle As BPTabellenname_Auswahl, ByVal Selfeldname As String) As String

        Dim Z As Integer
        Dim Ausgabe As String

        Ausgabe = System.String.Empty
        Select Case Tabelle
            Case BPTabellenname_Auswahl.ARTIKEL
                ' A field that does not exist throws inside the Try and is skipped, so gaps in the
                ' SEL numbering do not stop the search. A Nothing Selfeldname also throws there,
                ' so every pass fails and the result is empty.
                For Z = 1 To 300
                    Try
                        If Selfeldname.ToUpper = StringNOTDBNull(BPArtikel.Fields.Item("SEL" & Trim(Z.ToString)).Info, "").ToUpper Then
                            Ausgabe = "SEL" & Z.ToString
                            Return Ausgabe
                        End If
                    Catch ex As System.Exception
                    End Try
                Next
            Case BPTabellenname_Auswahl.ADRESSEN
                For Z = 1 To 300
                    Try
                        If Selfeldname.ToUpper = StringNOTDBNull(BPAdressen.Fields.Item("SEL" & Trim(Z.ToString)).Info, "").ToUpper Then
                            Ausgabe = "SEL" & Z.ToString
                            Return Ausgabe
                        End If
                    Catch ex As System.Exception
                    End Try
                Next
            Case BPTabellenname_Auswahl.ANSPRECHPARTNER
                For Z = 1 To 300
                    Try
                        If Selfeldname.ToUpper = StringNOTDBNull(BPAnsprechpartner.Fields.Item("SEL" & Trim(Z.ToString)).Info, "").ToUpper Then
                            Ausgabe = "SEL" & Z.ToString
                            Return Ausgabe
                        End If
                    Catch ex As System.Exception
                    End Try
                Next
            Case BPTabellenname_Auswahl.ANSCHRIFTEN
                For Z = 1 To 300
                    Try
                        If Selfeldname.ToUpper = StringNOTDBNull(BPAnschriften.Fields.Item("SEL" & Trim(Z.ToString)).Info, "").ToUpper Then
                            Ausgabe = "SEL" & Z.ToString
                            Return Ausgabe
                        End If
                    Catch ex As System.Exception
                    End Try
                Next
        End Select
        ' Reached when no caption matched or the table is not one of the four handled cases,
        ' giving an empty string.
        Return Ausgabe
    End Function
    ''' <summary>
    ''' Stamps the current article record with a new change date. Only ARTIKEL is handled; other
    ''' tables return True without any change.
    ''' </summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")> Public Function BPChangeLastAendDat(ByVal Tabelle As BPTabellenname_Auswahl, Optional ByVal MitDSSuche As Boolean = False) As Boolean 'Now
        Dim Erg As Boolean, myDate As Date, myErstBzr As String
        ' Taken once at entry, so the stored change date is the moment of the call, not the moment
        ' of Post.
        Dim myAendDat As Date = Now
        Erg = True

        Select Case Tabelle
            Case BPTabellenname_Auswahl.ARTIKEL
                If Not MitDSSuche Then
                    ' Creation date and creator are read from the current record before locking
                    ' and passed back unchanged to SetSatzDatum, so only the change date is new.
                    myDate = CType(BPArtikel.Fields.Item("ErstDat").Value, Date)
                    myErstBzr = BPArtikel.Fields.Item("ErstBzr").Text
                    If BPArtikel_Edit() = "" Then 'Datsatz sperren
                        BPArtikel.SetSatzDatum(myDate, myErstBzr, myAendDat, "COM")
                        Try
                            BPArtikel.Post()
                        Catch ex As Exception
                            BPArtikel.Cancel()
                            Return False
                        End Try
                    End If
                Else

                    ' With MitDSSuche set, the record is left untouched and the call reports
                    ' success.
                    Return True
                End If
        End Select
        Return Erg
    End Function
    ''' <summary>
    ''' Renumbers a document's positions by a numeric article field, given by Sortfeld. Lines are
    ''' sorted by that field and then by their old line number, and get line and position numbers 1,
    ''' 2, 3 … in that order. The article dataset's cursor is moved as a side effect.
    ''' </summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")> Public Sub BPSortVorgangPositionen(ByVal Belegnr As String, ByVal Sortfeld As String)
        Dim myData As New SortedDictionary(Of String, String)
        Dim Zz As Integer
        Dim myKey As String
        Dim EintragData As KeyValuePair(Of String, String)

        With BPVorgangPosition
            ' Partial key on the document number only (KeyFieldCount = 1); the loop then reads
            ' until Belegnr changes or the table ends.
            .Indices("Nr").Select()
            .SetKey()
            .KeyFieldCount = 1
            BPVorgangposition_Belegnr.AsString = Belegnr
            If .GotoKey Then

                While (BPVorgangposition_Belegnr.Text = Belegnr And Not .Eof)
                    BPArtikel.Indices("nr").Select()
                    BPArtikel.SetKey()
                    BPARTIKEL_ARTNR.AsString = BPVorgangposition_ArtNr.Text

                    ' Lines whose article is not found (e.g. text lines) are added with the sort
                    ' value 0, so they are renumbered with the others.
                    If BPArtikel.GotoKey Then
                        ' Val turns non-numeric text into 0, so such articles sort with the
                        ' not-found lines. Values of three or more digits get no padding.
                        Select Case CStr(CInt(Val((BPArtikel.Fields(Sortfeld).Text)))).Length
                            Case 2
                                myKey = "0"
                            Case 1
                                myKey = "00"
                            Case Else
                                myKey = ""
                        End Select
                        myKey &= CStr(CInt(Val((BPArtikel.Fields(Sortfeld).Text)))) & "-" & BPVorgangPosition.Fields.Item("Zeilennr").Text
                        myData.Add(myKey, BPVorgangPosition.Fields.Item("Zeilennr").Text & "|" & BPVorgangposition_ArtNr.Text)
                    Else
                        myData.Add("000-" & BPVorgangPosition.Fields.Item("Zeilennr").Text, BPVorgangPosition.Fields.Item("Zeilennr").Text & "|" & BPVorgangposition_ArtNr.Text)
                    End If
                    BPVorgangPosition.Next()
                End While
            End If

            ' First pass writes 900 + rank, e.g. the third sorted line becomes 903. This keeps the
            ' new numbers apart from the old ones still held by lines not yet processed.
            Zz = 1
            For Each EintragData In myData
                ' Each line is found again by article, document number and its old line number,
                ' taken from the dictionary value.
                .Indices("ArtNr").Select()
                .SetKey()
                BPVorgangposition_ArtNr.AsString = Mid(EintragData.Value, InStr(EintragData.Value, "|") + 1)
                BPVorgangposition_Belegnr.AsString = Belegnr
                BPVorgangPosition.Fields.Item("Zeilennr").AsInteger = CInt(Left(EintragData.Value, InStr(EintragData.Value, "|") - 1))
                If .GotoKey Then
                    .Edit()
                    BPVorgangPosition.Fields.Item("Zeilennr").Value = 900 + Zz
                    BPVorgangPosition.Fields.Item("PosNr").Value = 900 + Zz
                    .Post()
                End If
                Zz += 1
            Next
            ' Second pass walks the document again and subtracts 900 from every line above 899, so
            ' 903 becomes 3. A line that already had a number of 900 or more before the call would
            ' also be reduced.
            BPVorgangPosition.Indices("Nr").Select()
            BPVorgangPosition.SetKey()
            BPVorgangPosition.KeyFieldCount = 1
            BPVorgangposition_Belegnr.AsString = Belegnr
            If .GotoKey Then

                While (BPVorgangposition_Belegnr.Text = Belegnr And Not .Eof)
                    If CInt(Val(BPVorgangPosition.Fields("Zeilennr").Value)) > 899 Then
                        .Edit()
                        BPVorgangPosition.Fields("Zeilennr").Text = CStr(Val(BPVorgangPosition.Fields("Zeilennr").Text) - 900)
                        BPVorgangPosition.Fields("Posnr").Text = CStr(Val(BPVorgangPosition.Fields("Posnr").Text) - 900)

                        .Post()
                    End If
                    .Next()
                End While
            End If
        End With

    End Sub
    ''' <summary>
    ''' Clears the standard-supplier flag (StdKZ = 0) on every supplier row of the given article.
    ''' Rows that cannot be locked keep their flag. The result is always True.
    ''' </summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")> Public Function BPArtikellieferantenRemoveStdkz(ByVal MasterArtNr As String) As Boolean
        With BPArtikelLieferanten
            .First()
            BPArtikelLieferanten.Indices("ARTNRADRNR").Select()
            BPArtikelLieferanten.SetKey()
            BPArtikelLieferanten.KeyFieldCount = 1
            BPArtikelLieferanten_ArtNr.AsString = MasterArtNr
            ' The GotoKey result is not checked; the loop condition on ArtNr decides whether any
            ' row is processed.
            .GotoKey()
            While (Not .Eof And BPArtikelLieferanten_ArtNr.Text = MasterArtNr)
                If BPArtikellieferanten_Edit() = "" Then
                    BPArtikelLieferanten_StdKZ.Value = 0
                    .Post()

                End If
                .Next()
            End While
        End With
        Return True
    End Function


    ''' <summary>
    ''' Appends a new record to the chart of accounts, retrying once after a failure. It returns an
    ''' empty string on success, or the collected error text after two failed attempts.
    ''' </summary>
    Public Function BPKontenplan_Append() As String

        Try
            BPKontenplan.Append()
        Catch ex As System.Exception
            BPKontenplan.Cancel()
            ' Meldung is module-wide. If the retry succeeds, the first error text stays in it, but
            ' the function still returns empty.
            Meldung = "(1) Es gab einen Fehler beim Versuch einen Datensatz an die Tabelle Kontenplan zu hängen." & vbCrLf & ex.Message
            ' Waits five seconds before the single retry; the calling thread is blocked for that
            ' time.
            Threading.Thread.Sleep(5000)
            Try
                BPKontenplan.Append()
            Catch ex2 As System.Exception
                BPKontenplan.Cancel()
                Meldung &= vbCrLf
                Meldung &= "(2) Es gab auch beim zweiten Versuch einen Fehler einen Datensatz an die Tabelle Kontenplan zu hängen." & vbCrLf & ex2.Message

                ' The calling procedure's name is put in front so the log entry shows where the
                ' append was requested.
                Meldung = GetCallingProcedure() & vbCrLf & Meldung
                Protokoll.WriteErrorEntry("BPKontenplan_Append: " & Meldung)

                Return Meldung
            End Try
        End Try

        Return System.String.Empty
    End Function
    ''' <summary>
    ''' Turns free text into a file-name-safe picture name. It removes or transliterates special
    ''' characters, replaces spaces with "_" and finally swaps every character outside a fixed Latin
    ''' set for "-". With PunktErlaubt False a dot is also replaced. Example: "Äpfel (rot).jpg"
    ''' becomes "AEpfel_rot-jpg" before CleanFilename runs.
    ''' </summary>
    Public Function BPBildnameKorrektur(ByVal Bildname As String, Optional ByVal PunktErlaubt As Boolean = False) As String
        Dim B As Integer
        Dim Zeichen As String
        Dim Erlaubet As String

        ' An empty name returns at once. A Nothing name throws here.
        If Bildname.Length = 0 Then Return ""
        Bildname = Bildname.Replace("/", "")
        Bildname = Bildname.Replace("\", "")
        Bildname = Bildname.Replace(":", "")
        Bildname = Bildname.Replace("*", "")
        Bildname = Bildname.Replace("?", "")
        Bildname = Bildname.Replace(Chr(34), "")
        Bildname = Bildname.Replace("<", "")
        Bildname = Bildname.Replace(">", "")
        Bildname = Bildname.Replace("|", "")
        Bildname = Bildname.Replace("(", "")
        Bildname = Bildname.Replace(")", "")
        Bildname = Bildname.Replace(",", "")
        Bildname = Bildname.Replace("+", "")
        Bildname = Bildname.Replace("&", "")
        Bildname = Bildname.Replace(vbCr, "")
        Bildname = Bildname.Replace(vbLf, "")

        ' Umlauts and the other special letters must be converted before the whitelist loop, or
        ' they would each become "-".
        Bildname = Bildname.Replace("ü", "ue")
        Bildname = Bildname.Replace("ö", "oe")
        Bildname = Bildname.Replace("ä", "ae")
        Bildname = Bildname.Replace("Ü", "UE")
        Bildname = Bildname.Replace("Ö", "OE")
        Bildname = Bildname.Replace("Ä", "AE")
        Bildname = Bildname.Replace("ß", "ss")

        Bildname = Bildname.Replace("²", "2")
        Bildname = Bildname.Replace("³", "3")
        Bildname = Bildname.Replace("µ", "micro")

        Bildname = Bildname.Replace("'", "")
        Bildname = Bildname.Replace(" ", "_")
        Bildname = Replacestr(Bildname, "__", "_")
        Bildname = Replacestr(Bildname, "--", "-")

        'Nur die oben angegeben Zeichen einlassen, keine ausländischen Schriftzeichen, z.B. kyrillisch
        If PunktErlaubt Then
            Erlaubet = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz._-"
        Else
            Erlaubet = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz_-"
        End If

        ' Each replacement swaps one character for one, so the length read at loop start stays
        ' valid while the string changes.
        For B = 1 To Len(Bildname)
            Zeichen = Mid(Bildname, B, 1)
            If InStr(Erlaubet, Zeichen) = 0 Then
                ' Replace changes every occurrence of that character at once, not only the one at
                ' position B.
                Bildname = Bildname.Replace(Zeichen, "-")
            End If
        Next
        Bildname = CleanFilename(Bildname, "_")
        Bildname = Replacestr(Bildname, "--", "-")
        BPBildnameKorrektur = Bildname
    End Function
    ''' <summary>
    ''' Sets the article's change date one hour before now, e.g. 14:30 becomes 13:30. Returns False
    ''' if the record cannot be locked for editing or saved.
    ''' </summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")> Public Function BPSetSatzDatum_Now(ByVal Tab As BPTabellenname_Auswahl) As Boolean 'Now
        Dim Erg As Boolean, myDate As Date, myAendDat As Date, myErstBzr As String
        Erg = True

        Select Case Tab
            Case BPTabellenname_Auswahl.ARTIKEL
                ' As in BPChangeLastAendDat, creation date and creator are read before the lock
                ' and written back unchanged. Tables other than ARTIKEL return True untouched.
                myDate = CType(BPArtikel.Fields.Item("ErstDat").Value, Date)
                myAendDat = DateAdd(DateInterval.Hour, -1, Now)
                myErstBzr = BPArtikel.Fields.Item("ErstBzr").Text
                If BPArtikel_Edit() = "" Then 'Datsatz sperren
                    BPArtikel.SetSatzDatum(myDate, myErstBzr, myAendDat, "COM")
                    Try
                        BPArtikel.Post()
                    Catch ex As System.Exception
                        BPArtikel.Cancel()
                        Return False
                    End Try
                Else
                    Return False
                End If
        End Select
        Return Erg
    End Function
    ''' <summary>
    ''' Writes one dataset's structure to the protocol at level 999. A field line ends in " +" if
    ''' the field can be accessed, else " /". Calculated fields get "*" before their name. Nested
    ''' datasets are written by recursion with two more spaces of indent.
    ''' </summary>
    Public Sub WriteDataSetInfo2Protocol(ByVal aSpaces As String, ByVal aDataSetInfo As AutoDataSetInfo, ByVal aName As String)
        Dim Sel As String
        Try
            Meldung = aSpaces & aName & aDataSetInfo.Name & " - " & aDataSetInfo.Bez
            Protokoll.WriteEntry(Meldung, 999)
            For Each BPField As AutoFieldInfo In aDataSetInfo.Fields
                If BPField.CanAccess Then
                    Sel = " +"
                Else
                    Sel = " /"
                End If
                If BPField.IsCalcField Then
                    Meldung = aSpaces & "  Field: *" & BPField.Name & " - " & BPField.Info & " (" & BPField.FieldType & ")" & Sel
                Else
                    Meldung = aSpaces & "  Field: " & BPField.Name & " - " & BPField.Info & " (" & BPField.FieldType & ")" & Sel
                End If
                Protokoll.WriteEntry(Meldung, 999)
            Next

            For Each myIndex As AutoIndexInfo In aDataSetInfo.Indices
                Meldung = aSpaces & "  Index: " & myIndex.Name & " - " & myIndex.Info
                Protokoll.WriteEntry(Meldung, 999)
                For Each BPField As AutoFieldInfo In myIndex.IndexFields
                    Meldung = aSpaces & "    IndexField:" & BPField.Name & " - " & BPField.Info
                    Protokoll.WriteEntry(Meldung, 999)
                Next
            Next

            For Each BPNestedDataSet As AutoDataSetInfo In aDataSetInfo.NestedDataSets
                WriteDataSetInfo2Protocol("  " & aSpaces, BPNestedDataSet, "NestedDataSet: ")
            Next
        Catch ex As System.Exception
            ' One error ends the dump of this dataset and its nested sets, and a single error
            ' entry is written instead.
            Meldung = "ein Fehler ist aufgetreten beim Versuch die Datenfelder in das Protokoll zu schreiben: " & ex.Message
            Protokoll.WriteErrorEntry("WriteDataSetInfo2Protocol: " & Meldung)
        End Try
    End Sub
    ''' <summary>
    ''' Dumps the structure of every dataset known to BPapp, with an empty protocol line after each.
    ''' Errors inside a single dataset are logged by WriteDataSetInfo2Protocol. Errors from
    ''' enumerating the list are dropped silently.
    ''' </summary>
    Public Sub WriteDatasetsinfo2Protokoll()
        Try
            For Each BPDataSetInfo As AutoDataSetInfo In BPapp.DataSetInfos
                WriteDataSetInfo2Protocol("", BPDataSetInfo, "DataSet: ")
                Meldung = ""
                Protokoll.WriteEntry(Meldung, 999)
            Next
        Catch
        End Try

    End Sub


End Module
