' Keeps the address table of the BpNT data layer in module-wide state: the main address dataset, a
' second dataset over the same table, cached field handles and a sorted list of the table's
' selection fields. BPAdressen_Initialisieren must run first, since every other routine here reads
' BPAdressen, and it records each finished step as a key in BPTabelleInitialisiert so that
' repeated calls skip work already done. BPAdressen_BnkVb_Initialisieren then opens the nested
' bank rows, which BPBankanlegen_Prüfen needs to compare, add and link a bank connection. The
' append and edit helpers retry after failures and return an empty string on success or the error
' text.
Imports bp = BpNT


Module mdlBPKonstAdressen
    ''' <summary>
    ''' Created once by BPAdressen_Initialisieren, through CreateDataSetEx or CreateDataSet
    ''' depending on the Extended argument.
    ''' </summary>
    Public BPAdressen As bp.AutoDataSet
    ''' <summary>
    ''' Second dataset opened on the same "Adressen" info. It stays Nothing if creating it failed,
    ''' and that failure does not make BPAdressen_Initialisieren return False.
    ''' </summary>
    Public BPFTPAdressen As bp.AutoDataSet
    ''' <summary>
    ''' Filled by BPSelFeldAdressenLaden and keyed by the integer read from each field name after
    ''' its first three characters, so the entries are sorted numerically.
    ''' </summary>
    Public BPSelFeldAdressen As New SortedList
    ''' <summary>
    ''' Field handles for BPAdressen. They stay Nothing until BPKonstAdressen_init binds them, or,
    ''' for AdrNr and Suchbeg, until the shorter branch of BPAdressen_Initialisieren binds them.
    ''' </summary>
    Public BPAdressen_AdrNr As bp.AutoField = Nothing
    Public BPAdressen_ReAnsNr As bp.AutoField = Nothing
    Public BPAdressen_LiAnsNr As bp.AutoField = Nothing
    Public BPAdressen_Status As bp.AutoField = Nothing
    Public BPAdressen_WShopAdrKz As bp.AutoField = Nothing
    Public BPAdressen_UStId As bp.AutoField = Nothing
    Public BPAdressen_UStKat As bp.AutoField = Nothing
    Public BPAdressen_IklStKz As bp.AutoField = Nothing
    Public BPAdressen_Mahnzt As bp.AutoField = Nothing
    Public BPAdressen_BKtoNr As bp.AutoField = Nothing
    Public BPAdressen_ArtPrGrp As bp.AutoField = Nothing
    Public BPAdressen_BLZ As bp.AutoField = Nothing
    Public BPAdressen_BLZNR As bp.AutoField = Nothing
    Public BPAdressen_BkKuBez As bp.AutoField = Nothing
    Public BPAdressen_KNr As bp.AutoField = Nothing
    Public BPAdressen_KInhab As bp.AutoField = Nothing
    Public BPAdressen_Zahlart As bp.AutoField = Nothing
    Public BPAdressen_Kartart As bp.AutoField = Nothing
    Public BPAdressen_TextKz1 As bp.AutoField = Nothing
    Public BPAdressen_TextKz2 As bp.AutoField = Nothing
    Public BPAdressen_TextKz3 As bp.AutoField = Nothing
    Public BPAdressen_TextKz4 As bp.AutoField = Nothing
    Public BPAdressen_TextKz5 As bp.AutoField = Nothing
    Public BPAdressen_Suchbeg As bp.AutoField = Nothing
    Public BPAdressen_Zahlbed As bp.AutoField = Nothing
    Public BPAdressen_LtzAend As bp.AutoField = Nothing
    Public BPAdressen_Rabkz As bp.AutoField = Nothing
    Public BPAdressen_ErstDat As bp.AutoField = Nothing
    Public BPAdressen_KontDurch As bp.AutoField = Nothing
    Public BPAdressen_Memo As bp.AutoField = Nothing
    Public BPAdressen_ValutaTg As bp.AutoField = Nothing
    Public BPAdressen_SktoTg1 As bp.AutoField = Nothing
    Public BPAdressen_SktoSz1 As bp.AutoField = Nothing
    Public BPAdressen_SktoTg2 As bp.AutoField = Nothing
    Public BPAdressen_SktoSz2 As bp.AutoField = Nothing
    Public BPAdressen_NettoTg As bp.AutoField = Nothing
    Public BPAdressen_AuslKdEUKz As bp.AutoField = Nothing
    Public BPAdressen_AucWebID As bp.AutoField = Nothing
    Public BPAdressen_AucWebKz As bp.AutoField = Nothing
    Public BPAdressen_WShopID As bp.AutoField = Nothing

    ''' <summary>
    ''' Binds every handle by field name under On Error Resume Next. A field that cannot be fetched
    ''' leaves its variable unchanged (Nothing on the first run), and the remaining lines still
    ''' execute. Requires that BPAdressen already exists.
    ''' </summary>
    Public Sub BPKonstAdressen_init()
        On Error Resume Next
        BPAdressen_AdrNr = BPAdressen.Fields("AdrNr")

        BPAdressen_ReAnsNr = BPAdressen.Fields("ReAnsNr")

        BPAdressen_LiAnsNr = BPAdressen.Fields("LiAnsNr")

        BPAdressen_Status = BPAdressen.Fields("Status")

        BPAdressen_WShopAdrKz = BPAdressen.Fields("WShopAdrKz")

        BPAdressen_UStId = BPAdressen.Fields("UStId")

        BPAdressen_UStKat = BPAdressen.Fields("UStKat")

        BPAdressen_IklStKz = BPAdressen.Fields("IklStKz")

        BPAdressen_Mahnzt = BPAdressen.Fields("Mahnzt")

        BPAdressen_BKtoNr = BPAdressen.Fields("BKtoNr")

        BPAdressen_ArtPrGrp = BPAdressen.Fields("ArtPrGrp")

        BPAdressen_BLZ = BPAdressen.Fields("BLZ")

        BPAdressen_BLZNR = BPAdressen.Fields("BLZNR")

        BPAdressen_BkKuBez = BPAdressen.Fields("BKKuBez")

        BPAdressen_KNr = BPAdressen.Fields("KNr")

        BPAdressen_KInhab = BPAdressen.Fields("KInhab")

        BPAdressen_Zahlart = BPAdressen.Fields("Zahlart")

        BPAdressen_Kartart = BPAdressen.Fields("Kartart")

        BPAdressen_TextKz1 = BPAdressen.Fields("TextKz1")

        BPAdressen_TextKz2 = BPAdressen.Fields("TextKz2")

        BPAdressen_TextKz3 = BPAdressen.Fields("TextKz3")

        BPAdressen_TextKz4 = BPAdressen.Fields("TextKz4")

        BPAdressen_TextKz5 = BPAdressen.Fields("TextKz5")

        BPAdressen_Suchbeg = BPAdressen.Fields("Suchbeg")

        BPAdressen_Zahlbed = BPAdressen.Fields("Zahlbed")

        BPAdressen_LtzAend = BPAdressen.Fields("LtzAend")

        BPAdressen_Rabkz = BPAdressen.Fields("Rabkz")

        BPAdressen_ErstDat = BPAdressen.Fields("ErstDat")

        BPAdressen_KontDurch = BPAdressen.Fields("KontDurch")

        BPAdressen_Memo = BPAdressen.Fields("Memo")

        BPAdressen_ValutaTg = BPAdressen.Fields("ValutaTg")

        BPAdressen_SktoTg1 = BPAdressen.Fields("SktoTg1")

        BPAdressen_SktoSz1 = BPAdressen.Fields("SktoSz1")

        BPAdressen_SktoTg2 = BPAdressen.Fields("SktoTg2")

        BPAdressen_SktoSz2 = BPAdressen.Fields("SktoSz2")

        BPAdressen_NettoTg = BPAdressen.Fields("NettoTg")

        BPAdressen_AuslKdEUKz = BPAdressen.Fields("AuslKdEUKz")

        BPAdressen_AucWebID = BPAdressen.Fields("AucWebID")

        BPAdressen_AucWebKz = BPAdressen.Fields("AucWebKz")

        BPAdressen_WShopID = BPAdressen.Fields("WShopID")
    End Sub
    Public Function BPAdressen_Initialisieren(Optional ByVal MitInit As Boolean = True, Optional ByVal Extended As Boolean = True) As Boolean
        ' An empty Then branch means the dataset is created only on the first successful call. The
        ' key is added only after creation succeeds, so a failed call is retried next time.
        If BPTabelleInitialisiert.Contains("ADRESSEN") Then

        Else
            Try
                If Extended Then
                    BPAdressen = bpapp.DataSetInfos("Adressen").CreateDataSetEx
                Else
                    BPAdressen = bpapp.DataSetInfos("Adressen").CreateDataSet
                End If
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Adressen zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                ' Creation failure is the only path that returns False: it is logged with code 999
                ' and shown to the user in a message box.
                Protokoll.WriteEntry("BPAdressen_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPTabelleInitialisiert.Add("ADRESSEN") 'einmal der Vollständigkeit halber, bevor hier noch Schleifen drehen...
            ' Moves to the first record before the SEL field scan, which reads only field
            ' metadata.
            BPAdressen.First()
            BPSelFeldAdressenLaden()
        End If
        ' The full binding runs once per process. On later calls, or whenever MitInit is False,
        ' only AdrNr and Suchbeg are re-read, each in its own Try, so a failure on one does not
        ' stop the other. These two are the handles used by BPBankanlegen_Prüfen and
        ' BPAdresseSuchbegAnpassen.
        If MitInit And Not BPTabelleInitialisiert.Contains("ADRESSEN_INIT") Then
            BPKonstAdressen_init()
            BPTabelleInitialisiert.Add("ADRESSEN_INIT")
        Else
            Try
                BPAdressen_AdrNr = BPAdressen.Fields("AdrNr")
            Catch ex As Exception
            End Try
            Try
                BPAdressen_Suchbeg = BPAdressen.Fields("Suchbeg")
            Catch ex As Exception
            End Try
        End If
        ' Failures here are swallowed: the key is not recorded and BPFTPAdressen is set to
        ' Nothing, so a later call tries again.
        If Not BPTabelleInitialisiert.Contains("FTPADRESSEN") Then
            Try
                If Extended Then
                    BPFTPAdressen = bpapp.DataSetInfos("Adressen").CreateDataSetEx
                Else
                    BPFTPAdressen = bpapp.DataSetInfos("Adressen").CreateDataSet
                End If
                BPTabelleInitialisiert.Add("FTPADRESSEN")
            Catch ex As Exception
                BPFTPAdressen = Nothing
            End Try
        End If
        Return True
    End Function
    ''' <summary>
    ''' Opens the nested "BnkVb" dataset of BPAdressen once, so BPAdressen_Initialisieren must have
    ''' succeeded before this runs. A failure is logged, shown to the user and returned as False,
    ''' and the key stays unset so the next call retries.
    ''' </summary>
    Public Function BPAdressen_BnkVb_Initialisieren() As Boolean
        If BPTabelleInitialisiert.Contains("ADRESSEN_BNKVB") Then

        Else
            Try
                BPAdressen_BnkVb = BPAdressen.NestedDataSets("BnkVb")
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Adressen - Bankverbindungen zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPAdressen_BnkVb_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPAdressen_BnkVb.First()
            BPTabelleInitialisiert.Add("ADRESSEN_BNKVB") 'einmal der Vollständigkeit halber, bevor hier noch Schleifen drehen...
        End If
        Return True
    End Function

    ''' <summary>
    ''' Tries Append twice, with a 5-second pause between the attempts. Cancel is called after each
    ''' failure so a half-started insert does not stay open. On success it returns an empty string;
    ''' after the second failure it returns the combined message, prefixed with the calling
    ''' procedure, and also writes it to the error log.
    ''' </summary>
    Public Function BPAdressen_Append() As String
        Try
            BPAdressen.Append()
        Catch ex As Exception
            BPAdressen.Cancel()
            Meldung = "(1) Es gab einen Fehler beim Versuch einen Datensatz an die Tabelle Adressen zu hängen." & vbNewLine
            Meldung = Meldung & ex.Message
            System.Threading.Thread.Sleep(5000)
            Try
                BPAdressen.Append()
            Catch ex2 As Exception
                BPAdressen.Cancel()
                Meldung = Meldung & vbNewLine
                Meldung = Meldung & "(2) Es gab auch beim zweiten Versuch einen Fehler einen Datensatz an die Tabelle Adressen zu hängen." & vbNewLine
                Meldung = Meldung & ex2.Message
                Meldung = GetCallingProcedure() & vbNewLine & Meldung
                Protokoll.WriteErrorEntry("BPAdressen_Append: " & Meldung)
                Return Meldung
            End Try
        End Try
        Return ""
    End Function
    ''' <summary>
    ''' Retries Edit up to 1001 times (counter 0 to 1000) and logs every failure. It sleeps 5
    ''' seconds after each failed attempt except the last, so the worst case waits 1000 × 5 s = 5000
    ''' s, about 83 minutes, before returning the last message. Callers treat any non-empty result
    ''' as failure.
    ''' </summary>
    Public Function BPAdressen_Edit() As String
        Dim Zähler As Integer = 0
        Dim Ergebnis As String = ""
        For Zähler = 0 To 1000
            Try
                BPAdressen.Edit()
                Ergebnis = ""
                Exit For
            Catch ex As Exception
                BPAdressen.Cancel()
                Meldung = "(" & Zähler.ToString & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Adressen zu editieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteErrorEntry("BPAdressen_Edit: " & Meldung)
                If Zähler = 1000 Then
                    Return Meldung
                Else
                    System.Threading.Thread.Sleep(5000)
                End If
            End Try
        Next
        Return Ergebnis
    End Function
    ''' <summary>
    ''' Same two-attempt pattern as BPAdressen_Append, but applied to the nested bank dataset.
    ''' </summary>
    Public Function BPAdressen_BnkVb_Append() As String
        Try
            BPAdressen_BnkVb.Append()
        Catch ex As Exception
            BPAdressen_BnkVb.Cancel()
            Meldung = "(1) Es gab einen Fehler beim Versuch einen Datensatz an die Tabelle Adressen_Bankverbindung zu hängen." & vbNewLine
            Meldung = Meldung & ex.Message
            System.Threading.Thread.Sleep(5000)
            Try
                BPAdressen_BnkVb.Append()
            Catch ex2 As Exception
                BPAdressen_BnkVb.Cancel()
                Meldung = Meldung & vbNewLine
                Meldung = Meldung & "(2) Es gab auch beim zweiten Versuch einen Fehler einen Datensatz an die Tabelle Adressen_Bankverbindung zu hängen." & vbNewLine
                Meldung = Meldung & ex2.Message
                Meldung = GetCallingProcedure() & vbNewLine & Meldung
                Protokoll.WriteErrorEntry("BPAdressen_BnkVb_Append: " & Meldung)
                Return Meldung
            End Try
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Rebuilds BPSelFeldAdressen from every field whose name starts with "SEL" in any letter case,
    ''' skipping fields whose type text reads as the access-denied marker. Errors on a single field
    ''' are swallowed, so one unreadable field does not stop the scan.
    ''' </summary>
    Public Sub BPSelFeldAdressenLaden()
        BPSelFeldAdressen.Clear()
        Dim sfnr As Integer = 0
        Dim Feld As bp.AutoField
        For Each Feld In BPAdressen.Fields
            Try
                If Feld.Name.ToUpper.StartsWith("SEL") Then
                    If Feld.FieldType.ToLower = "(zugriff verwährt!)" Then
                    Else
                        ' Val reads the leading digits after the prefix: "Sel12" gives 12, and a
                        ' name with no digits there gives 0.
                        sfnr = CInt(Val(Mid(Feld.Name, 4)))
                        ' The shared BPSelFeld variable is filled before each Add.
                        ' BPSelFeld.SelNumber keeps the raw suffix text, while the list key is the
                        ' numeric value.
                        BPSelFeld.Fieldinfo = Feld.Info
                        BPSelFeld.SelNumber = Mid(Feld.Name, 4)
                        BPSelFeld.Fieldtype = Feld.FieldType
                        Try
                            ' SortedList.Add throws on a duplicate key, for example "SEL1" and
                            ' "SEL01" both giving 1. The exception is swallowed, so the first
                            ' field found keeps the slot.
                            BPSelFeldAdressen.Add(sfnr, BPSelFeld)
                        Catch ex As Exception
                        End Try
                    End If
                End If
            Catch ex As Exception
            End Try

        Next
    End Sub
    ''' <summary>
    ''' Input for BPBankanlegen_Prüfen. Adrnr is matched against the "Nr" index of BPAdressen, and a
    ''' Zahlart of 0 or less means no payment type is written.
    ''' </summary>
    Public Structure BPAdressen_BankDatenStruct
        Public Adrnr As String
        Public IBAN As String
        Public Bic As String
        Public KNR As String
        Public BKKubez As String
        Public BLZ As String
        Public Zahlart As Integer
    End Structure
    ''' <summary>
    ''' Ensures the given IBAN exists as a bank connection of the address and makes it the standard
    ''' one. Requires both initialisers and a bound BPAdressen_AdrNr. It exits without changes on an
    ''' empty IBAN, an unknown address or a failed edit, and also when the IBAN is already present;
    ''' in that last case the existing row's standard flag is not touched.
    ''' </summary>
    Public Sub BPBankanlegen_Prüfen(ByVal BPAdressen_BankDaten As BPAdressen_BankDatenStruct)
        Dim NeueBankAnlegen As Boolean = False
        Dim BPIBAN As String = ""
        Dim BankNr As Integer = -1

        If BPAdressen_BankDaten.IBAN.Trim = "" Then
            Protokoll.WriteEntry("Keine IBAN gefunden - Bank wird nicht angelegt.", 10)
            Exit Sub
        End If
        'Bank muss angelegt werden - vorher die vorhandenen prüfen
        BPAdressen.Indices("Nr").Select()
        ' SetKey, then writing the key field, then GotoKey is the lookup sequence. A successful
        ' GotoKey leaves BPAdressen on that address, and the nested BnkVb rows are then read and
        ' changed through that record.
        BPAdressen.SetKey()
        BPAdressen_AdrNr.AsString = BPAdressen_BankDaten.Adrnr
        If BPAdressen.GotoKey = False Then
            Protokoll.WriteEntry("Die IBAN: " & BPAdressen_BankDaten.IBAN & " soll bei der Adresse: " & BPAdressen_BankDaten.Adrnr & " hinterlegt werden - diese Adresse gibt es aber gar nicht", 999)
            Exit Sub
        End If
        Protokoll.WriteEntryProcedure("Die IBAN: " & BPAdressen_BankDaten.IBAN & " wird nun eingetragen/ geprüft bei Adresse: " & BPAdressen_BankDaten.Adrnr, 999)
        ' Spaces are removed on both sides before comparing, so "AB12 34" as input matches a
        ' stored "AB1234".
        BPAdressen_BankDaten.IBAN = Replacestr(BPAdressen_BankDaten.IBAN, " ", "").Trim
        NeueBankAnlegen = False
        BPAdressen_BnkVb.First()
        While BPAdressen_BnkVb.Eof = False
            BPIBAN = StringNOTDBNull(BPAdressen_BnkVb.Fields("IBAN").Text, "")
            BPIBAN = Replacestr(BPIBAN, " ", "").Trim
            If BPIBAN = BPAdressen_BankDaten.IBAN Then
                BankNr = IntegerNotDBNull(BPAdressen_BnkVb.Fields("Nr").Value, 0)
                Protokoll.WriteEntryProcedure("Die IBAN: " & BPAdressen_BankDaten.IBAN & " existiert bereits bei der Adresse - keine neue Bankverbindung wird eingetragen.", 999)
                Exit While
            End If
            BPAdressen_BnkVb.Next()
        End While
        If BankNr <> -1 Then
            Protokoll.WriteEntry("Die IBAN wurde gefunden - die übrigen Werte der Bankverbindung werden nicht weiter kontrolliert.", 999)
        Else
            Protokoll.WriteEntryProcedure("Eine neue Bankverbindung mit " & BPAdressen_BankDaten.IBAN & ", " & BPAdressen_BankDaten.Bic & " wird eingetragen.", 999)
            ' The address is put into edit mode before its nested bank rows change, and nothing
            ' is changed when that fails. The edit is closed by the Post after the header fields
            ' are written.
            If BPAdressen_Edit() <> "" Then Exit Sub
            ' Clears StdKz on every existing row so that the row appended below is the only one
            ' marked as standard.
            BPAdressen_BnkVb.First()
            While BPAdressen_BnkVb.Eof = False
                BPAdressen_BnkVb.Edit()
                BPAdressen_BnkVb.Fields("StdKz").Value = False
                BPAdressen_BnkVb.Post()
                BPAdressen_BnkVb.Next()
            End While
            Protokoll.WriteEntry("Bei allen Banken dieser Adresse wurde der Haken: 'ist Standard' zunächst entfernt.", 10)
            ' Values are trimmed before the emptiness checks, so a value made only of blanks
            ' counts as empty and its field is not written.
            BPAdressen_BankDaten.IBAN = BPAdressen_BankDaten.IBAN.Trim
            BPAdressen_BankDaten.Bic = BPAdressen_BankDaten.Bic.Trim
            BPAdressen_BankDaten.KNR = BPAdressen_BankDaten.KNR.Trim
            BPAdressen_BankDaten.BLZ = BPAdressen_BankDaten.BLZ.Trim
            BPAdressen_BankDaten.BKKubez = BPAdressen_BankDaten.BKKubez.Trim
            Meldung = "Eine neue Bankverbindung wird eingetragen mit folgenden Werten: "
            BPAdressen_BnkVb.Append()
            ' Each field write has its own Try, so a rejected value is logged and the remaining
            ' fields are still written. The row is posted even if some writes failed.
            Try
                BPAdressen_BnkVb.Fields("IBAN").Text = BPAdressen_BankDaten.IBAN
                Meldung = Meldung & "Iban: " & BPAdressen_BankDaten.IBAN
            Catch ex As Exception
                Protokoll.WriteErrorEntry("Fehler beim Schreiben der IBAN: " & ex.Message)
            End Try
            If BPAdressen_BankDaten.Zahlart > 0 Then
                Try
                    BPAdressen_BnkVb.Fields("ZAHLART").Value = BPAdressen_BankDaten.Zahlart
                    Meldung = Meldung & " Zahlart: " & BPAdressen_BankDaten.Zahlart.ToString
                Catch ex As Exception
                    Protokoll.WriteErrorEntry("Fehler beim Schreiben der Zahlart: " & ex.Message)
                End Try
            End If
            If BPAdressen_BankDaten.Bic = "" Then
            Else
                Try
                    BPAdressen_BnkVb.Fields("BIC").Text = BPAdressen_BankDaten.Bic
                    Meldung = Meldung & " BIC: " & BPAdressen_BankDaten.Bic
                Catch ex As Exception
                    Protokoll.WriteErrorEntry("Fehler beim Schreiben der BIC: " & ex.Message)
                End Try
            End If
            If BPAdressen_BankDaten.KNR = "" Then
            Else
                Try
                    BPAdressen_BnkVb.Fields("KNR").Text = BPAdressen_BankDaten.KNR
                    Meldung = Meldung & " KNR: " & BPAdressen_BankDaten.KNR
                Catch ex As Exception
                    Protokoll.WriteErrorEntry("Fehler beim Schreiben der KNR: " & ex.Message)
                End Try
            End If
            If BPAdressen_BankDaten.BLZ = "" Then
            Else
                Try
                    BPAdressen_BnkVb.Fields("BLZ").Text = BPAdressen_BankDaten.BLZ
                    Meldung = Meldung & " BLZ: " & BPAdressen_BankDaten.BLZ
                Catch ex As Exception
                    Protokoll.WriteErrorEntry("Fehler beim Schreiben der BLZ: " & ex.Message)
                End Try
            End If
            If BPAdressen_BankDaten.BKKubez = "" Then
            Else
                Try
                    BPAdressen_BnkVb.Fields("BKKUBEZ").Text = BPAdressen_BankDaten.BKKubez
                    Meldung = Meldung & " BKKUBEZ: " & BPAdressen_BankDaten.BKKubez
                Catch ex As Exception
                    Protokoll.WriteErrorEntry("Fehler beim Schreiben der BKKUBEZ: " & ex.Message)
                End Try
            End If
            BPAdressen_BnkVb.Fields("StdKz").Value = True
            BPAdressen_BnkVb.Post()
            ' Post stores the new row, and PostNestedDataSet then commits the nested changes for
            ' the address being edited.
            BPAdressen_BnkVb.PostNestedDataSet()
            Protokoll.WriteEntry(Meldung, 10)


            ' Scans again to read the "Nr" that the stored row received. It compares the stored
            ' text unchanged with the space-free IBAN that was just written.
            BankNr = -1
            BPAdressen_BnkVb.First()
            While BPAdressen_BnkVb.Eof = False
                If StringNOTDBNull(BPAdressen_BnkVb.Fields("IBAN").Text, "") = BPAdressen_BankDaten.IBAN Then
                    BankNr = IntegerNotDBNull(BPAdressen_BnkVb.Fields("Nr").Value, 0)
                    Protokoll.WriteEntryProcedure("Die IBAN: " & BPAdressen_BankDaten.IBAN & " existiert bereits bei der Adresse - keine neue Bankverbindung wird eingetragen.", 999)
                    Exit While
                End If
                BPAdressen_BnkVb.Next()
            End While

            ' A missing row is logged, and BLZNR on the address is then set to 0 instead of -1.
            If BankNr < 0 Then
                Protokoll.WriteErrorEntry("Die gerade angelegte Bank kann nun nicht mehr gefunden werden... Bitte Protokoll prüfen")
                BankNr = 0 'Zur Sicherheit die BLZNr auf 0 setzen...
            End If

            'jetzt noch die Bank in die BPAdresse schreiben.
            BPAdressen.Fields("IBAN").Text = BPAdressen_BankDaten.IBAN
            ' Copies the new bank data into the address header and links it through BLZNR. The
            ' Post at the end closes the edit opened by BPAdressen_Edit.
            BPAdressen.Fields("BIC").Text = BPAdressen_BankDaten.Bic
            BPAdressen.Fields("KNR").Text = BPAdressen_BankDaten.KNR
            BPAdressen.Fields("BLZ").Text = BPAdressen_BankDaten.BLZ
            BPAdressen.Fields("BKKUBEZ").Text = BPAdressen_BankDaten.BKKubez
            BPAdressen.Fields("BLZNR").Value = BankNr
            BPAdressen.Post()

            Protokoll.WriteEntryProcedure("Die IBAN: " & BPAdressen_BankDaten.IBAN & " wurde geprüft.", 10)
        End If

    End Sub

    ''' <summary>
    ''' Uppercases the search term and replaces each character that is not in the ValidChars of the
    ''' Suchbeg field with a space. For example, "Müller-Bau" becomes "MÜLLER BAU" when "-" is not
    ''' allowed. Requires a bound BPAdressen_Suchbeg.
    ''' </summary>
    Public Function BPAdresseSuchbegAnpassen(ByVal Suchbeg As String) As String
        Suchbeg = UCase(Suchbeg)
        Dim erlaubteZeichen As String
        erlaubteZeichen = BPAdressen_Suchbeg.FieldInfo.ValidChars

        Dim bc As Integer = 0
        Dim tc As String

        ' String.Replace swaps every occurrence of the character with a space of the same length,
        ' so the positions and the loop bound Len(Suchbeg), which is fixed when the loop starts,
        ' stay valid.
        For bc = 1 To Len(Suchbeg)
            tc = Mid(Suchbeg, bc, 1)
            If InStr(erlaubteZeichen, tc) = 0 Then
                Suchbeg = Suchbeg.Replace(tc, " ")
            End If
        Next
        ' Passes double spaces to Replacestr so that neighbouring replaced characters, or a
        ' replaced character beside an existing space, do not leave double spaces behind.
        Suchbeg = Replacestr(Suchbeg, "  ", " ")
        Return Suchbeg
    End Function

End Module
