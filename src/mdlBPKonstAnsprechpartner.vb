' Binds the Ansprechpartner table of the BpNT application to module-wide variables and wraps its
' write operations in retries. BPAnsprechpartner_Initialisieren must run first. It creates the
' dataset and records the table in BPTabelleInitialisiert, so later calls do nothing. It then
' loads the SEL field list and binds the field variables. Other code reads and writes through
' BPAnsprechpartner and these AutoField handles, and calls BPAnsprechpartner_Append or
' BPAnsprechpartner_Edit, which return an empty string on success and the collected error text
' otherwise.
Option Explicit On
Imports BpNT

Module mdlBPKonstAnsprechpartner

    ''' <summary>
    ''' Shared cursor over the Ansprechpartner table; it stays Nothing until
    ''' BPAnsprechpartner_Initialisieren succeeds, and every method below depends on it.
    ''' </summary>
    Public BPAnsprechpartner As AutoDataSet

    ''' <summary>
    ''' Keyed by the numeric suffix of each SEL field name, filled by BPSelFeldAnsprechpartnerLaden
    ''' and cleared on every reload.
    ''' </summary>
    Public BPSelFeldAnsprechpartner As SortedList = New SortedList

    ''' <summary>
    ''' Field handles bound by name; a handle stays Nothing if its field could not be resolved.
    ''' </summary>
    Public BPAnsprechpartner_ID As AutoField = Nothing
    Public BPAnsprechpartner_AdrNr As AutoField = Nothing
    Public BPAnsprechpartner_AnsNr As AutoField = Nothing
    Public BPAnsprechpartner_AspNr As AutoField = Nothing

    Public BPAnsprechpartner_VNa As AutoField = Nothing
    Public BPAnsprechpartner_NNa As AutoField = Nothing
    Public BPAnsprechpartner_Email1 As AutoField = Nothing
    Public BPAnsprechpartner_Anr As AutoField = Nothing
    Public BPAnsprechpartner_Anrsb As AutoField = Nothing
    Public BPAnsprechpartner_GebDat As AutoField = Nothing
    Public BPAnsprechpartner_Tel1 As AutoField = Nothing
    Public BPAnsprechpartner_Fax As AutoField = Nothing
    Public BPAnsprechpartner_StdKz As AutoField = Nothing
    Public BPAnsprechpartner_WSeite As AutoField = Nothing
    Public BPAnsprechpartner_Verteiler As AutoField = Nothing

    Public Sub BPKonstAnsprechpartner_init()

        ' Each lookup can fail on its own, for example when a field is missing; Resume Next skips
        ' that one assignment so the remaining handles are still bound.
        On Error Resume Next

        BPAnsprechpartner_ID = BPAnsprechpartner.Fields("ID")
        BPAnsprechpartner_AdrNr = BPAnsprechpartner.Fields("AdrNr")
        BPAnsprechpartner_AnsNr = BPAnsprechpartner.Fields("AnsNr")
        BPAnsprechpartner_AspNr = BPAnsprechpartner.Fields("AspNr")
        BPAnsprechpartner_VNa = BPAnsprechpartner.Fields("VNa")
        BPAnsprechpartner_NNa = BPAnsprechpartner.Fields("NNa")

        BPAnsprechpartner_Email1 = BPAnsprechpartner.Fields("Email1")
        BPAnsprechpartner_Anr = BPAnsprechpartner.Fields("Anr")
        BPAnsprechpartner_Anrsb = BPAnsprechpartner.Fields("Anrsb")
        BPAnsprechpartner_GebDat = BPAnsprechpartner.Fields("GebDat")
        BPAnsprechpartner_Tel1 = BPAnsprechpartner.Fields("Tel1")
        BPAnsprechpartner_Fax = BPAnsprechpartner.Fields("Fax")
        BPAnsprechpartner_StdKz = BPAnsprechpartner.Fields("stdKZ")
        BPAnsprechpartner_WSeite = BPAnsprechpartner.Fields("WSeite")
        BPAnsprechpartner_Verteiler = BPAnsprechpartner.Fields("Verteiler")

    End Sub

    ''' <summary>
    ''' If the ANSPRECHPARTNER marker already exists, Exit Function returns the Boolean default
    ''' False without touching the dataset. MitInit chooses full binding of all handles over binding
    ''' only the key fields, and Extended picks CreateDataSetEx over CreateDataSet.
    ''' </summary>
    Public Function BPAnsprechpartner_Initialisieren(Optional ByVal MitInit As Boolean = True, Optional ByVal Extended As Boolean = False) As Boolean

        'Wenn die Tabelle schon initialisiert ist, brauchen wir hier nichts machen
        If BPTabelleInitialisiert.Contains("ANSPRECHPARTNER") Then Exit Function

        Try
            If Extended Then
                BPAnsprechpartner = BPapp.DataSetInfos.Item("Ansprechpartner").CreateDataSetEx
            Else
                BPAnsprechpartner = BPapp.DataSetInfos.Item("Ansprechpartner").CreateDataSet
            End If

        Catch ex As Exception
            ' The table is not marked as initialised on failure, so a later call tries again; the
            ' error is both logged and shown to the user.
            Meldung = "Fehler beim Versuch die Tabelle Ansprechpartner zu initialisieren." & vbCrLf
            Meldung = Meldung & ex.Message
            Protokoll.WriteEntry("BPAnsprechpartner_Initialisieren: " & Meldung, 999)
            MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
            Return False
        End Try

        'Die Tabelle muss immer noch initialisiert werden

        BPTabelleInitialisiert.Add("ANSPRECHPARTNER")
        BPAnsprechpartner.First()


        'Die Select Felder in eine Sortierte Liste laden
        BPSelFeldAnsprechpartnerLaden()

        'Jetzt die physikalischen Felder initialisieren
        If MitInit And Not BPTabelleInitialisiert.Contains("ANSPRECHPARTNER_INIT") Then
            ' This marker is kept separately from the table marker, so the full binding runs at
            ' most once while that entry stays in BPTabelleInitialisiert.
            BPKonstAnsprechpartner_init()
            BPTabelleInitialisiert.Add("ANSPRECHPARTNER_INIT")
        Else
            'Hier ohne die Milch in die Eimerchen geben

            'Adressnummer
            Try
                ' Only the key fields are bound in this branch. Each sits in its own Try, so one
                ' missing field does not stop the others, and a handle that fails keeps its
                ' previous value.
                BPAnsprechpartner_AdrNr = BPAnsprechpartner.Fields("AdrNr")
            Catch ex As Exception

            End Try

            'Ansprechpartnernummer
            Try
                BPAnsprechpartner_AnsNr = BPAnsprechpartner.Fields("AnsNr")
            Catch ex As Exception

            End Try

            Try
                BPAnsprechpartner_AspNr = BPAnsprechpartner.Fields("Aspnr")
            Catch ex As Exception

            End Try

            'Datensatz_ID
            Try
                BPAnsprechpartner_ID = BPAnsprechpartner.Fields("ID")
            Catch ex As Exception

            End Try
        End If

        Return True

    End Function

    Public Sub BPSelFeldAnsprechpartnerLaden()

        BPSelFeldAnsprechpartner.Clear()

        Dim BPSelLFNr As Integer = 0

        'Durchwandere alle Felder und exportiere alle BPSel Felder in die sortierte Liste
        For Each FELD As AutoField In BPAnsprechpartner.Fields
            Try
                ' Accepts fields whose name starts with SEL in any letter case and whose type is
                ' not the access-denied marker text. The part after the third character becomes
                ' the key: 'Sel12' gives Mid '12' and Val 12, and a name with no digits after SEL
                ' gives 0.
                If FELD.Name.ToUpper.StartsWith("SEL") _
                    AndAlso FELD.FieldType.ToLower <> "(zugriff verwährt!)" Then
                    BPSelLFNr = CInt(Val(Mid(FELD.Name, 4)))
                    BPSelFeld.Fieldinfo = FELD.Info
                    BPSelFeld.SelNumber = Mid(FELD.Name, 4)
                    BPSelFeld.Fieldtype = FELD.FieldType
                    'Feldinformation in sortierter Liste speichern
                    Try
                        ' Add throws on a duplicate key, so when two fields yield the same number
                        ' only the first one is kept.
                        BPSelFeldAnsprechpartner.Add(BPSelLFNr, BPSelFeld)
                    Catch EXSEL As Exception

                    End Try
                End If
            Catch EXSEL As Exception

            End Try
        Next
    End Sub

    ''' <summary>
    ''' Tries Append twice with a five-second pause, cancelling after each failure. The first error
    ''' text is logged only if the retry also fails; in that case the combined text, prefixed with
    ''' the calling procedure, is logged and returned.
    ''' </summary>
    Public Function BPAnsprechpartner_Append() As String

        Try
            BPAnsprechpartner.Append()

        Catch ex As Exception
            BPAnsprechpartner.Cancel()
            Meldung = "(1) Es gab einen Fehler beim Versuch einen Datensatz an die Tabelle Ansprechpartner zu hängen." & vbCrLf
            Meldung = Meldung & ex.Message

            Threading.Thread.Sleep(5000)

            Try
                BPAnsprechpartner.Append()
            Catch ex2 As Exception
                BPAnsprechpartner.Cancel()
                Meldung = Meldung & vbCrLf
                Meldung = Meldung & "(2) Es gab auch beim zweiten Versuch einen Fehler einen Datensatz an die Tabelle Ansprechpartner zu hängen." & vbCrLf
                Meldung = Meldung & ex2.Message
                Meldung = GetCallingProcedure() & vbCrLf & Meldung
                Protokoll.WriteErrorEntry("BPAnsprechpartner_Append: " & Meldung)
                Return Meldung
            End Try

        End Try

        Return ""

    End Function

    Public Function BPAnsprechpartner_Edit() As String

        Dim I As Integer = 0
        Dim Rueckgabe As String = ""

        For I = 0 To 1000

            Try
                BPAnsprechpartner.Edit()
                Rueckgabe = ""
                Exit For
            Catch ex As Exception
                BPAnsprechpartner.Cancel()
                Meldung = "(" & CStr(I) & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Ansprechpartner zu editieren." & vbCrLf
                Meldung = Meldung & ex.Message
                Protokoll.WriteErrorEntry("BPAnsprechpartner_Edit: " & Meldung)
                If I = 1000 Then
                    Rueckgabe = Meldung
                Else
                    Threading.Thread.Sleep(5000)
                End If

            End Try

        Next

        Return Rueckgabe

    End Function

End Module
