''' <summary>
''' Opens the Anschriften table as the shared dataset BPAnschriften, binds its named columns to
''' module-level field variables, indexes its Sel columns by number, and wraps Append and Edit with
''' retries. BPAnschriften_Initialisieren must run first, because every other method and field
''' variable here reads BPAnschriften. It records its progress as the markers ANSCHRIFTEN and
''' ANSCHRIFTEN_INIT in BPTabelleInitialisiert, so repeated calls skip work already done. Errors go
''' to the shared Meldung text and to Protokoll. The Append and Edit wrappers return that text on
''' failure and an empty string on success, so callers test for an empty result.
''' </summary>
Module mdlBPKonstAnschriften
    Public BPAnschriften As BpNT.AutoDataSet
    ''' <summary>
    ''' Maps each Sel column's number (an Integer key) to the BPSelFeld describing it, and is
    ''' refilled by BPSelFeldAnschriftenLaden.
    ''' </summary>
    Public BPSelFeldAnschriften As New SortedList
    ''' <summary>
    ''' These field variables stay Nothing until BPKonstAnschriften_init or the rebinding branch of
    ''' BPAnschriften_Initialisieren assigns them.
    ''' </summary>
    Public BPAnschriften_AnsNr As BpNT.AutoField = Nothing
    Public BPAnschriften_AdrNr As BpNT.AutoField = Nothing
    Public BPAnschriften_StdReKz As BpNT.AutoField = Nothing
    Public BPAnschriften_Na1 As BpNT.AutoField = Nothing
    Public BPAnschriften_Na2 As BpNT.AutoField = Nothing
    Public BPAnschriften_Na3 As BpNT.AutoField = Nothing
    Public BPAnschriften_Str As BpNT.AutoField = Nothing
    Public BPAnschriften_Land As BpNT.AutoField = Nothing
    Public BPAnschriften_PLZ As BpNT.AutoField = Nothing
    Public BPAnschriften_Ort As BpNT.AutoField = Nothing
    Public BPAnschriften_Tel As BpNT.AutoField = Nothing
    Public BPAnschriften_Fax As BpNT.AutoField = Nothing
    Public BPAnschriften_Email1 As BpNT.AutoField = Nothing
    Public BPAnschriften_WSeite As BpNT.AutoField = Nothing
    Public BPAnschriften_StdLiKz As BpNT.AutoField = Nothing
    Public BPAnschriften_LandKennz As BpNT.AutoField = Nothing
    Public BPAnschriften_ILN As BpNT.AutoField = Nothing
    Public BPAnschriften_PLZInfo As BpNT.AutoField = Nothing
    Public BPAnschriften_PLZOrtInfo As BpNT.AutoField = Nothing
    Public BPAnschriften_Postf As BpNT.AutoField = Nothing
    Public BPAnschriften_PfPLZ As BpNT.AutoField = Nothing
    Public BPAnschriften_Leitcode As BpNT.AutoField = Nothing
    Public BPAnschriften_LCManuellKz As BpNT.AutoField = Nothing
    Public BPAnschriften_PFOrt As BpNT.AutoField = Nothing
    Public BPAnschriften_Email2 As BpNT.AutoField = Nothing
    Public BPAnschriften_FZnr As BpNT.AutoField = Nothing
    Public BPAnschriften_Verteiler As BpNT.AutoField = Nothing
    Public BPAnschriften_AucWebID As BpNT.AutoField = Nothing

    Public Sub BPKonstAnschriften_init()
        ' On Error Resume Next skips any failing lookup, so a column the dataset lacks leaves its
        ' variable unchanged (Nothing on the first run) while the remaining columns are still
        ' bound.
        On Error Resume Next
        BPAnschriften_AnsNr = BPAnschriften.Fields("AnsNr")
        BPAnschriften_AdrNr = BPAnschriften.Fields("AdrNr")
        BPAnschriften_StdReKz = BPAnschriften.Fields("StdReKz")
        BPAnschriften_Na1 = BPAnschriften.Fields("Na1")
        BPAnschriften_Na2 = BPAnschriften.Fields("Na2")
        BPAnschriften_Na3 = BPAnschriften.Fields("Na3")
        BPAnschriften_Str = BPAnschriften.Fields("Str")
        BPAnschriften_Land = BPAnschriften.Fields("Land")
        BPAnschriften_PLZ = BPAnschriften.Fields("PLZ")
        BPAnschriften_Ort = BPAnschriften.Fields("Ort")
        BPAnschriften_Tel = BPAnschriften.Fields("Tel")
        BPAnschriften_Fax = BPAnschriften.Fields("Fax")
        BPAnschriften_Email1 = BPAnschriften.Fields("Email1")
        BPAnschriften_WSeite = BPAnschriften.Fields("WSeite")
        BPAnschriften_StdLiKz = BPAnschriften.Fields("StdLiKz")
        BPAnschriften_LandKennz = BPAnschriften.Fields("LandKennz")
        BPAnschriften_ILN = BPAnschriften.Fields("ILN")
        BPAnschriften_PLZInfo = BPAnschriften.Fields("PLZInfo")
        BPAnschriften_PLZOrtInfo = BPAnschriften.Fields("PLZOrtInfo")
        BPAnschriften_Postf = BPAnschriften.Fields("Postf")
        BPAnschriften_PfPLZ = BPAnschriften.Fields("PfPLZ")
        BPAnschriften_Leitcode = BPAnschriften.Fields("Leitcode")
        BPAnschriften_LCManuellKz = BPAnschriften.Fields("LCManuellKz")
        BPAnschriften_PFOrt = BPAnschriften.Fields("PFOrt")
        BPAnschriften_Email2 = BPAnschriften.Fields("Email2")
        BPAnschriften_FZnr = BPAnschriften.Fields("FZnr")
        BPAnschriften_Verteiler = BPAnschriften.Fields("Verteiler")
        BPAnschriften_AucWebID = BPAnschriften.Fields("AucWebID")
    End Sub

    Public Function BPAnschriften_Initialisieren(Optional ByVal MitInit As Boolean = True, Optional ByVal Extended As Boolean = False) As Boolean
        ' The ANSCHRIFTEN marker means the dataset already exists, so creation, First and the
        ' Sel-field load are skipped.
        If BPTabelleInitialisiert.Contains("ANSCHRIFTEN") Then
        Else
            Try
                ' Extended picks CreateDataSetEx over CreateDataSet, and it only has an effect on
                ' the call that actually creates the dataset.
                If Extended Then
                    BPAnschriften = BPapp.DataSetInfos("Anschriften").CreateDataSetEx
                Else
                    BPAnschriften = BPapp.DataSetInfos("Anschriften").CreateDataSet()
                End If

            Catch ex As System.Exception
                Meldung = "Fehler beim Versuch die Tabelle Anschriften zu initialisieren." & vbCrLf & ex.Message
                Protokoll.WriteEntry("BPAnschriften_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)

                ' No marker is added on failure, so the next call tries to create the dataset
                ' again.
                Return False
            End Try
            ' The marker is set only after creation succeeds, and First puts the cursor on the
            ' first record before the Sel columns are read.
            BPTabelleInitialisiert.Add("ANSCHRIFTEN")
            BPAnschriften.First()
            Call BPSelFeldAnschriftenLaden()
        End If

        ' The full column binding runs once, on the first call with MitInit True.
        If MitInit And Not BPTabelleInitialisiert.Contains("ANSCHRIFTEN_INIT") Then
            BPKonstAnschriften_init()
            BPTabelleInitialisiert.Add("ANSCHRIFTEN_INIT") 'Konstanten zuweisen
        Else
            ' Reached when MitInit is False or the full binding already ran, so AdrNr and AnsNr
            ' are rebound on each such call, each in its own Try so that a missing column is
            ' ignored.
            Try
                BPAnschriften_AdrNr = BPAnschriften.Fields("AdrNr")
            Catch ex As Exception

            End Try
            Try
                BPAnschriften_AnsNr = BPAnschriften.Fields("AnsNr")
            Catch ex As Exception

            End Try

        End If

        Return True
    End Function

    Public Function BPAnschriften_Append() As String
        ' Two attempts are made, with a cancel and a 5-second pause after the first failure. The
        ' first error is logged only if the retry also fails, combined with the second error and
        ' the calling procedure.
        Try
            BPAnschriften.Append()
        Catch ex As Exception
            ' Der erste Versuch hat nicht funktioniert, ggf noch einmal versuchen
            Call BPAnschriften.Cancel()
            ' This is kept in Meldung so the combined message can include it if the second attempt
            ' fails too.
            Meldung = "(1) Es gab einen Fehler beim Versuch einen Datensatz an die Tabelle Anschriften zu hängen." & vbCrLf & ex.Message
            System.Threading.Thread.Sleep(5000)

            Try
                BPAnschriften.Append()
            Catch ex2 As Exception
                Call BPAnschriften.Cancel()
                Meldung = Meldung & vbCrLf
                Meldung = Meldung & "(2) Es gab auch beim zweiten Versuch einen Fehler einen Datensatz an die Tabelle Anschriften zu hängen." & vbCrLf & ex2.Message
                Meldung = mdlAllgemein.GetCallingProcedure & vbCrLf & Meldung
                Protokoll.WriteErrorEntry("BPAnschriften_Append: " & Meldung)

                Return Meldung
            End Try
        End Try

        Return ""
    End Function

    Public Function BPAnschriften_Edit() As String
        Dim Versuch As Integer = 0
        Dim Antwort As String = ""

        ' Up to 1001 attempts (Versuch 0 to 1000) are made. Each failure is cancelled, logged with
        ' its attempt number and followed by a 5-second pause, so a record that stays uneditable
        ' holds the caller for about 5000 seconds.
        For Versuch = 0 To 1000
            Try
                BPAnschriften.Edit()
                Antwort = ""
            Catch ex As System.Exception
                Call BPAnschriften.Cancel()
                Meldung = "(" & Versuch.ToString & ") " & "Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Anschriften zu editieren." & vbCrLf & ex.Message
                Protokoll.WriteErrorEntry("BPAnschriften_Edit: " & Meldung)

                ' Only the final failure is returned, and no pause follows it.
                If Versuch = 1000 Then
                    Antwort = Meldung
                    Exit For
                Else
                    System.Threading.Thread.Sleep(5000)

                    Continue For
                End If
            End Try

            ' Reached only after Edit succeeds, which ends the loop with Antwort empty.
            Exit For
        Next

        Return Antwort
    End Function

    Public Sub BPSelFeldAnschriftenLaden()
        Dim Feld As BpNT.AutoField
        Dim ex As Exception
        Dim FeldNummer As Integer = 0

        BPSelFeldAnschriften.Clear()

        ' Every field is visited, and the outer Try makes an error on one field skip only that
        ' field.
        For Each Feld In BPAnschriften.Fields
            Try
                ' The Sel prefix is matched case-insensitively, and fields whose type reads as the
                ' access-denied text are left out.
                If Feld.Name.ToUpper.StartsWith("SEL") Then
                    If Feld.FieldType.ToLower <> "(zugriff verwährt!)" Then
                        ' The number comes from the fourth character on: Sel05 gives key 5 while
                        ' SelNumber keeps the text 05. Val stops at the first non-digit, so Sel12a
                        ' gives 12 and a bare Sel gives 0.
                        FeldNummer = Val(Mid(Feld.Name, 4))
                        BPSelFeld.Fieldinfo = Feld.Info
                        BPSelFeld.SelNumber = Mid(Feld.Name, 4)
                        BPSelFeld.Fieldtype = Feld.FieldType
                        Try
                            ' SortedList rejects a duplicate key, so when two names yield the same
                            ' number (Sel5 and Sel05) the first one found stays.
                            BPSelFeldAnschriften.Add(FeldNummer, BPSelFeld)
                        Catch ex
                            'Fehler missachten, Feld hat es schon gegeben

                        End Try
                    End If
                End If
            Catch ex2 As Exception
            End Try
        Next
    End Sub

End Module
