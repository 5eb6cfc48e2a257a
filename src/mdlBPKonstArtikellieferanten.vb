' Opens the ArtikelLieferanten dataset once, caches AutoField handles to its columns, and wraps
' Edit and Append in retry logic. BPArtikelLieferanten_Initialisieren must run first. On the first
' open it also reads the number of purchase prices into BPAnzahl_freigeschalteter_Einkaufspreise
' through BPAnzahl_EKPreise. The Edit and Append helpers report errors by returning a message
' string instead of throwing, and an empty string means success. On each failed attempt they call
' Cancel, which discards any half-started edit or append.
Imports BpNT.MBSInterfaces
Module mdlBPKonstArtikellieferanten
    Public BPArtikelLieferanten As BpNT.AutoDataSet

    Public BPArtikelLieferanten_AdrNr As BpNT.AutoField = Nothing
    Public BPArtikelLieferanten_ArtNr As BpNT.AutoField = Nothing
    Public BPArtikelLieferanten_waehr As BpNT.AutoField = Nothing
    Public BPArtikelLieferanten_StdEkNr As BpNT.AutoField = Nothing
    Public BPArtikelLieferanten_StdKZ As BpNT.AutoField = Nothing
    Public BPArtikelLieferanten_PreisMge As BpNT.AutoField = Nothing
    Public BPArtikelLieferanten_MindBMge As BpNT.AutoField = Nothing
    Public BPArtikelLieferanten_FolgBMge As BpNT.AutoField = Nothing
    Public BPArtikelLieferanten_LtzEKDat As BpNT.AutoField = Nothing
    Public BPArtikelLieferanten_EK0_PREIS As BpNT.AutoField = Nothing
    Public BPArtikelLieferanten_StdPreis As BpNT.AutoField = Nothing
    Public BPArtikelLieferanten_EK0_EffEKl1 As BpNT.AutoField = Nothing    'ohne Rabatte und Sonderangebot inkl. Frachtanteil
    Public BPArtikelLieferanten_StdEffEKL1 As BpNT.AutoField = Nothing  '(StdPreis*(1-StdRabSz)*(1-StdZusz)* (1+ Zuschlag %+ Fracht %)/PreisMge
    Public BPArtikelLieferanten_EK0_RabSZ As BpNT.AutoField = Nothing
    Public BPArtikelLieferanten_EK0_EffEK As BpNT.AutoField = Nothing
    Public BPArtikelLieferanten_EK0_BstNr As BpNT.AutoField = Nothing
    Public BPArtikelLieferanten_Einh As BpNT.AutoField = Nothing
    Public BPArtikelLieferanten_LiefZt As BpNT.AutoField = Nothing
    Public BPArtikelLieferanten_EK0_ZusSz As BpNT.AutoField = Nothing
    Public BPArtikelLieferanten_EK0_Spr As BpNT.AutoField = Nothing
    Public BPArtikelLieferanten_EK0_sVonDat As BpNT.AutoField = Nothing
    Public BPArtikelLieferanten_EK0_sbisdat As BpNT.AutoField = Nothing
    Public BPArtikelLieferanten_STDBSTNR As BpNT.AutoField = Nothing
    Public BPArtikelLieferanten_FRACHTBET As BpNT.AutoField = Nothing

    'BPArtikelLieferanten_init
    Sub BPKonstArtikellieferanten_init()
        ' On Error Resume Next

        BPArtikelLieferanten_AdrNr = BPArtikelLieferanten.Fields!AdrNr
        BPArtikelLieferanten_ArtNr = BPArtikelLieferanten.Fields!ArtNr
        BPArtikelLieferanten_waehr = BPArtikelLieferanten.Fields!waehr
        BPArtikelLieferanten_StdEkNr = BPArtikelLieferanten.Fields!Stdeknr
        BPArtikelLieferanten_StdKZ = BPArtikelLieferanten.Fields!StdKZ
        BPArtikelLieferanten_PreisMge = BPArtikelLieferanten.Fields!PreisMge
        BPArtikelLieferanten_MindBMge = BPArtikelLieferanten.Fields!MindBMge
        BPArtikelLieferanten_FolgBMge = BPArtikelLieferanten.Fields!FolgBMge
        BPArtikelLieferanten_LtzEKDat = BPArtikelLieferanten.Fields!LtzEKDat
        BPArtikelLieferanten_EK0_PREIS = BPArtikelLieferanten.Fields!EK0Preis
        BPArtikelLieferanten_EK0_RabSZ = BPArtikelLieferanten.Fields!EK0RabSz
        BPArtikelLieferanten_EK0_EffEK = BPArtikelLieferanten.Fields!EK0EffEK
        BPArtikelLieferanten_StdPreis = BPArtikelLieferanten.Fields!StdPreis
        BPArtikelLieferanten_EK0_EffEKl1 = BPArtikelLieferanten.Fields!EK0EffEKL1
        BPArtikelLieferanten_StdEffEKL1 = BPArtikelLieferanten.Fields!StdEffEKL1
        BPArtikelLieferanten_EK0_BstNr = BPArtikelLieferanten.Fields!EK0BstNr
        BPArtikelLieferanten_Einh = BPArtikelLieferanten.Fields!Einh
        BPArtikelLieferanten_LiefZt = BPArtikelLieferanten.Fields!LiefZt
        BPArtikelLieferanten_EK0_ZusSz = BPArtikelLieferanten.Fields!EK0ZusSz
        BPArtikelLieferanten_EK0_Spr = BPArtikelLieferanten.Fields!EK0SPr
        BPArtikelLieferanten_EK0_sVonDat = BPArtikelLieferanten.Fields!Ek0sVonDat
        BPArtikelLieferanten_EK0_sbisdat = BPArtikelLieferanten.Fields!Ek0sbisDat
        BPArtikelLieferanten_StdBstNr = BPArtikelLieferanten.Fields!STDBSTNR
        BPArtikelLieferanten_FRACHTBET = BPArtikelLieferanten.Fields!FRACHTBET

    End Sub


    'BPArtikelLieferanten_Initialisieren
    Function BPArtikelLieferanten_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean

        ' The ARTIKELLIEFERANTEN key guards the creation, so only the first successful call builds
        ' the dataset and reads the purchase-price count.
        If BPTabelleInitialisiert.Contains("ARTIKELLIEFERANTEN") = True Then
        Else
            Try
                BPArtikelLieferanten = BPapp.DataSetInfos.Item("ArtikelLieferanten").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle ArtikelLieferanten zu initialisieren." & vbCrLf
                Meldung &= ex.Message
                Protokoll.WriteEntry("BPArtikelLieferanten_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                BPArtikelLieferanten_Initialisieren = False
                Exit Function
            End Try
            BPTabelleInitialisiert.Add("ARTIKELLIEFERANTEN")
            BPArtikelLieferanten.First()
            ' The price count is read only here, at first open, so later calls keep the value
            ' stored at that time.
            BPAnzahl_freigeschalteter_Einkaufspreise = BPAnzahl_EKPreise()
        End If

        'Nur initialisieren, wenn bisher noch nicht geschehen
        If MitInit = True And BPTabelleInitialisiert.Contains("ARTIKELLIEFERANTEN_INIT") = False Then
            'Feldvariablen für Tabelle ArtikelLieferanten initialisieren
            BPKonstArtikellieferanten_init()
            BPTabelleInitialisiert.Add("ARTIKELLIEFERANTEN_INIT")
        Else
            ' This branch runs when MitInit is False or when the full binding was already done. It
            ' rebinds ArtNr and AdrNr on every such call and ignores any error, so these two
            ' handles are set even when the other handles stay Nothing.
            Try
                BPArtikelLieferanten_ArtNr = BPArtikelLieferanten.Fields!ArtNr
            Catch ex As Exception
            End Try
            Try
                BPArtikelLieferanten_AdrNr = BPArtikelLieferanten.Fields!AdrNr
            Catch ex As Exception
            End Try
        End If

        Return (True)
    End Function

    'BPArtikellieferanten_Edit
    Function BPArtikellieferanten_Edit() As String
        ' Edit is tried up to 1001 times (counter 0 to 1000), with a 5 s pause after each failure
        ' except the last. In the worst case the caller blocks for 1000 × 5 s = 5000 s, about 83
        ' minutes. The result is "" on success, or the message from the final failure.
        Dim FehlerZaehler As Integer = 0
        Dim Rueckgabewert As String = ""
        For FehlerZaehler = 0 To 1000
            Try
                BPArtikelLieferanten.Edit()
                Rueckgabewert = ""
                Exit For
            Catch ex As Exception
                ' Cancel comes before the pause, so the next attempt starts from a record that is
                ' not in edit state.
                BPArtikelLieferanten.Cancel()
                Meldung = "(" & FehlerZaehler.ToString & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Artikellieferanten zu editieren." & vbCrLf & ex.Message
                Protokoll.WriteErrorEntry("BPArtikellieferanten_Edit: " & Meldung)
                ' Only the last failure ends the loop with a message; earlier failures are logged
                ' with their attempt number and then retried.
                If FehlerZaehler = 1000 Then
                    Rueckgabewert = Meldung
                    Exit For
                Else
                    System.Threading.Thread.Sleep(5000)
                End If
            End Try
        Next
        Return (Rueckgabewert)
    End Function


    'BPArtikellieferanten_Append
    Function BPArtikellieferanten_Append() As String
        ' Append gets two attempts with a 5 s pause between them. After a second failure, both
        ' error texts and the calling procedure are combined into the returned message, and that
        ' message is logged.
        Try
            BPArtikelLieferanten.Append()
        Catch ex As Exception
            BPArtikelLieferanten.Cancel()
            Meldung = "(1) Es gab einen Fehler beim Versuch einen Datensatz an die Tabelle Artikellieferanten zu hängen." & vbCrLf & ex.Message
            System.Threading.Thread.Sleep(5000)
            Try
                BPArtikelLieferanten.Append()
            Catch ex2 As Exception
                BPArtikelLieferanten.Cancel()
                Meldung &= vbCrLf
                Meldung &= "(2) Es gab auch beim zweiten Versuch einen Fehler einen Datensatz an die Tabelle Artikellieferanten zu hängen." & vbCrLf & ex2.Message
                Meldung = GetCallingProcedure() & vbCrLf & Meldung
                Protokoll.WriteErrorEntry("BPArtikellieferanten_Append: " & Meldung)
                Return (Meldung)
            End Try
        End Try
        ' An empty string tells the caller that one of the two attempts succeeded.
        Return ("")
    End Function


    ''' <summary>
    ''' Returns the purchase-price count taken from the application's DataSetInfos values and falls
    ''' back to 1 if reading it throws.
    ''' </summary>
    Function BPAnzahl_EKPreise() As Integer

        Dim Anzahl_Einkaufspreise As Integer

        ' The shared count is set to 1 before the read. When called from
        ' BPArtikelLieferanten_Initialisieren, the returned value overwrites it right afterwards.
        BPAnzahl_freigeschalteter_Einkaufspreise = 1
        Anzahl_Einkaufspreise = 1

        Try
            ' The value comes from the EKS entry, and 0 is passed to IntegerNotDBNull as the
            ' fallback argument. Only an exception leads to 1.
            Anzahl_Einkaufspreise = IntegerNotDBNull(BPapp.DataSetInfos.Values("EKS"), 0)
        Catch ex As Exception
            Protokoll.WriteErrorEntry("BPAnzahl_Einkaufspreise: Fehler beim Auslesen der Anzahl der Einkaufspreise: " & ex.Message)
            Anzahl_Einkaufspreise = 1
        End Try

        Return (Anzahl_Einkaufspreise)
    End Function

End Module
