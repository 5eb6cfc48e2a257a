''' <summary>
''' Opens a second dataset object over the same Anschriften table as BPAnschriften2, binding the
''' same columns as BPAnschriften except AucWebID. It uses that dataset to work out new AnsNr values
''' for an AdrNr and to enter edit mode with retries. BPAnschriften2_Initialisieren must run first,
''' and it tracks progress with its own markers ANSCHRIFTEN2 and ANSCHRIFTEN2_INIT in
''' BPTabelleInitialisiert. Both number lookups select the AdrNrAnsNr index and move the cursor
''' without restoring either. Code that relies on BPAnschriften2's index or position must therefore
''' reposition after calling them.
''' </summary>
Module mdlBPKonstAnschriften2
    Public BPAnschriften2 As BpNT.AutoDataSet
    ''' <summary>
    ''' These stay Nothing until BPKonstAnschriften2_init assigns them.
    ''' </summary>
    Public BPAnschriften2_AnsNr As BpNT.AutoField = Nothing
    Public BPAnschriften2_AdrNr As BpNT.AutoField = Nothing
    Public BPAnschriften2_StdReKz As BpNT.AutoField = Nothing
    Public BPAnschriften2_Na1 As BpNT.AutoField = Nothing
    Public BPAnschriften2_Na2 As BpNT.AutoField = Nothing
    Public BPAnschriften2_Na3 As BpNT.AutoField = Nothing
    Public BPAnschriften2_Str As BpNT.AutoField = Nothing
    Public BPAnschriften2_Land As BpNT.AutoField = Nothing
    Public BPAnschriften2_PLZ As BpNT.AutoField = Nothing
    Public BPAnschriften2_Ort As BpNT.AutoField = Nothing
    Public BPAnschriften2_Tel As BpNT.AutoField = Nothing
    Public BPAnschriften2_Fax As BpNT.AutoField = Nothing
    Public BPAnschriften2_Email1 As BpNT.AutoField = Nothing
    Public BPAnschriften2_WSeite As BpNT.AutoField = Nothing
    Public BPAnschriften2_StdLiKz As BpNT.AutoField = Nothing
    Public BPAnschriften2_LandKennz As BpNT.AutoField = Nothing
    Public BPAnschriften2_ILN As BpNT.AutoField = Nothing
    Public BPAnschriften2_PLZInfo As BpNT.AutoField = Nothing
    Public BPAnschriften2_PLZOrtInfo As BpNT.AutoField = Nothing
    Public BPAnschriften2_Postf As BpNT.AutoField = Nothing
    Public BPAnschriften2_PfPLZ As BpNT.AutoField = Nothing
    Public BPAnschriften2_Leitcode As BpNT.AutoField = Nothing
    Public BPAnschriften2_LCManuellKz As BpNT.AutoField = Nothing
    Public BPAnschriften2_PFOrt As BpNT.AutoField = Nothing
    Public BPAnschriften2_Email2 As BpNT.AutoField = Nothing
    Public BPAnschriften2_FZnr As BpNT.AutoField = Nothing
    Public BPAnschriften2_Verteiler As BpNT.AutoField = Nothing

    Public Sub BPKonstAnschriften2_init()
        ' A column the dataset lacks is skipped, and its variable keeps its previous value while
        ' the rest are still bound.
        On Error Resume Next
        BPAnschriften2_AnsNr = BPAnschriften2.Fields("AnsNr")
        BPAnschriften2_AdrNr = BPAnschriften2.Fields("AdrNr")
        BPAnschriften2_StdReKz = BPAnschriften2.Fields("StdReKz")
        BPAnschriften2_Na1 = BPAnschriften2.Fields("Na1")
        BPAnschriften2_Na2 = BPAnschriften2.Fields("Na2")
        BPAnschriften2_Na3 = BPAnschriften2.Fields("Na3")
        BPAnschriften2_Str = BPAnschriften2.Fields("Str")
        BPAnschriften2_Land = BPAnschriften2.Fields("Land")
        BPAnschriften2_PLZ = BPAnschriften2.Fields("PLZ")
        BPAnschriften2_Ort = BPAnschriften2.Fields("Ort")
        BPAnschriften2_Tel = BPAnschriften2.Fields("Tel")
        BPAnschriften2_Fax = BPAnschriften2.Fields("Fax")
        BPAnschriften2_Email1 = BPAnschriften2.Fields("Email1")
        BPAnschriften2_WSeite = BPAnschriften2.Fields("WSeite")
        BPAnschriften2_StdLiKz = BPAnschriften2.Fields("StdLiKz")
        BPAnschriften2_LandKennz = BPAnschriften2.Fields("LandKennz")
        BPAnschriften2_ILN = BPAnschriften2.Fields("ILN")
        BPAnschriften2_PLZInfo = BPAnschriften2.Fields("PLZInfo")
        BPAnschriften2_PLZOrtInfo = BPAnschriften2.Fields("PLZOrtInfo")
        BPAnschriften2_Postf = BPAnschriften2.Fields("Postf")
        BPAnschriften2_PfPLZ = BPAnschriften2.Fields("PfPLZ")
        BPAnschriften2_Leitcode = BPAnschriften2.Fields("Leitcode")
        BPAnschriften2_LCManuellKz = BPAnschriften2.Fields("LCManuellKz")
        BPAnschriften2_PFOrt = BPAnschriften2.Fields("PFOrt")
        BPAnschriften2_Email2 = BPAnschriften2.Fields("Email2")
        BPAnschriften2_FZnr = BPAnschriften2.Fields("FZnr")
        BPAnschriften2_Verteiler = BPAnschriften2.Fields("Verteiler")
    End Sub

    Public Function BPAnschriften2_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        ' Unlike BPAnschriften_Initialisieren, no Sel fields are loaded and nothing is rebound
        ' when MitInit is False.
        If BPTabelleInitialisiert.Contains("ANSCHRIFTEN2") Then
        Else
            Try
                ' This always uses CreateDataSet; there is no Extended choice here.
                BPAnschriften2 = BPapp.DataSetInfos("Anschriften").CreateDataSet()
            Catch ex As System.Exception
                Meldung = "Fehler beim Versuch die Tabelle Anschriften (2) zu initialisieren." & vbCrLf & ex.Message
                Protokoll.WriteEntry("BPAnschriften2_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)

                ' Without a marker, the next call retries the creation.
                Return False
            End Try
            BPTabelleInitialisiert.Add("ANSCHRIFTEN2")
            BPAnschriften2.First()
        End If

        If MitInit And Not BPTabelleInitialisiert.Contains("ANSCHRIFTEN2_INIT") Then
            BPKonstAnschriften2_init()
            BPTabelleInitialisiert.Add("ANSCHRIFTEN2_INIT") 'Konstanten zuweisen
        End If

        Return True
    End Function
    ''' <summary>
    ''' Returns the AnsNr of the last record in the AdrNrAnsNr range for this AdrNr, plus 1. For
    ''' example, if the last AnsNr is 7, it returns 8, and with no record 1. The range is lifted
    ''' afterwards.
    ''' </summary>
    Public Function BPgetNewLastAnsNr(ByVal AdrNr As String) As Long
        Dim RueckGabe As Long
        RueckGabe = 1
        With BPAnschriften2
            .First()
            ' The index is selected first so that the range bounds below refer to its AdrNr and
            ' AnsNr fields.
            .Indices("AdrNrAnsNr").Select()
            .SetRangeStart()
            .Indices("AdrNrAnsNr").IndexFields("AdrNr").AsString = AdrNr
            ' The bounds (AdrNr, 0) to (AdrNr, 99999) limit the range to this address, and Last
            ' then moves to the highest AnsNr inside that interval.
            .Indices("AdrNrAnsNr").IndexFields("AnsNr").AsInteger = 0
            .SetRangeEnd()
            .Indices("AdrNrAnsNr").IndexFields("AdrNr").AsString = AdrNr
            .Indices("AdrNrAnsNr").IndexFields("AnsNr").AsInteger = 99999
            .ApplyRange()
            .Last()
            ' A null AnsNr counts as 0 and therefore yields 1.
            RueckGabe = LongNotDBnull(.Fields("AnsNr").Value, 0) + 1
            ' Only the range is undone; the AdrNrAnsNr index stays selected.
            .CancelRange()
        End With
        BPgetNewLastAnsNr = RueckGabe
    End Function

    ''' <summary>
    ''' Finds the highest AnsNr of BPadrnr by scanning records rather than by a range, and adds 1.
    ''' For AnsNr 1, 2 and 3 it returns 4. If the cursor does not land on a record of that AdrNr,
    ''' the loop is skipped and the result is -1 + 1 = 0.
    ''' </summary>
    Public Function BPGetNewAnsNr(ByVal BPadrnr As String) As Integer
        Dim AnsNr As Integer = -1
        With BPAnschriften2
            .First()
            .Indices("AdrNrAnsNr").Select()
            .SetKey()
            .Fields("AdrNr").AsString = BPadrnr
            ' With KeyFieldCount 1, GotoKey matches on AdrNr alone, so it moves to that address's
            ' first record in index order.
            .KeyFieldCount = 1
            .GotoKey()

            ' The scan stops at the first record of another AdrNr or at the end. The comparison
            ' uses the field's Text, which must equal the parameter exactly.
            While .Fields("AdrNr").Text = BPadrnr And Not .Eof
                ' A null AnsNr counts as 0, and only a larger value replaces the running maximum.
                If IntegerNotDBNull(.Fields("AnsNr").Value, 0) > AnsNr Then
                    AnsNr = IntegerNotDBNull(.Fields("AnsNr").Value, 0)
                End If
                .Next()
            End While
            AnsNr += 1
        End With


        Return AnsNr
    End Function

    Public Function BPAnschriften2_Edit() As String
        Dim Versuch As Integer = 0
        Dim Antwort As String = ""

        ' This uses the same scheme as BPAnschriften_Edit: up to 1001 attempts with 5 seconds
        ' between them, each failure cancelled and logged, and only the last message returned.
        For Versuch = 0 To 1000
            Try
                BPAnschriften2.Edit()
                Antwort = ""
            Catch ex As System.Exception
                Call BPAnschriften2.Cancel()
                Meldung = "(" & Versuch.ToString & ") " & "Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Anschriften2 zu editieren." & vbCrLf & ex.Message
                Protokoll.WriteErrorEntry("BPAnschriften2_Edit: " & Meldung)

                If Versuch = 1000 Then
                    Antwort = Meldung
                    Exit For
                Else
                    System.Threading.Thread.Sleep(5000)

                    Continue For
                End If
            End Try

            ' Reached only after Edit succeeds, leaving Antwort empty.
            Exit For
        Next

        Return Antwort
    End Function


End Module
