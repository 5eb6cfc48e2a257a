' Keeps a second handle, BPAdressen2, on the address dataset with cached field handles, and hands
' out new address numbers from it. BPAdressen2_Initialisieren opens the dataset once and, on
' request, binds the field handles once through BPKonstAdressen2_init. Both steps are recorded in
' the shared BPTabelleInitialisiert list, so repeated calls do nothing. The two number functions
' read BPAdressen2 and BPAdressen2_AdrNr, so initialisation with field binding must come first.
' BPgetNewLastAdrNr continues after the highest number in a primary range, while BPgetNewAdrNr
' takes the first unused number by probing keys one at a time.
Imports BpNT

Module mdlBPKonstAdressen2
    Public BPAdressen2 As AutoDataSet
    Public BPAdressen2_AdrNr As AutoField = Nothing
    Public BPAdressen2_ReAnsNr As AutoField = Nothing
    Public BPAdressen2_LiAnsNr As AutoField = Nothing
    Public BPAdressen2_Status As AutoField = Nothing
    Public BPAdressen2_WShopAdrKz As AutoField = Nothing
    Public BPAdressen2_UStId As AutoField = Nothing
    Public BPAdressen2_UStKat As AutoField = Nothing
    Public BPAdressen2_IklStKz As AutoField = Nothing
    Public BPAdressen2_Mahnzt As AutoField = Nothing
    Public BPAdressen2_BKtoNr As AutoField = Nothing
    Public BPAdressen2_ArtPrGrp As AutoField = Nothing
    Public BPAdressen2_BLZ As AutoField = Nothing
    Public BPAdressen2_BLZNR As AutoField = Nothing
    Public BPAdressen2_BkKuBez As AutoField = Nothing
    Public BPAdressen2_KNr As AutoField = Nothing
    Public BPAdressen2_KInhab As AutoField = Nothing
    Public BPAdressen2_Zahlart As AutoField = Nothing
    Public BPAdressen2_Kartart As AutoField = Nothing
    Public BPAdressen2_TextKz1 As AutoField = Nothing
    Public BPAdressen2_TextKz2 As AutoField = Nothing
    Public BPAdressen2_TextKz3 As AutoField = Nothing
    Public BPAdressen2_TextKz4 As AutoField = Nothing
    Public BPAdressen2_TextKz5 As AutoField = Nothing
    Public BPAdressen2_Suchbeg As AutoField = Nothing
    Public BPAdressen2_Zahlbed As AutoField = Nothing
    Public BPAdressen2_LtzAend As AutoField = Nothing
    Public BPAdressen2_Rabkz As AutoField = Nothing
    Public BPAdressen2_ErstDat As AutoField = Nothing
    Public BPAdressen2_KontDurch As AutoField = Nothing
    Public BPAdressen2_ValutaTg As AutoField = Nothing
    Public BPAdressen2_SktoTg1 As AutoField = Nothing
    Public BPAdressen2_SktoSz1 As AutoField = Nothing
    Public BPAdressen2_SktoTg2 As AutoField = Nothing
    Public BPAdressen2_SktoSz2 As AutoField = Nothing
    Public BPAdressen2_NettoTg As AutoField = Nothing
    ''' <summary>
    ''' Binds each handle to its field by name. Because of On Error Resume Next, a field that cannot
    ''' be fetched does not stop the rest; its handle keeps its prior value, which is Nothing on the
    ''' first run.
    ''' </summary>
    Public Sub BPKonstAdressen2_init()
        On Error Resume Next

        BPAdressen2_AdrNr = BPAdressen2.Fields("AdrNr")
        BPAdressen2_ReAnsNr = BPAdressen2.Fields("ReAnsNr")
        BPAdressen2_LiAnsNr = BPAdressen2.Fields("LiAnsNr")
        BPAdressen2_Status = BPAdressen2.Fields("Status")
        BPAdressen2_WShopAdrKz = BPAdressen2.Fields("WShopAdrKz")
        BPAdressen2_UStId = BPAdressen2.Fields("UStId")
        BPAdressen2_UStKat = BPAdressen2.Fields("UStKat")
        BPAdressen2_IklStKz = BPAdressen2.Fields("IklStKz")
        BPAdressen2_Mahnzt = BPAdressen2.Fields("Mahnzt")
        BPAdressen2_BKtoNr = BPAdressen2.Fields("BKtoNr")
        BPAdressen2_ArtPrGrp = BPAdressen2.Fields("ArtPrGrp")
        BPAdressen2_BLZ = BPAdressen2.Fields("BLZ")
        BPAdressen2_BLZNR = BPAdressen2.Fields("BLZNR")
        BPAdressen2_BkKuBez = BPAdressen2.Fields("BKKuBez")
        BPAdressen2_KNr = BPAdressen2.Fields("KNr")
        BPAdressen2_KInhab = BPAdressen2.Fields("KInhab")
        BPAdressen2_Zahlart = BPAdressen2.Fields("Zahlart")
        BPAdressen2_Kartart = BPAdressen2.Fields("Kartart")
        BPAdressen2_TextKz1 = BPAdressen2.Fields("TextKz1")
        BPAdressen2_TextKz2 = BPAdressen2.Fields("TextKz2")
        BPAdressen2_TextKz3 = BPAdressen2.Fields("TextKz3")
        BPAdressen2_TextKz4 = BPAdressen2.Fields("TextKz4")
        BPAdressen2_TextKz5 = BPAdressen2.Fields("TextKz5")
        BPAdressen2_Suchbeg = BPAdressen2.Fields("Suchbeg")
        BPAdressen2_Zahlbed = BPAdressen2.Fields("Zahlbed")
        BPAdressen2_LtzAend = BPAdressen2.Fields("LtzAend")
        BPAdressen2_Rabkz = BPAdressen2.Fields("Rabkz")
        BPAdressen2_ErstDat = BPAdressen2.Fields("ErstDat")
        BPAdressen2_KontDurch = BPAdressen2.Fields("KontDurch")
        BPAdressen2_ValutaTg = BPAdressen2.Fields("ValutaTg")
        BPAdressen2_SktoTg1 = BPAdressen2.Fields("SktoTg1")
        BPAdressen2_SktoSz1 = BPAdressen2.Fields("SktoSz1")
        BPAdressen2_SktoTg2 = BPAdressen2.Fields("SktoTg2")
        BPAdressen2_SktoSz2 = BPAdressen2.Fields("SktoSz2")
        BPAdressen2_NettoTg = BPAdressen2.Fields("NettoTg")
    End Sub
    Public Function BPAdressen2_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean

        ' The key in BPTabelleInitialisiert makes the open happen once per run, and later calls
        ' reuse BPAdressen2 at its current position.
        If BPTabelleInitialisiert.Contains("ADRESSEN2") Then
            'Already Initialized: Exit -> Nothing to do.

        Else

            ' On failure the error is logged and shown, and the key is not added, so the next call
            ' tries to open the dataset again.
            Try
                'Open Table: BPAdressen2
                BPAdressen2 = BPapp.DataSetInfos("Adressen").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Adressen(2) zu initialisieren." & vbNewLine
                Meldung += ex.Message
                Protokoll.WriteEntry("BPAdressen2_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPTabelleInitialisiert.Add("ADRESSEN2")
            BPAdressen2.First()

        End If
        'Function initialization (use this to put all frequently used fields into constant vars.
        If MitInit = True And BPTabelleInitialisiert.Contains("ADRESSEN2_INIT") = False Then
            ' Field binding has its own key, so a first call with MitInit False followed by one
            ' with True still binds the handles, but only once.
            BPKonstAdressen2_init()
            BPTabelleInitialisiert.Add("ADRESSEN2_INIT")
        End If

        ' Also True when both steps were already done earlier.
        Return True

    End Function

    ''' <summary>
    ''' Returns the highest number in von1..bis1 plus one. When that range is filled up to bis1, it
    ''' continues from the highest number at or above von2. Example: von1 100, bis1 199, highest 150
    ''' gives 151. Highest 199 with 5002 above von2 gives 5003, with none above von2 it gives von2.
    ''' The range is lifted before returning. BPAdressen2 and its field handles must be initialised
    ''' first.
    ''' </summary>
    Public Function BPgetNewLastAdrNr(ByVal von1 As String, ByVal bis1 As String, ByVal von2 As String) As Long
        ' Zero means no number has been found yet; the backward search and the final fallback test
        ' for it.
        Dim ALLEnr As Long

        Meldung = "von1: *" & von1 & "*  -  bis1: *" & bis1 & "* - von2: *" & von2 & "*"

        Protokoll.WriteEntry("BPgetNewLastAdrNr: " & Meldung, 999)
        ALLEnr = 0

        ' If von1 or von2 is empty, no range is set and the search below covers the whole dataset
        ' in its current index.
        If von1 = "" Or von2 = "" Then
            GoTo bereich_unbestimmt
        End If

        BPAdressen2.First()

        BPAdressen2.Indices("NrNum").Select()
        ' The bounds are written through the AdrNr handle between SetRangeStart and SetRangeEnd;
        ' CLng raises an error if von1 or bis1 is not numeric.
        BPAdressen2.SetRangeStart()
        BPAdressen2_AdrNr.Value = CLng(von1)
        BPAdressen2.SetRangeEnd()
        BPAdressen2_AdrNr.Value = CLng(bis1)
        BPAdressen2.ApplyRange()

bereich_unbestimmt:

        Protokoll.WriteEntry("BPgetNewLastAdrNr: " & _
                             "Adresse von: " & von1.ToString & _
                             " Adresse bis: " & bis1.ToString, _
                             999)

        ' Last moves to the final record of the range in index order, and its AdrNr is taken as
        ' the highest number in use.
        BPAdressen2.Last()

        If IsNumeric(BPAdressen2_AdrNr.Value) Then
            ALLEnr = BPAdressen2_AdrNr.Value

            Meldung = "BPgetNewLastAdrNr: " & _
            "Gefunden letzte Nummer: " & ALLEnr.ToString
            Protokoll.WriteEntry("BPgetNewLastAdrNr: " & Meldung, 999)

            ' The first range counts as full only when the highest found number equals bis1
            ' exactly; the range is then replaced by von2 up to 999999999999.
            If bis1 <> "" AndAlso ALLEnr = CLng(bis1) Then
                BPAdressen2.CancelRange()
                BPAdressen2.First()

                BPAdressen2.Indices("NrNum").Select()
                BPAdressen2.SetRangeStart()
                BPAdressen2_AdrNr.Value = von2
                BPAdressen2.SetRangeEnd()
                BPAdressen2_AdrNr.Value = 999999999999
                BPAdressen2.ApplyRange()

                BPAdressen2.Last()
                ' An empty or non-numeric second range yields von2 - 1, so the increment below
                ' gives von2, e.g. von2 5000 gives 4999 and then 5000.
                ALLEnr = If(IsNumeric(BPAdressen2_AdrNr.Value), BPAdressen2_AdrNr.Value, CLng(von2) - 1)

                Meldung = "BPgetNewLastAdrNr: " & _
                "Letzte gefundene Nummer war = Nummer bis1... Neue gefundene Nummer: " & ALLEnr.ToString
                Protokoll.WriteEntry("BPgetNewLastAdrNr: " & Meldung, 999)

            End If

            ALLEnr = ALLEnr + 1

            Meldung = "Neue Nummer für Adresse: " & ALLEnr.ToString
            Protokoll.WriteEntry("BPgetNewLastAdrNr: " & Meldung, 999)

            GoTo nummer_ermittelt
        End If


        ' If the last record has no numeric AdrNr, step backwards until one is found or the start
        ' is reached; e.g. records 120, 121 and a non-numeric last one give 122.
        While Not BPAdressen2.Bof And ALLEnr = 0
            BPAdressen2.Prior()
            If IsNumeric(BPAdressen2_AdrNr.Value) Then
                ALLEnr = CLng(BPAdressen2_AdrNr.Value) + 1

                Meldung = "BPgetNewLastAdrNr: " & _
                "nicht numerische Nummern: Letzte gefundene Nummer: " & ALLEnr
                Protokoll.WriteEntry("BPgetNewLastAdrNr: " & Meldung, 999)
            End If
        End While

        ' If nothing numeric was found, the result is 1, or von1 when both von1 and bis1 are
        ' given, with von1 converted implicitly to Long.
        If ALLEnr = 0 Then
            ALLEnr = 1
            If von1 <> "" And bis1 <> "" Then
                ALLEnr = von1
            End If

        End If

nummer_ermittelt:
        ' Every path that returns passes here, so the range is lifted before the number is handed
        ' back.
        BPAdressen2.CancelRange()

        Meldung = "BPgetNewLastAdrNr: " & _
                "endgültige Nummer, die neu vergeben wird: " & ALLEnr

        Protokoll.WriteEntry("BPgetNewLastAdrNr: " & _
                             Meldung, _
                             999)

        Return ALLEnr

    End Function

    ''' <summary>
    ''' Returns the first AdrNr with no matching record, first in von1..bis1 and then from von2 up
    ''' to 99999999. Returns 0 when an argument is not numeric or no free number exists. Unlike
    ''' BPgetNewLastAdrNr, it fills gaps: with records 100, 101 and 103 and von1 100, it returns
    ''' 102.
    ''' </summary>
    Public Function BPgetNewAdrNr(ByVal von1 As String, ByVal bis1 As String, ByVal von2 As String) As Long

        Dim i As Integer = 0
        Dim gefundeneNr As Long

        Meldung = "von1: *" & von1 & "*  -  bis1: *" & bis1 & "* - von2: *" & von2 & "*"

        Protokoll.WriteEntry("BPgetNewAdrNr: " & Meldung, 999)

        gefundeneNr = 0


        If Not IsNumeric(von1) Or Not IsNumeric(bis1) Or Not IsNumeric(von2) Then

            Meldung = "Einer der Werte ist nicht numerisch - 0 wird zurückgegeben."
            Protokoll.WriteEntry("BPgetNewAdrNr: " & Meldung, 999)

            Return 0

        End If

        'Suchlauf 1
        'Kontrolle, ob die bis1 nr nicht inzwischen auch verwendet wurde.
        BPAdressen2.Indices("Nr").Select()
        ' SetKey switches to key search on index Nr. Each probe writes the candidate as text into
        ' AdrNr, and GotoKey returns False when no record has that key.
        BPAdressen2.SetKey()
        ' The loop counter is an Integer, so von1 and bis1 are converted implicitly and must fit
        ' its range.
        For i = von1 To bis1
            BPAdressen2.EditKey()
            BPAdressen2_AdrNr.AsString = i.ToString
            If BPAdressen2.GotoKey = False Then
                gefundeneNr = i
                Exit For
            End If
        Next

        'Suchlauf 2
        'Wenn die erste Nummerierung durch ist, Suchlauf ab von2 starten.
        If gefundeneNr = 0 Then
            gefundeneNr = 0 'Sowas die Funktion vielleicht aufgerufen wird, obwohl schon alle Nummern vergeben sind.....
            ' Reached only when every number from von1 to bis1 is taken; the search then probes
            ' upward from von2 with one lookup per number.
            For i = von2 To 99999999
                BPAdressen2.EditKey()
                BPAdressen2_AdrNr.AsString = i.ToString
                If BPAdressen2.GotoKey = False Then
                    gefundeneNr = i
                    Exit For
                End If
            Next
        End If


        ' Still 0 when every probed number in both searches was in use.
        Return gefundeneNr

    End Function


End Module
