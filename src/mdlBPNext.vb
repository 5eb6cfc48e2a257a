' Holds the shared session state for the accounting application's automation interface: the
' application object, lazily created table datasets, licensed feature counts and per-transaction
' helper objects, all as public module fields that other modules read and assign. BPGetFeldInfo
' maps a table name or table path to one of these datasets and looks up a field's type and
' description, falling back to "*" when the lookup fails. The three *_Initialisieren functions
' create their dataset from BPapp once per session and record it in BPTabelleInitialisiert, so
' BPapp must be set before any of them is called.
Option Explicit On
Option Strict On

Imports BpNT
Imports PureComponents.EntrySet
Imports FirebirdSql.Data.FirebirdClient


Partial Module mdlBPNext

    ''' <summary>
    ''' Kept as a string, so any comparison against it is textual unless the caller converts it.
    ''' </summary>
    Public Const BPMindestversion As String = "6001"

    'DLL Funktion um eine Console zu verstecken
    Declare Function SetWindowPos Lib "user32.dll" (
        ByVal hwnd As IntPtr, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer,
        ByVal wFlags As Integer) As Integer
    ''' <summary>
    ''' Standard Win32 values for SetWindowPos: &amp;H80 is the flag that hides the window, and -2
    ''' places it behind all topmost windows.
    ''' </summary>
    Private Const SWP_HIDEWINDOW As Integer = &H80, HWND_NOTOPMOST As Integer = -2

    Public BPNextLock As Object = New Object()
    ''' <summary>
    ''' Default feature counts. Images, descriptions and purchase prices start at 1, the others at
    ''' 0, and these values hold until other code overwrites them.
    ''' </summary>
    Public BPAnzahl_freigeschalteter_Preise As Integer = 0
    Public BPAnzahl_Freigeschalteter_Rabattgruppen As Integer = 0
    Public BPAnzahl_freigeschalteter_Artikelbilder As Integer = 1
    Public BPAnzahl_freigeschalteter_Artikelbezeichnungen As Integer = 1
    Public BPAnzahl_freigeschalteter_Artikelwebshopkategorien As Integer = 0
    Public BPAnzahl_freigeschalteter_Artikelvarianten As Integer = 0
    Public BPAnzahl_freigeschalteter_Einkaufspreise As Integer = 1
    Public BPProgrammversion As String = "büro+"
    Public BPProgrammversionHauptnummer As Integer = 10
    Public BPProgrammversionBuildNummer As Integer = 0

    Public BPKundendaten As BPKundendatenStruktur

    'New BP Application 
    Public BPapp As BpNT.Application

    'Mandantentabellen, Adresstabelle der Kunden, Vertreterstammdaten, BpNT.IAutoDataSet14 
    Public BPMandPfad As String
    ''' <summary>
    ''' A non-generic Hashtable stores keys and values as Object, so with Option Strict On callers
    ''' must cast explicitly when they read entries back.
    ''' </summary>
    Public BPIndexSelName_Hash As New Hashtable()
    Public BPSelFeld As BPSelFeldStruct
    ''' <summary>
    ''' Each AutoDataSet field stays Nothing until some code assigns it; any member access before
    ''' that throws.
    ''' </summary>
    Public BPMandant_AVkBez As BpNT.AutoDataSet
    Public BPMandant_AdrVtl As BpNT.AutoDataSet
    Public BPMandant_AdrP As BpNT.AutoDataSet
    Public BPAdressen_BnkVb As BpNT.AutoDataSet
    Public BPKontakte As BpNT.AutoDataSet
    Public BPBanken As BpNT.AutoDataSet
    Public BPKontenplan As BpNT.AutoDataSet
    Public BPSpecialObjectVorgangWandeln As BpNT.IAutoWandeln2
    Public BPSpecialObjectVorgangAnlegen As BpNT.IAutoVorgang
    Public BPSpecialObjectVorgangBuchen As BpNT.IAutoVorgang3
    Public BPSpecialObjectsoAppObject As BpNT.IAutoAppObject2
    Public BPBetragGrp As BpNT.AutoBetragGrp

    'Varaiblen für jeden Vorgang global
    Public BPSpecialObjectVorgang As BpNT.IAutoVorgang
    Public BPIAutoStrings As BpNT.IAutoStrings
    Public BPRichtext As BpNT.AutoRichText
    Public BPSpecialObjectDoublette As BpNT.IAutoDoublette
    Public BPAutoNotifications As BpNT.AutoNotifications
    Public BPAutoSpecialNachricht As BpNT.AutoSpecialNachricht
    Public BPAutoSpecialEvents As BpNT.AutoSpecialEvents
    ''' <summary>
    ''' Session flags that start False and are meant to be switched by the code that opens a
    ''' transaction or finishes initialisation.
    ''' </summary>
    Public BPTransactionStarted As Boolean = False
    Public MandantName As String = ""
    Public BPIstInitialisiert As Boolean = False
    Public BPFeldliste As New List(Of String)
    ''' <summary>
    ''' Resource keys of datasets that were created successfully. The *_Initialisieren functions
    ''' check this list first and add to it only after success, which is what makes repeated calls
    ''' cheap. Contains uses ordinal, case-sensitive string equality.
    ''' </summary>
    Public BPTabelleInitialisiert As New List(Of String)

    ''' <summary>
    ''' A Date field defaults to Date.MinValue until it is assigned.
    ''' </summary>
    Public LizenzDatum As Date

    ''' <summary>
    ''' Returns the type and description of one field. The table name picks the dataset, and the
    ''' field is fetched by name through Fields.Item. Any exception during the lookup, such as an
    ''' unknown field or a dataset that is still Nothing, resets both values to "*". A table name
    ''' that matches no Case also leaves "*" in both, since there is no Case Else.
    ''' </summary>
    Public Function BPGetFeldInfo(BPTabellenname As String, BPFeldname As String) As BPFeldInfo
        Dim BPFeldname_Info As BPFeldInfo
        ' Both values start as "*", so every path that is not filled in returns the marker.
        BPFeldname_Info.BPFeldBeschreibung = "*"
        BPFeldname_Info.BPFeldTyp = "*"
        Select Case BPTabellenname
            Case "ARTIKEL"
                Try
                    BPFeldname_Info.BPFeldTyp = mdlBPKonstArtikel.BPArtikel.Fields.Item(BPFeldname).FieldType
                    BPFeldname_Info.BPFeldBeschreibung = mdlBPKonstArtikel.BPArtikel.Fields.Item(BPFeldname).FieldInfo.Info
                Catch ex As Exception
                    BPFeldname_Info.BPFeldBeschreibung = "*"
                    BPFeldname_Info.BPFeldTyp = "*"
                End Try
            ' Singular and plural spellings, as well as path forms like "ARTIKEL->STDLIEFERANT",
            ' are folded onto the same dataset, so callers may pass either form.
            Case "ADRESSEN", "ADRESSE"
                Try
                    BPFeldname_Info.BPFeldTyp = mdlBPKonstAdressen.BPAdressen.Fields.Item(BPFeldname).FieldType
                    BPFeldname_Info.BPFeldBeschreibung = mdlBPKonstAdressen.BPAdressen.Fields.Item(BPFeldname).FieldInfo.Info
                Catch ex As Exception
                    BPFeldname_Info.BPFeldBeschreibung = "*"
                    BPFeldname_Info.BPFeldTyp = "*"
                End Try
            Case "UST", "ARTIKEL->STSCHL->MANDANT->UST"
                Try
                    BPFeldname_Info.BPFeldTyp = mdlBPKonstMandant_UST.BPMandant_Ust.Fields.Item(BPFeldname).FieldType
                    BPFeldname_Info.BPFeldBeschreibung = mdlBPKonstMandant_UST.BPMandant_Ust.Fields.Item(BPFeldname).FieldInfo.Info
                Catch ex As Exception
                    BPFeldname_Info.BPFeldBeschreibung = "*"
                    BPFeldname_Info.BPFeldTyp = "*"
                End Try
            Case "ARTIKEL->STDLIEFERANT", "ARTIKELLIEFERANTEN"
                Try
                    BPFeldname_Info.BPFeldTyp = mdlBPKonstArtikellieferanten.BPArtikelLieferanten.Fields.Item(BPFeldname).FieldType
                    BPFeldname_Info.BPFeldBeschreibung = mdlBPKonstArtikellieferanten.BPArtikelLieferanten.Fields.Item(BPFeldname).FieldInfo.Info
                Catch ex As Exception
                    BPFeldname_Info.BPFeldBeschreibung = "*"
                    BPFeldname_Info.BPFeldTyp = "*"
                End Try
            ' All ten numbered ARTAP paths share one dataset, so the number in the path does not
            ' change the result.
            Case "ARTIKEL->MANDANT->ARTAP1", "ARTIKEL->MANDANT->ARTAP2", "ARTIKEL->MANDANT->ARTAP3", "ARTIKEL->MANDANT->ARTAP4", "ARTIKEL->MANDANT->ARTAP5", "ARTIKEL->MANDANT->ARTAP6", "ARTIKEL->MANDANT->ARTAP7", "ARTIKEL->MANDANT->ARTAP8", "ARTIKEL->MANDANT->ARTAP9", "ARTIKEL->MANDANT->ARTAP10"
                Try
                    BPFeldname_Info.BPFeldTyp = mdlBPKonstMandant_ArtAP.BPMandant_ArtAP.Fields.Item(BPFeldname).FieldType
                    BPFeldname_Info.BPFeldBeschreibung = mdlBPKonstMandant_ArtAP.BPMandant_ArtAP.Fields.Item(BPFeldname).FieldInfo.Info
                Catch ex As Exception
                    BPFeldname_Info.BPFeldBeschreibung = "*"
                    BPFeldname_Info.BPFeldTyp = "*"
                End Try
            Case "ARTIKEL->MANDANT->ARTAP1->ARTAPS", "ARTIKEL->MANDANT->ARTAP2->ARTAPS", "ARTIKEL->MANDANT->ARTAP3->ARTAPS", "ARTIKEL->MANDANT->ARTAP4->ARTAPS", "ARTIKEL->MANDANT->ARTAP5->ARTAPS", "ARTIKEL->MANDANT->ARTAP6->ARTAPS", "ARTIKEL->MANDANT->ARTAP7->ARTAPS", "ARTIKEL->MANDANT->ARTAP8->ARTAPS", "ARTIKEL->MANDANT->ARTAP9->ARTAPS", "ARTIKEL->MANDANT->ARTAP10->ARTAPS", "ARTAPS"
                ' A field name containing a dot is never looked up. For example, "POS.1" gives
                ' InStr > 0 and returns the fixed "Integer" type with the position description,
                ' while "POS" goes through the dataset lookup.
                If InStr(BPFeldname, ".") = 0 Then
                    Try
                        BPFeldname_Info.BPFeldTyp = mdlBPKonstMandant_ArtAP_ArtAPs.BPMandant_ArtAP_ArtAPs.Fields.Item(BPFeldname).FieldType
                        BPFeldname_Info.BPFeldBeschreibung = mdlBPKonstMandant_ArtAP_ArtAPs.BPMandant_ArtAP_ArtAPs.Fields.Item(BPFeldname).FieldInfo.Info
                    Catch ex As Exception
                        BPFeldname_Info.BPFeldBeschreibung = "*"
                        BPFeldname_Info.BPFeldTyp = "*"
                    End Try
                Else
                    BPFeldname_Info.BPFeldTyp = "Integer"
                    BPFeldname_Info.BPFeldBeschreibung = "Position der Variante innerhalb der Ausprägung"
                End If
            Case "ARTIKEL->WGRNR", "ARTIKEL->WGRNR->WARENGRUPPEN"
                Try
                    BPFeldname_Info.BPFeldTyp = mdlBPKonstWarengruppen.BPWarengruppen.Fields.Item(BPFeldname).FieldType
                    BPFeldname_Info.BPFeldBeschreibung = mdlBPKonstWarengruppen.BPWarengruppen.Fields.Item(BPFeldname).FieldInfo.Info
                Catch ex As Exception
                    BPFeldname_Info.BPFeldBeschreibung = "*"
                    BPFeldname_Info.BPFeldTyp = "*"
                End Try
            Case "LAGER"
                Try
                    BPFeldname_Info.BPFeldTyp = mdlBPKonstLager.BPLager.Fields.Item(BPFeldname).FieldType
                    BPFeldname_Info.BPFeldBeschreibung = mdlBPKonstLager.BPLager.Fields.Item(BPFeldname).FieldInfo.Info
                Catch ex As Exception
                    BPFeldname_Info.BPFeldBeschreibung = "*"
                    BPFeldname_Info.BPFeldTyp = "*"
                End Try
            Case "EINH"
                Try
                    BPFeldname_Info.BPFeldTyp = mdlBPKonstMandant_Einh.BPMandant_Einh.Fields.Item(BPFeldname).FieldType
                    BPFeldname_Info.BPFeldBeschreibung = mdlBPKonstMandant_Einh.BPMandant_Einh.Fields.Item(BPFeldname).FieldInfo.Info
                Catch ex As Exception
                    BPFeldname_Info.BPFeldBeschreibung = "*"
                    BPFeldname_Info.BPFeldTyp = "*"
                End Try
            Case "ANSCHRIFTEN", "ANSCHRIFT", "ADRESSEN->ANSCHRIFTEN"
                Try
                    BPFeldname_Info.BPFeldTyp = mdlBPKonstAnschriften.BPAnschriften.Fields.Item(BPFeldname).FieldType
                    BPFeldname_Info.BPFeldBeschreibung = mdlBPKonstAnschriften.BPAnschriften.Fields.Item(BPFeldname).FieldInfo.Info
                Catch ex As Exception
                    BPFeldname_Info.BPFeldBeschreibung = "*"
                    BPFeldname_Info.BPFeldTyp = "*"
                End Try

            Case "ARTIKEL->ARTIKELZUSAETZE", "ARTIKELZUSAETZE"
                Try
                    BPFeldname_Info.BPFeldTyp = mdlBPKonstArtikelZusaetze.BPArtikelZusaetze.Fields.Item(BPFeldname).FieldType
                    BPFeldname_Info.BPFeldBeschreibung = mdlBPKonstArtikelZusaetze.BPArtikelZusaetze.Fields.Item(BPFeldname).FieldInfo.Info
                Catch ex As Exception
                    BPFeldname_Info.BPFeldBeschreibung = "*"
                    BPFeldname_Info.BPFeldTyp = "*"
                End Try

            Case "ANSPRECHPARTNER", "ADRESSE->ANSCHRIFTEN->ANSPRECHPARTNER"
                Try
                    BPFeldname_Info.BPFeldTyp = mdlBPKonstAnsprechpartner.BPAnsprechpartner.Fields.Item(BPFeldname).FieldType
                    BPFeldname_Info.BPFeldBeschreibung = mdlBPKonstAnsprechpartner.BPAnsprechpartner.Fields.Item(BPFeldname).FieldInfo.Info
                Catch ex As Exception
                    BPFeldname_Info.BPFeldBeschreibung = "*"
                    BPFeldname_Info.BPFeldTyp = "*"
                End Try
            ' Unlike the other cases, this one reads the module's own BPAdressen_BnkVb field. If
            ' nothing has assigned it, accessing Fields throws, and the Catch returns "*".
            Case "ADRESSEN->BNKVB"
                Try
                    BPFeldname_Info.BPFeldTyp = BPAdressen_BnkVb.Fields.Item(BPFeldname).FieldType
                    BPFeldname_Info.BPFeldBeschreibung = BPAdressen_BnkVb.Fields.Item(BPFeldname).FieldInfo.Info
                Catch ex As Exception
                    BPFeldname_Info.BPFeldBeschreibung = "*"
                    BPFeldname_Info.BPFeldTyp = "*"
                End Try
            Case "DOKUMENTE"
                Try
                    BPFeldname_Info.BPFeldTyp = mdlBPKonstDokumente.BPDokumente.Fields.Item(BPFeldname).FieldType
                    BPFeldname_Info.BPFeldBeschreibung = mdlBPKonstDokumente.BPDokumente.Fields.Item(BPFeldname).FieldInfo.Info
                Catch ex As Exception
                    BPFeldname_Info.BPFeldBeschreibung = "*"
                    BPFeldname_Info.BPFeldTyp = "*"
                End Try
            Case "ARTIKELKATEGORIEN"
                Try
                    BPFeldname_Info.BPFeldTyp = mdlBPKonstArtikelkategorien.BPArtikelkategorien.Fields.Item(BPFeldname).FieldType
                    BPFeldname_Info.BPFeldBeschreibung = mdlBPKonstArtikelkategorien.BPArtikelkategorien.Fields.Item(BPFeldname).FieldInfo.Info
                Catch ex As Exception
                    BPFeldname_Info.BPFeldBeschreibung = "*"
                    BPFeldname_Info.BPFeldTyp = "*"
                End Try

        End Select
        Return BPFeldname_Info
    End Function
    ''' <summary>
    ''' Creates the chart-of-accounts dataset once per session. A repeat call returns True straight
    ''' away. On failure it logs, shows a message box and returns False without recording the key,
    ''' so a later call tries again.
    ''' </summary>
    Public Function BPKontenplan_Initialisieren() As Boolean
        ' The resource string serves as the key in BPTabelleInitialisiert. Banken and Kontakte use
        ' their own resource keys in the same way.
        If BPTabelleInitialisiert.Contains(My.Resources.BPZugriffKontenplan) = True Then
            Return True
        End If
        Try
            ' If BPapp is still Nothing, this line throws a NullReferenceException. It is caught
            ' below and reported like any other creation error.
            BPKontenplan = BPapp.DataSetInfos.Item("Kontenplan").CreateDataSet()
        Catch ex As Exception
            ' The error text is built in the shared Meldung variable. It is written to Protokoll
            ' as an error entry and also shown to the user.
            Meldung = "Fehler beim Versuch die Tabelle Kontenplan zu initialisieren." & vbNewLine
            Meldung = Meldung + ex.Message
            Protokoll.WriteEntry("BPKontenplan_Initialisieren: " & Meldung, EventLogEntryType.Error)
            MsgBox(Meldung, vbCritical Or vbOKOnly, "Fehler beim Zugriff auf " & BPProgrammversion)
            Return False
        End Try
        ' This line sits outside the Try, so an exception from First propagates to the caller and
        ' the key is not added.
        BPKontenplan.First()

        ' The key is added only after creation and positioning have both succeeded.
        BPTabelleInitialisiert.Add(My.Resources.BPZugriffKontenplan)

        Return True

    End Function
    ''' <summary>
    ''' Same once-per-session pattern as BPKontenplan_Initialisieren, here for the banks dataset in
    ''' BPBanken.
    ''' </summary>
    Public Function BPBanken_Initialisieren() As Boolean
        If BPTabelleInitialisiert.Contains(My.Resources.BPZugriffBanken) = True Then
            Return True
        End If
        Try
            ' The dataset is looked up by the literal name "Banken", while the guard uses a
            ' resource key. The two are independent, so changing one does not change the other.
            BPBanken = BPapp.DataSetInfos.Item("Banken").CreateDataSet()
        Catch ex As Exception
            Meldung = "Fehler beim Versuch die Tabelle Banken zu initialisieren." & vbNewLine
            Meldung = Meldung + ex.Message
            Protokoll.WriteEntry("BPBanken_Initialisieren: " & Meldung, EventLogEntryType.Error)
            MsgBox(Meldung, vbCritical Or vbOKOnly, "Fehler beim Zugriff auf " & BPProgrammversion)
            Return False
        End Try
        ' Moves the new dataset to its first record before it is marked as initialised.
        BPBanken.First()

        BPTabelleInitialisiert.Add(My.Resources.BPZugriffBanken)

        Return True

    End Function
    ''' <summary>
    ''' Same once-per-session pattern, here for the contacts dataset in BPKontakte. It returns False
    ''' and stays unrecorded if creation fails.
    ''' </summary>
    Public Function BPKontakte_Initialisieren() As Boolean
        If BPTabelleInitialisiert.Contains(My.Resources.BPZugriffKontakte) = True Then
            Return True
        End If
        Try
            BPKontakte = BPapp.DataSetInfos.Item("Kontakte").CreateDataSet()
        Catch ex As Exception
            Meldung = "Fehler beim Versuch die Tabelle Kontakte zu initialisieren." & vbNewLine
            Meldung = Meldung + ex.Message
            Protokoll.WriteEntry("BPKontakte_Initialisieren: " & Meldung, EventLogEntryType.Error)
            MsgBox(Meldung, vbCritical Or vbOKOnly, "Fehler beim Zugriff auf " & BPProgrammversion)
            Return False
        End Try
        ' Positions the contacts dataset on its first record. If this throws, the exception
        ' reaches the caller and a later call will create the dataset again.
        BPKontakte.First()

        BPTabelleInitialisiert.Add(My.Resources.BPZugriffKontakte)


        ' Reached only after creation, positioning and registration have all succeeded.
        Return True

    End Function


End Module
