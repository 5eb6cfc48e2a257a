' Loads the rounding groups of the nested RDG table into the array BPMandantRDG and rounds prices
' with them. BPMandant_RDG_Initialisieren must run first, because it opens the table and binds the
' field variables. BPMandant_Rundungsgruppe_einlesen then reads those fields and copies each row
' into the slot indexed by its number. BPrunden works only from that array: it scales the price,
' rounds it, lets BPRunden_Ziffernprüfen enforce the allowed last digits, and adds a fixed amount.
Imports BpNT
Imports PureComponents

Module mdlBPKonstMandant_RDG
    Public BPMandant_Rdg As AutoDataSet

    ''' <summary>
    ''' Bound by BPKonstMandant_RDG_init. A field that cannot be bound keeps its previous value,
    ''' which is Nothing at first.
    ''' </summary>
    Public BPMandant_Rdg_Nr As AutoField = Nothing
    Public BPMandant_Rdg_RStelle As AutoField = Nothing
    Public BPMandant_Rdg_Runden As AutoField = Nothing
    Public BPMandant_Rdg_Addwert As AutoField = Nothing
    Public BPMandant_Rdg_Z0Kz As AutoField = Nothing
    Public BPMandant_Rdg_Z1Kz As AutoField = Nothing
    Public BPMandant_Rdg_Z2Kz As AutoField = Nothing
    Public BPMandant_Rdg_Z3Kz As AutoField = Nothing
    Public BPMandant_Rdg_Z4Kz As AutoField = Nothing
    Public BPMandant_Rdg_Z5Kz As AutoField = Nothing
    Public BPMandant_Rdg_Z6Kz As AutoField = Nothing
    Public BPMandant_Rdg_Z7Kz As AutoField = Nothing
    Public BPMandant_Rdg_Z8Kz As AutoField = Nothing
    Public BPMandant_Rdg_Z9Kz As AutoField = Nothing
    Public BPMandant_Rdg_Bez As AutoField = Nothing

    ''' <summary>
    ''' On Error Resume Next makes a missing column skip only its own assignment, so the other
    ''' fields are still bound and no error reaches the caller.
    ''' </summary>
    Public Sub BPKonstMandant_RDG_init()
        '//try-workaround
        On Error Resume Next

        BPMandant_Rdg_Nr = BPMandant_Rdg.Fields("Nr")
        BPMandant_Rdg_RStelle = BPMandant_Rdg.Fields("RStelle")
        BPMandant_Rdg_Runden = BPMandant_Rdg.Fields("Runden")
        BPMandant_Rdg_Addwert = BPMandant_Rdg.Fields("Addwert")
        BPMandant_Rdg_Z0Kz = BPMandant_Rdg.Fields("Z0Kz")
        BPMandant_Rdg_Z1Kz = BPMandant_Rdg.Fields("Z1Kz")
        BPMandant_Rdg_Z2Kz = BPMandant_Rdg.Fields("Z2Kz")
        BPMandant_Rdg_Z3Kz = BPMandant_Rdg.Fields("Z3Kz")
        BPMandant_Rdg_Z4Kz = BPMandant_Rdg.Fields("Z4Kz")
        BPMandant_Rdg_Z5Kz = BPMandant_Rdg.Fields("Z5Kz")
        BPMandant_Rdg_Z6Kz = BPMandant_Rdg.Fields("Z6Kz")
        BPMandant_Rdg_Z7Kz = BPMandant_Rdg.Fields("Z7Kz")
        BPMandant_Rdg_Z8Kz = BPMandant_Rdg.Fields("Z8Kz")
        BPMandant_Rdg_Z9Kz = BPMandant_Rdg.Fields("Z9Kz")
        BPMandant_Rdg_Bez = BPMandant_Rdg.Fields("Bez")

    End Sub

    ''' <summary>
    ''' The key MANDANT_RDG in BPTabelleInitialisiert makes later calls return True at once. The key
    ''' is added only after the fetch, the move to the first row and the field binding, so a failed
    ''' fetch leaves it out and the next call tries again.
    ''' </summary>
    Public Function BPMandant_RDG_Initialisieren() As Boolean

        If BPTabelleInitialisiert.Contains("MANDANT_RDG") Then
            Return True
        End If

        Try
            BPMandant_Rdg = BPMandant.NestedDataSets("RDG")
        Catch ex As Exception
            ' On failure the error is logged and shown, and False is returned without marking the
            ' table as initialised.
            Meldung = "Fehler beim Versuch die Tabelle Rundungsgruppen zu initialisieren." & vbCrLf
            Meldung += ex.Message
            Protokoll.WriteEntry("BPMandant_RDG_Initialisieren: " & Meldung, 999)
            MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
            Return False
        End Try

        BPMandant_Rdg.First()
        BPKonstMandant_RDG_init()

        BPTabelleInitialisiert.Add("MANDANT_RDG")

        Return True
    End Function

    ''' <summary>
    ''' Runden selects the mode (0 down, 1 half away from zero, 2 up). RStelle encodes the rounding
    ''' position as BPrunden reads it, AddWert is added at the end, and the ten flags list the
    ''' allowed last digits.
    ''' </summary>
    Structure BPMandant_RDGStruktur
        Dim Nummer As Integer
        Dim Runden As Integer
        Dim RStelle As Integer
        Dim AddWert As Double
        Dim Ziffer_erlaubt0 As Boolean
        Dim Ziffer_erlaubt1 As Boolean
        Dim Ziffer_erlaubt2 As Boolean
        Dim Ziffer_erlaubt3 As Boolean
        Dim Ziffer_erlaubt4 As Boolean
        Dim Ziffer_erlaubt5 As Boolean
        Dim Ziffer_erlaubt6 As Boolean
        Dim Ziffer_erlaubt7 As Boolean
        Dim Ziffer_erlaubt8 As Boolean
        Dim Ziffer_erlaubt9 As Boolean
    End Structure

    ''' <summary>
    ''' Indexed directly by group number, so usable numbers are 0 to 1000. A slot whose Nummer is
    ''' still 0 counts as a missing group in BPrunden, and nothing here clears the array.
    ''' </summary>
    Public BPMandantRDG(1000) As BPMandant_RDGStruktur

#Region "BPRunden"
    ''' <summary>
    ''' Preis wird nach den Regeln laut übergebener RdgNr gerundet zurückgeben.
    ''' </summary>
    ''' <param name="RdgNr">Die (evtl.) anzuwendende Rundungsgruppe, in der die Rundungsregeln definiert sind.</param>
    ''' <param name="Preis">Der zu rundende Preis.</param>
    ''' <returns> Der gerundete Preis.
    ''' </returns>
    Public Function BPrunden(ByVal RdgNr As Integer, ByVal Preis As Double) As Double
        Dim RundStelle As Integer
        Dim Rundungsart As Integer
        Dim Rundpreis As Double

        ' Group 0 means no rounding: the price comes back unchanged, without AddWert.
        If RdgNr = 0 Then
            BPrunden = Preis
            Exit Function
        End If
        ' A slot never filled by BPMandant_Rundungsgruppe_einlesen is reported, and callers get
        ' -999999 instead of a price.
        If BPMandantRDG(RdgNr).Nummer = 0 Then
            Meldung = "ACHTUNG - laut der aktuellen Anwendung soll nach Rundungsgruppe " & RdgNr.ToString & " gerundet werden - diese gibt es aber nicht mehr! Das Runden wird abgebrochen!"
            Protokoll.WriteEntry("BPRunden: " & Meldung, 999)
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            BPrunden = -999999
            Exit Function
        End If
        Rundungsart = BPMandantRDG(RdgNr).Runden
        RundStelle = BPMandantRDG(RdgNr).RStelle

        '//oft sinnvollen Zusatz errechnen...
        Dim ErgebZusatz As Integer = Val(Mid(Trim(Str(RundStelle)), 2))

        ' ErgebZusatz is RStelle without its first character: 12 gives 2, 18 gives 8, a single
        ' digit gives 0. Below 5 it is the power of ten whole units are rounded to (2 rounding up:
        ' 1234 -> 1300). Above 5, 10 minus it is the number of decimals kept (8: two decimals).
        ' Exactly 5, or a Rundungsart other than 0, 1 or 2, matches no branch, so the price stays
        ' unrounded and only AddWert is added.
        Rundpreis = Preis
        ' Dividing by 10^ErgebZusatz moves the rounding point to the units, and multiplying
        ' restores the scale. The digit check therefore sees the restored units digit, which is 0
        ' whenever ErgebZusatz is at least 1.
        If Rundungsart = 2 And ErgebZusatz < 5 Then                                               'aufrunden
            Preis = Preis / 10 ^ ErgebZusatz
            Rundpreis = Math.Ceiling(Preis)
            Rundpreis = Rundpreis * 10 ^ ErgebZusatz
            Rundpreis = BPRunden_Ziffernprüfen(Rundpreis, RdgNr)
        ElseIf Rundungsart = 2 And ErgebZusatz > 5 Then
            ErgebZusatz = 10 - ErgebZusatz
            ' Decimal keeps 1.1 * 100 at exactly 110. In Double the product lands slightly above
            ' 110, and Ceiling would give 111.
            Preis = CDec(Preis) * CDec(10 ^ ErgebZusatz)
            Rundpreis = Math.Ceiling(Preis)
            Rundpreis = BPRunden_Ziffernprüfen(Rundpreis, RdgNr)
            Rundpreis = Rundpreis / 10 ^ ErgebZusatz
        End If

        ' BPRunden_Ziffernprüfen only adds, so rounding down can still end above the floor. For
        ' example, 1234 with ErgebZusatz 0 and only 9 allowed returns 1239.
        If Rundungsart = 0 And ErgebZusatz < 5 Then                                               'abrunden
            Preis = Preis / 10 ^ ErgebZusatz
            Rundpreis = Math.Floor(Preis)
            Rundpreis = Rundpreis * 10 ^ ErgebZusatz
            Rundpreis = BPRunden_Ziffernprüfen(Rundpreis, RdgNr)
        ElseIf Rundungsart = 0 And ErgebZusatz > 5 Then
            ErgebZusatz = 10 - ErgebZusatz
            Preis = CDec(Preis) * CDec(10 ^ ErgebZusatz)
            Rundpreis = Math.Floor(Preis)
            Rundpreis = BPRunden_Ziffernprüfen(Rundpreis, RdgNr)
            Rundpreis = Rundpreis / 10 ^ ErgebZusatz
        End If

        ' Half away from zero: with ErgebZusatz 1, 1245 becomes 124.5, rounds to 125 and returns
        ' as 1250.
        If Rundungsart = 1 And ErgebZusatz < 5 Then           'mathematisch runden (Kaufmännisch)
            Preis = Preis / 10 ^ ErgebZusatz
            Rundpreis = Math.Round(Preis, 0, MidpointRounding.AwayFromZero)
            Rundpreis = Rundpreis * 10 ^ ErgebZusatz
            ' For example, 0.4 with ErgebZusatz 0 rounds to 0 and is lifted to 1 before the digit
            ' check.
            If Rundpreis < 1 Then Rundpreis = 1                                     ' da sonst bei KV-Abrechnungen D348 angezeigt wird
            Rundpreis = BPRunden_Ziffernprüfen(Rundpreis, RdgNr)
        ElseIf Rundungsart = 1 And ErgebZusatz > 5 Then
            ErgebZusatz = 10 - ErgebZusatz
            Preis = Preis * 10 ^ ErgebZusatz
            Rundpreis = Math.Round(Preis, 0, MidpointRounding.AwayFromZero)
            Rundpreis = BPRunden_Ziffernprüfen(Rundpreis, RdgNr)
            Rundpreis = Rundpreis / 10 ^ ErgebZusatz
        End If

        ' AddWert is added in every case, including a price no branch rounded, and after the digit
        ' check, so the final last digit may be one the group does not allow.
        Rundpreis = Rundpreis + BPMandantRDG(RdgNr).AddWert
        BPrunden = Rundpreis

    End Function
#End Region
    ''' <summary>
    ''' Copies every row into the slot given by its Nr, so a later row with the same Nr overwrites
    ''' an earlier one. A Nr outside 0 to 1000 raises IndexOutOfRangeException and stops the loop.
    ''' Flags are read with the default False.
    ''' </summary>
    Public Sub BPMandant_Rundungsgruppe_einlesen()
        Dim Rdgn As Integer = 0

        BPMandant_Rdg.First()
        While Not BPMandant_Rdg.Eof
            Rdgn = IntegerNotDBNull(BPMandant_Rdg_Nr.Value, 0)
            BPMandantRDG(Rdgn).Nummer = Rdgn
            BPMandantRDG(Rdgn).RStelle = IntegerNotDBNull(BPMandant_Rdg_RStelle.Value, 0)
            BPMandantRDG(Rdgn).Runden = IntegerNotDBNull(BPMandant_Rdg_Runden.Value, 0)
            BPMandantRDG(Rdgn).AddWert = DoubleNOTDBNull(BPMandant_Rdg_Addwert.Value, 0)

            BPMandantRDG(Rdgn).Ziffer_erlaubt0 = BooleanNotDBnull(BPMandant_Rdg_Z0Kz.Value, False)
            BPMandantRDG(Rdgn).Ziffer_erlaubt1 = BooleanNotDBnull(BPMandant_Rdg_Z1Kz.Value, False)
            BPMandantRDG(Rdgn).Ziffer_erlaubt2 = BooleanNotDBnull(BPMandant_Rdg_Z2Kz.Value, False)
            BPMandantRDG(Rdgn).Ziffer_erlaubt3 = BooleanNotDBnull(BPMandant_Rdg_Z3Kz.Value, False)
            BPMandantRDG(Rdgn).Ziffer_erlaubt4 = BooleanNotDBnull(BPMandant_Rdg_Z4Kz.Value, False)
            BPMandantRDG(Rdgn).Ziffer_erlaubt5 = BooleanNotDBnull(BPMandant_Rdg_Z5Kz.Value, False)
            BPMandantRDG(Rdgn).Ziffer_erlaubt6 = BooleanNotDBnull(BPMandant_Rdg_Z6Kz.Value, False)
            BPMandantRDG(Rdgn).Ziffer_erlaubt7 = BooleanNotDBnull(BPMandant_Rdg_Z7Kz.Value, False)
            BPMandantRDG(Rdgn).Ziffer_erlaubt8 = BooleanNotDBnull(BPMandant_Rdg_Z8Kz.Value, False)
            BPMandantRDG(Rdgn).Ziffer_erlaubt9 = BooleanNotDBnull(BPMandant_Rdg_Z9Kz.Value, False)

            BPMandant_Rdg.Next()
        End While
    End Sub

#Region "BPRunden_Ziffernprüfen"
    ''' <summary>
    ''' Wenn der errechnete Rundungspreis auf eine vom Mandanten nicht erlaubte Ziffer endet, wird der
    ''' erste gefundene erlaubte Wert zurückgegeben.
    ''' </summary>
    ''' <param name="Ergebnis">Der bereits ausgerechnete Rundungspreis.</param>
    ''' <param name="Rundungsgruppe">Die Rundungsgruppe mit den erlaubten Ziffern.</param>
    ''' <returns> Der neu ausgerechnete Preis.
    ''' </returns>
    Private Function BPRunden_Ziffernprüfen(ByVal Ergebnis As Double, ByVal Rundungsgruppe As Integer) As Double
        Dim Ziffer_gefunden As Boolean
        Dim Loopz As Integer
        Dim Ziffer_erlaubt_status(10) As Boolean
        Dim Ergebnis_Stelle As Integer

        Ziffer_gefunden = False
        Loopz = 0
        Ziffer_erlaubt_status(0) = BPMandantRDG(Rundungsgruppe).Ziffer_erlaubt0
        Ziffer_erlaubt_status(1) = BPMandantRDG(Rundungsgruppe).Ziffer_erlaubt1
        Ziffer_erlaubt_status(2) = BPMandantRDG(Rundungsgruppe).Ziffer_erlaubt2
        Ziffer_erlaubt_status(3) = BPMandantRDG(Rundungsgruppe).Ziffer_erlaubt3
        Ziffer_erlaubt_status(4) = BPMandantRDG(Rundungsgruppe).Ziffer_erlaubt4
        Ziffer_erlaubt_status(5) = BPMandantRDG(Rundungsgruppe).Ziffer_erlaubt5
        Ziffer_erlaubt_status(6) = BPMandantRDG(Rundungsgruppe).Ziffer_erlaubt6
        Ziffer_erlaubt_status(7) = BPMandantRDG(Rundungsgruppe).Ziffer_erlaubt7
        Ziffer_erlaubt_status(8) = BPMandantRDG(Rundungsgruppe).Ziffer_erlaubt8
        Ziffer_erlaubt_status(9) = BPMandantRDG(Rundungsgruppe).Ziffer_erlaubt9


        ' Str puts a space before non-negative numbers, and Right takes the units digit, so
        ' Ergebnis must be a whole number.
        Ergebnis_Stelle = CInt(Right(Str(Ergebnis), 1))
        Loopz = Ergebnis_Stelle
        While Loopz <= 9
            If Ziffer_erlaubt_status(Loopz) = False Then
                Ergebnis = Ergebnis + 1
            Else
                Ziffer_gefunden = True
                Exit While
            End If
            Loopz = Loopz + 1
        End While

        If Ziffer_gefunden = False Then
            Loopz = 0
            ' After the upward loop the value ends in 0, so each further 1 moves its last digit in
            ' step with Loopz.
            While Loopz <= Ergebnis_Stelle - 1
                If Ziffer_erlaubt_status(Loopz) = False Then
                    Ergebnis = Ergebnis + 1
                Else
                    Ziffer_gefunden = True
                    Exit While
                End If
                Loopz = Loopz + 1
            End While
        End If
        If Ziffer_gefunden = False Then
            Ergebnis = Ergebnis - 10
        End If
        BPRunden_Ziffernprüfen = Ergebnis
    End Function
#End Region

End Module
