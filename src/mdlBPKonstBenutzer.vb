' Opens the Benutzer (user) dataset once and caches handles to its AnmNa and BerBez columns.
' BPBenutzer_Berechtigungsbezeichnung looks a login name up through the AnmNa index and returns
' its BerBez value in upper case. It maps SUPERVISOR to SUPER.
Imports BpNT.MBSInterfaces

Module mdlBPKonstBenutzer
    Public BPBenutzer As BpNT.AutoDataSet

    Public bpBenutzer_AnmNa As BpNT.AutoField = Nothing
    Public bpBenutzer_BerBez As BpNT.AutoField = Nothing

    'bpBenutzer_init
    Sub BPKonstBenutzer_init()
        ' On Error Resume Next

        bpBenutzer_AnmNa = BPBenutzer.Fields!AnmNa
        bpBenutzer_BerBez = BPBenutzer.Fields!BerBez


    End Sub

    'bpBenutzer_Initialisieren
    Function BPBenutzer_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If BPTabelleInitialisiert.Contains("BENUTZER") = True Then
        Else
            Try
                BPBenutzer = BPapp.DataSetInfos.Item("Benutzer").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Benutzer zu initialisieren." & vbCrLf
                Meldung &= ex.Message
                Protokoll.WriteEntry("BPBenutzer_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                BPBenutzer_Initialisieren = False
                Exit Function
            End Try
            BPTabelleInitialisiert.Add("BENUTZER")
            BPBenutzer.First()
        End If

        'Nur initialisieren, wenn bisher noch nicht geschehen
        If MitInit = True And BPTabelleInitialisiert.Contains("BENUTZER_INIT") = False Then
            'Feldvariablen für Tabelle Benutzer initialisieren
            BPKonstBenutzer_init()
            BPTabelleInitialisiert.Add("BENUTZER_INIT")
        End If

        Return (True)
    End Function

    Function BPBenutzer_Berechtigungsbezeichnung(ByVal Anmeldename As String) As String
        Dim Rueckgabewert As String = ""
        Dim BerBez As String = ""
        ' MitInit False opens the dataset without binding the cached handles, so the lookup below
        ' reads fields by name.
        BPBenutzer_Initialisieren(False)
        Try
            BPBenutzer.First()
            BPBenutzer.Indices!AnmNa.Select()
            BPBenutzer.SetKey()
            BPBenutzer.Fields!AnmNa.AsString = Anmeldename
            ' If the key is not found, or any step throws, BerBez stays "" and the function
            ' returns an empty string.
            If BPBenutzer.GotoKey = True Then
                BerBez = BPBenutzer.Fields!BerBez.Text.ToUpper
            End If
        Catch ex As Exception
        End Try
        ' Example: a stored BerBez of "supervisor" is upper-cased to "SUPERVISOR" and returned as
        ' "SUPER"; "Lager" is returned as "LAGER".
        If BerBez.ToUpper = "SUPERVISOR" Then
            Rueckgabewert = "SUPER"
        Else
            Rueckgabewert = BerBez
        End If
        Return (Rueckgabewert)
    End Function

End Module
