''' <summary>
''' Manages the Warengruppen table with a shared dataset and cached Bez and WGRNR field references.
''' It can look up a group number from a description and can create a group from a free-text name.
''' BPWarengruppen_Initialisieren creates the dataset once and loads the references, guarded by
''' markers in BPTabelleInitialisiert, and must run before the other two functions. Creation turns
''' the name into a code and appends a record only when no record with that code exists.
''' </summary>
Module mdlBPKonstWarengruppen

    Public BPWarengruppen As BpNT.AutoDataSet

    Public BPWarengruppen_Bez As BpNT.AutoField = Nothing
    Public BPWarengruppen_WGRNR As BpNT.AutoField = Nothing

    Public Sub BPKonstWarengruppen_init()
        On Error Resume Next
        BPWarengruppen_Bez = BPWarengruppen.Fields("Bez")
        BPWarengruppen_WGRNR = BPWarengruppen.Fields("WGRNR")
    End Sub

    Public Function BPWarengruppen_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If BPTabelleInitialisiert.Contains("WARENGRUPPEN") = True Then
            ' Tabelle wurde bereits initialisiert
        Else
            Try
                BPWarengruppen = BPapp.DataSetInfos.Item("Warengruppen").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Warengruppen zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPWarengruppen_Initialisieren: " & Meldung, EventLogEntryType.Error, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPWarengruppen.First()
            BPTabelleInitialisiert.Add("WARENGRUPPEN")
        End If

        If MitInit = True And BPTabelleInitialisiert.Contains("WARENGRUPPEN_INIT") = False Then
            ' BPKonst noch nicht initialisiert
            BPKonstWarengruppen_init()
            BPTabelleInitialisiert.Add("WARENGRUPPEN_INIT")
        End If

        Return True
    End Function

    Public Function BPGetWgrnr_from_Bez(ByVal Warengruppenbezeichnung As String) As String

        BPWarengruppen.First()

        ' Selects the Bez index and sets the key value after SetKey; GotoKey then reports whether
        ' a matching record was found, and no match yields an empty string.
        BPWarengruppen.Indices("Bez").Select()
        BPWarengruppen.SetKey()
        BPWarengruppen.Fields("Bez").AsString = Warengruppenbezeichnung
        If BPWarengruppen.GotoKey = True Then
            Return BPWarengruppen.Fields("WgrNr").Text
        Else
            Return ""
        End If

    End Function

    Public Function BPNexT_Warengruppen_Anlegen(ByVal Warengruppenname As String) As String
        Dim i As Integer = 0

        If Warengruppenname = "" Then
            Return ""
        End If

        ' After upper-casing, each character not in this list becomes a hyphen and the result is
        ' cut to 15 characters; for example, Elektro Zubehör Groß becomes ELEKTRO-ZUBEHÖR.
        Dim erlaubt As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZÄÖÜß&/()*_>+#-.,<>&"
        Dim Newstring As String = UCase(Warengruppenname)
        Dim aktchar As String

        For i = 1 To Len(Newstring)
            aktchar = Mid(Newstring, i, 1)
            If InStr(erlaubt, aktchar, CompareMethod.Binary) = 0 Then
                Newstring = Newstring.Replace(aktchar, "-")
            End If
        Next

        Newstring = Left(Newstring, 15)

        BPWarengruppen.Indices("Nr").Select()
        BPWarengruppen.SetKey()
        ' Uses the cached WGRNR reference, so this depends on BPWarengruppen_Initialisieren having
        ' run with MitInit True.
        BPWarengruppen_WGRNR.AsString = Newstring
        If BPWarengruppen.GotoKey() = True Then
            ' Warengruppe exitiert bereits
            Return Newstring
        Else
            ' The new record stores the original name as Bez and the code as WGRNR, and both
            ' branches return the code, so callers get the same value for new and existing groups.
            BPWarengruppen.Append

            BPWarengruppen.Fields("Bez").Text = Warengruppenname
            BPWarengruppen.Fields("WGRNR").Text = Newstring
            BPWarengruppen.Post
            Return Newstring
        End If

    End Function


End Module
