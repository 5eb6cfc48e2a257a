' Opens a second cursor over the same Ansprechpartner dataset info and uses it to compute the next
' contact number for a given AdrNr and AnsNr pair, so the position of BPAnsprechpartner is left
' untouched. BPAnsprechpartner2_Initialisieren must succeed before BPgetNewLastAspNr,
' BPGetNewAspNr or BPAnsprechpartner2_Edit, since all three work on BPAnsprechpartner2. Both
' number functions move this cursor and leave the AdrNrAnsNrAspNr index selected.
Option Explicit On
Imports BpNT

Module mdlBPKonstAnsprechpartner2

    Public BPAnsprechpartner2 As AutoDataSet

    Public BPAnsprechpartner2_AdrNr As AutoField = Nothing
    Public BPAnsprechpartner2_AnsNr As AutoField = Nothing
    Public BPAnsprechpartner2_AspNr As AutoField = Nothing
    Public BPAnsprechpartner2_VNa As AutoField = Nothing
    Public BPAnsprechpartner2_NNa As AutoField = Nothing
    Public BPAnsprechpartner2_Email1 As AutoField = Nothing
    Public BPAnsprechpartner2_Anr As AutoField = Nothing
    Public BPAnsprechpartner2_Anrsb As AutoField = Nothing
    Public BPAnsprechpartner2_GebDat As AutoField = Nothing
    Public BPAnsprechpartner2_Tel1 As AutoField = Nothing
    Public BPAnsprechpartner2_Fax As AutoField = Nothing
    Public BPAnsprechpartner2_StdKz As AutoField = Nothing
    Public BPAnsprechpartner2_WSeite As AutoField = Nothing
    Public BPAnsprechpartner2_Verteiler As AutoField = Nothing

    Public Sub BPKonstAnsprechpartner2_init()

        On Error Resume Next

        BPAnsprechpartner2_AdrNr = BPAnsprechpartner2.Fields("AdrNr")
        BPAnsprechpartner2_AnsNr = BPAnsprechpartner2.Fields("AnsNr")
        BPAnsprechpartner2_AspNr = BPAnsprechpartner2.Fields("AspNr")
        BPAnsprechpartner2_VNa = BPAnsprechpartner2.Fields("VNa")
        BPAnsprechpartner2_NNa = BPAnsprechpartner2.Fields("NNa")

        BPAnsprechpartner2_Email1 = BPAnsprechpartner2.Fields("Email1")
        BPAnsprechpartner2_Anr = BPAnsprechpartner2.Fields("Anr")
        BPAnsprechpartner2_Anrsb = BPAnsprechpartner2.Fields("Anrsb")
        BPAnsprechpartner2_GebDat = BPAnsprechpartner2.Fields("GebDat")
        BPAnsprechpartner2_Tel1 = BPAnsprechpartner2.Fields("Tel1")
        BPAnsprechpartner2_Fax = BPAnsprechpartner2.Fields("Fax")
        BPAnsprechpartner2_StdKz = BPAnsprechpartner2.Fields("stdKZ")
        BPAnsprechpartner2_WSeite = BPAnsprechpartner2.Fields("WSeite")
        BPAnsprechpartner2_Verteiler = BPAnsprechpartner2.Fields("Verteiler")
    End Sub

    ''' <summary>
    ''' Follows the same flow as the main table's initialiser, but without loading SEL fields and
    ''' without a key-only fallback binding. If the ANSPRECHPARTNER2 marker already exists, it
    ''' returns the default False.
    ''' </summary>
    Public Function BPAnsprechpartner2_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean

        'Wenn die Tabelle schon initialisiert ist, brauchen wir hier nichts machen
        If BPTabelleInitialisiert.Contains("ANSPRECHPARTNER2") Then Exit Function

        Try
            ' Uses the same Ansprechpartner dataset info as the main cursor, so both read one
            ' table through separate positions.
            BPAnsprechpartner2 = BPapp.DataSetInfos.Item("Ansprechpartner").CreateDataSet

        Catch ex As Exception
            Meldung = "Fehler beim Versuch die Tabelle Ansprechpartner (2) zu initialisieren." & vbCrLf
            Meldung = Meldung & ex.Message
            Protokoll.WriteEntry("BPAnsprechpartner2_Initialisieren: " & Meldung, 999)
            MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
            Return False
        End Try

        'Die Tabelle muss immer noch initialisiert werden

        BPTabelleInitialisiert.Add("ANSPRECHPARTNER2")
        BPAnsprechpartner2.First()

        'Jetzt die physikalischen Felder initialisieren
        If MitInit And Not BPTabelleInitialisiert.Contains("ANSPRECHPARTNER2_INIT") Then
            BPKonstAnsprechpartner2_init()
            BPTabelleInitialisiert.Add("ANSPRECHPARTNER2_INIT")
        End If

        Return True

    End Function

    ''' <summary>
    ''' Seeks with AdrNr and AnsNr as key values, walks forward while both still match, and returns
    ''' the highest AspNr plus one, with a null AspNr counting as 0. For AspNr values 1, 2 and 5 the
    ''' result is 6; with no matching rows it is 1.
    ''' </summary>
    Public Function BPgetNewLastAspNr(ByVal AdrNr As String, ByVal Ansnr As Integer) As Integer

        Dim holWert As Integer = 0

        BPAnsprechpartner2.Indices("AdrNrAnsNrAspNr").Select()
        BPAnsprechpartner2.EditKey()
        ' A key field count of 2 makes GotoKey use only the two values set below, with no AspNr
        ' part.
        BPAnsprechpartner2.KeyFieldCount = 2
        BPAnsprechpartner2.Fields("AdrNr").AsString = AdrNr
        BPAnsprechpartner2.Fields("AnsNr").AsInteger = Ansnr
        BPAnsprechpartner2.GotoKey()

        While Not BPAnsprechpartner2.Eof And
            BPAnsprechpartner2.Fields("AdrNr").AsString = AdrNr And BPAnsprechpartner2.Fields("AnsNr").AsInteger = Ansnr

            If IntegerNotDBNull(BPAnsprechpartner2.Fields("AspNr").Value, 0) > holWert Then
                holWert = IntegerNotDBNull(BPAnsprechpartner2.Fields("AspNr").Value, 0)
            End If
            BPAnsprechpartner2.Next()
        End While

        holWert = holWert + 1

        BPgetNewLastAspNr = holWert

    End Function

    ''' <summary>
    ''' Runs the same search as BPgetNewLastAspNr, but the maximum starts at -1. A pair with no
    ''' records therefore yields 0 instead of 1, while AspNr values 1, 2 and 5 still yield 6.
    ''' </summary>
    Public Function BPGetNewAspNr(ByVal BPadrnr As String, ByVal BPAnsNr As Integer) As Integer

        Dim AspNr As Integer = -1

        BPAnsprechpartner2.First()
        BPAnsprechpartner2.Indices.Item("AdrNrAnsNrAspNr").Select()
        BPAnsprechpartner2.SetKey()
        BPAnsprechpartner2.Fields("AdrNr").AsString = BPadrnr
        BPAnsprechpartner2.Fields("AnsNr").AsInteger = BPAnsNr
        BPAnsprechpartner2.KeyFieldCount = 2
        BPAnsprechpartner2.GotoKey()

        While BPAnsprechpartner2.Fields("AdrNr").AsString = BPadrnr _
            And BPAnsprechpartner2.Fields("AnsNr").AsInteger = BPAnsNr _
            And Not BPAnsprechpartner2.Eof
            'Suchen
            'Erst mal gucken, ob Inhalte vorhanden ist, wenn ja, dann entsprechend verwenden
            If IntegerNotDBNull(BPAnsprechpartner2.Fields("AspNr").Value, 0) > AspNr Then
                AspNr = IntegerNotDBNull(BPAnsprechpartner2.Fields("AspNr").Value, 0)

            End If
            BPAnsprechpartner2.Next()

        End While
        AspNr = AspNr + 1

        BPGetNewAspNr = AspNr


    End Function

    Public Function BPAnsprechpartner2_Edit() As String

        Dim I As Integer = 0
        Dim Rueckgabe As String = ""

        ' Allows up to 1001 attempts with a five-second wait after each failed one. Every failure
        ' is cancelled and logged, and only the last error text is returned.
        For I = 0 To 1000

            Try
                BPAnsprechpartner2.Edit()
                Rueckgabe = ""
                Exit For
            Catch ex As Exception
                BPAnsprechpartner2.Cancel()
                Meldung = "(" & CStr(I) & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Ansprechpartner2 zu editieren." & vbCrLf
                Meldung = Meldung & ex.Message
                Protokoll.WriteErrorEntry("BPAnsprechpartner2_Edit: " & Meldung)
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
