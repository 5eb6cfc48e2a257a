' Opens the Zkl dataset nested under BPMandant, binds its Nr, Bez and Flags columns, and uses it
' together with the nested ZklSz rows to turn a purchase price into a selling price.
' BPPreisberechnung finds the Zkl record by number through the NR index and scans the ZklSz rows
' for the requested price group. It then applies that row's percentage surcharge, fixed amount,
' optional VAT and rounding group. BPMandant_Zkl_Initialisieren and
' BPMandant_Zkl_ZklSz_Initialisieren must both have run first, because the calculation reads the
' bound field variables directly.
Option Strict On
Option Explicit On
Module mdlBPKonstMandant_Zkl

    '------------------------------------------------------------------------------------'
    '                              Datensatzvariablen
    '------------------------------------------------------------------------------------'
    '*************************************************************'
    '*************  Datensatz-Klassen-Variable
    '*************************************************************'
    Public BPMandant_Zkl As BpNT.AutoDataSet

    '*************************************************************'
    '*************  Datenfeld-Klassen-Variable
    '*************************************************************'
    Public BPMandant_Zkl_Nr As BpNT.AutoField = Nothing
    Public BPMandant_Zkl_Bez As BpNT.AutoField = Nothing
    Public BPMandant_Zkl_Flags As BpNT.AutoField = Nothing


    '******************************************************************************
    'BPMandant_Zkl_init: Initialisierung aller Datenfeld-Variablen
    'Die Datenfeld-Variablen müssen für jeden Zugriff neu festgelegt werden.
    '******************************************************************************
    Public Sub BPKonstMandant_Zkl_init()
        ' Lookup errors are ignored, so a missing column leaves its variable as it was.
        ' BPPreisberechnung needs BPMandant_Zkl_Nr to be bound.
        On Error Resume Next
        BPMandant_Zkl_Nr = BPMandant_Zkl.Fields("Nr")
        BPMandant_Zkl_Bez = BPMandant_Zkl.Fields("Bez")
        BPMandant_Zkl_Flags = BPMandant_Zkl.Fields("Flags")

    End Sub


    '***************************************************************************************************** '
    ' Datensätze für Parameter - Mandant - Zuschlagskalkulation	
    '***************************************************************************************************** '
    Public Function BPMandant_Zkl_Initialisieren() As Boolean
        ' An already registered table skips to Return True without being fetched again or
        ' repositioned.
        If BPTabelleInitialisiert.Contains("MANDANT_ZKL") Then
        Else

            '-------------------------------------------------------'
            ' DataSet initialisieren
            '-------------------------------------------------------'
            Try
                BPMandant_Zkl = BPMandant.NestedDataSets.Item("Zkl")
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Zkl (Parameter - Zuschlagskalkulationen) zu initialisieren." & vbCrLf
                Meldung &= ex.Message
                Protokoll.WriteEntry("BPMandant_Zkl_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, _
                     "Fehler beim Zugriff auf " & BPProgrammversion)
                ' Returns before registering, so the next call retries.
                Return False
            End Try

            BPTabelleInitialisiert.Add("MANDANT_ZKL")
            BPMandant_Zkl.First()

            BPKonstMandant_Zkl_init()

        End If

        Return True

    End Function
    '******************************************************************************
    '' <summary>
    '' 	Liefert zum übergebenen EKPreis einen VK Preis zurück.
    '' </summary>
    '' <param name="ZusSZ">Zuschlagssatz</param>
    '' <param name="KalkZuschlagKalkulation">Kalkulationsschlüssel</param>
    '' <param name="Preisgruppe">Stellt den Wert im Feld VkLw1RdGrp dar.</param>
    '' <param name="InklMwSt">Falls True, enthält der Preis auch Mehrwertsteuer.
    '' Falls False enthält er diese nicht (Der Preis wird als Nettopreis gesehen)</param>
    '' <param name="MwStSatz">Stellt den Mehrwertsteuersatz des Mandanten dar.</param>
    '' <returns>Berechneter Preis</returns>
    '******************************************************************************
    Public Function BPPreisberechnung(ByVal EKPreis As Double, ByVal ZusSZ As Double, _
                               ByVal KalkZuschlagKalkulation As Integer, _
                               ByVal Preisgruppe As Integer, ByVal InklMwSt As Boolean, _
                               ByVal MwStSatz As Double) As Double

        Dim BpZuschlagsProzent As Double = 0

        Dim VKPreis As Double
        Dim ZuschlagsBetrag As Double = 0

        Dim Log As String

        Log = "BPPreisberechnung: EKPreis: " & EKPreis.ToString & " - EKZuschlag: " & ZusSZ.ToString
        VKPreis = 0
        ' Turns the purchase surcharge percentage into a factor. A value of 0 leaves the price
        ' unchanged (factor 1), and 20 gives (100 + 20) / 100 = 1.2, so an EK price of 10 becomes
        ' 12. A negative value such as -10 gives 0.9.
        If ZusSZ = 0 Then
            ZusSZ = 1
        Else
            ZusSZ = (100 + ZusSZ) / 100
        End If
        EKPreis *= ZusSZ
        Log = Log & " --> effEK: " & EKPreis.ToString

        ' Resets the BPMandant and Zkl cursors to their first records and makes NR the active Zkl
        ' index. These changes to shared cursors remain after the call returns.
        BPMandant.First()
        BPMandant_Zkl.First()
        ' Option Strict needs the explicit cast before Select can be called on the index item.
        CType(BPMandant_Zkl.Indices.Item("NR"), BpNT.AutoIndex).Select()

        ' SetKey, writing the number into the Nr field, and then GotoKey form the lookup on the NR
        ' index. The value written in between serves as the search key.
        BPMandant_Zkl.SetKey()
        BPMandant_Zkl_Nr.AsInteger = KalkZuschlagKalkulation
        ' When the number is not found, the result is 0. An error is logged only if the effective
        ' EK price is above 0, so a zero or negative price returns 0 without any entry.
        If Not BPMandant_Zkl.GotoKey Then
            If EKPreis > 0 Then
                Meldung = "Kann zum EK Preis: " & EKPreis.ToString & ", KalkZuschlagKalkulation: " & KalkZuschlagKalkulation.ToString & " die Zuschlagkalkulation im " & BPProgrammversion & " nicht finden. Preis: 0,- wird zurückgegeben."
                Protokoll.WriteErrorEntry("BPPreisberechnung:" & Meldung)
            End If
            Return 0
        End If
        BPMandant_Zkl_ZklSz.First()
        ' Scans the ZklSz rows linearly from the first one and stops at the first row whose Nr
        ' equals Preisgruppe, or at end of data. Or evaluates both conditions on every pass.
        Do Until BPMandant_Zkl_ZklSz.Eof Or BPMandant_ZKL_ZKLSZ_Nr.AsInteger = Preisgruppe
            BPMandant_Zkl_ZklSz.Next()
        Loop
        ' Checks the row the scan stopped on, reading a null Nr as 0. If that row is not the
        ' requested group, the result is 0 and an error is logged whatever the price.
        If IntegerNotDBNull(BPMandant_ZKL_ZKLSZ_Nr.Value, 0) <> Preisgruppe Then
            Meldung = "(2) Kann zum EK Preis: " & EKPreis.ToString & ", Preisgruppe: " & Preisgruppe.ToString & " keine Zuschlagkalkulation im " & BPProgrammversion & " finden. Preis: 0,- wird zurückgegeben."
            Protokoll.WriteErrorEntry("BPPreisberechnung:" & Meldung)
            Return 0
        End If

        ' Null columns read as 0. Example: an effective EK of 12 with VkLw1ZusSz 50 gives 12 * 150
        ' / 100 = 18, and adding VkLw1ZusBet 2 gives 20. With InklMwSt and MwStSatz 19 this
        ' becomes 20 * 119 / 100 = 23.8 before rounding.
        BpZuschlagsProzent = DoubleNOTDBNull(BPMandant_ZKL_ZKLSZ_VkLw1ZusSz.Value, 0)
        Log = Log & " Zuschlagprozent: " & BpZuschlagsProzent.ToString()
        VKPreis = EKPreis * (100 + BpZuschlagsProzent) / 100
        Log = Log & " errechneter VKPreis: " & VKPreis
        ZuschlagsBetrag = DoubleNOTDBNull(BPMandant_ZKL_ZKLSZ_VkLw1ZusBet.Value, 0)
        Log = Log & " Zuschlagbetrag: " & ZuschlagsBetrag.ToString()
        VKPreis += ZuschlagsBetrag
        Log = Log & " neuer errechneter VKPreis: " & VKPreis
        Log = Log & " MwStSatz: " & MwStSatz.ToString()
        ' VAT is applied after the fixed amount, so the fixed amount is taxed as well.
        If InklMwSt Then
            VKPreis = VKPreis * (100 + MwStSatz) / 100
            Log = Log & " Mehrwertsteuer hinzugefügt, neuer VK: " & VKPreis.ToString()
        Else
            Log = Log & " keine MwSt. hinzugefügt - der VK Preis soll netto sein. VK: " & VKPreis.ToString()
        End If
        ' Rounds with the group's VkLw1RdGrp through BPrunden. The trace collected in Log is
        ' written only here, so the early returns leave just their error messages.
        VKPreis = BPrunden(IntegerNotDBNull(BPMandant_ZKL_ZKLSZ_VkLw1RdGrp.Value, 0), VKPreis)
        Log = Log & " nach Runden: " & VKPreis.ToString()
        Protokoll.WriteEntry(Log, 999)
        Return VKPreis
    End Function
End Module
