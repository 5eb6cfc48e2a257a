''' <summary>
''' Gives the rest of the program shared access to the ArtikelKategorien table. The initialiser
''' creates the dataset once, moves it to its first record, optionally indexes its SEL fields, binds
''' the field variables, and also creates a second dataset from the same definition for FTP use. The
''' field binding in BPKonstArtikelkategorien_init only works once the dataset exists, which the
''' initialiser ensures by creating it first. After that, BPGetHauptKategorien collects top-level
''' category numbers and BPArtikelkategorien_Edit opens the current record for editing with timed
''' retries.
''' </summary>
Module mdlBPKonstArtikelkategorien
    Public BPArtikelkategorien As BpNT.AutoDataSet
    Public BPFTPArtikelkategorien As BpNT.AutoDataSet
    Public BPArtikelkategorien_Nr As BpNT.AutoField = Nothing
    Public BPArtikelkategorien_LtzAend As BpNT.AutoField = Nothing
    Public BPArtikelkategorien_Bez As BpNT.AutoField = Nothing
    Public BPArtikelkategorien_index As BpNT.AutoField = Nothing
    Public BPArtikelkategorien_ParentNr As BpNT.AutoField = Nothing


    ''' <summary>
    ''' On Error Resume Next lets each binding fail on its own, so a missing column leaves only that
    ''' variable Nothing.
    ''' </summary>
    Public Sub BPKonstArtikelkategorien_init()
        On Error Resume Next
        BPArtikelkategorien_Nr = BPArtikelkategorien.Fields("Nr")
        BPArtikelkategorien_LtzAend = BPArtikelkategorien.Fields("LtzAend")
        BPArtikelkategorien_Bez = BPArtikelkategorien.Fields("Bez")
        BPArtikelkategorien_index = BPArtikelkategorien.Fields("Index")
        BPArtikelkategorien_ParentNr = BPArtikelkategorien.Fields("ParentNr")
    End Sub

    ''' <summary>
    ''' Counts consecutive ARTKAT fields on BPArtikel by probing ARTKAT1, ARTKAT2 and so on until a
    ''' lookup throws. For example, if ARTKAT4 is the first missing field, the loop exits with i = 4
    ''' and the function returns 3. The probe stops at 300, so 300 is the largest possible result.
    ''' </summary>
    Function BPArtikelkategorien_GetAnzahl_bei_Artikel() As Integer
        Dim i As Integer = 0
        Dim s As String = ""

        i = 1
        Do

            Try
                s = BPArtikel.Fields("ARTKAT" & i.ToString).Text
            Catch ex As Exception
                Exit Do
            End Try

            i += 1
            If i > 300 Then Exit Do
        Loop
        Return i - 1
    End Function

    Function BPArtikelKategorien_Initialisieren(Optional ByVal MitInit As Boolean = True, _
                                       Optional ByVal Mit_SelFeldLaden As Boolean = True _
                                        ) As Boolean

        ' The key is added only after CreateDataSet succeeds, so a failed call returns False and
        ' the next call tries again.
        If BPTabelleInitialisiert.Contains("ARTIKELKATEGORIEN") Then
        Else
            Try
                BPArtikelkategorien = Nothing
            Catch ex As Exception
            End Try

            Try
                BPArtikelkategorien = BPapp.DataSetInfos.Item("ArtikelKategorien").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle ArtikelKategorien zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteErrorEntry("BPArtikelKategorien_Initialisieren:" & Meldung)
                MsgBox(Meldung, vbCritical + vbMsgBoxSetForeground, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try

            BPTabelleInitialisiert.Add("ARTIKELKATEGORIEN")
            BPArtikelkategorien.First()


            If Mit_SelFeldLaden Then
                BPSelFeldArtikelkategorienLaden()
            End If

        End If

        ' Field binding has its own key, so a call with MitInit False followed by one with True
        ' still binds the fields.
        If MitInit And Not BPTabelleInitialisiert.Contains("ARTIKELKATEGORIEN_INIT") Then
            BPKonstArtikelkategorien_init()
            BPTabelleInitialisiert.Add("ARTIKELKATEGORIEN_INIT")
        End If

        ' A failure here is swallowed and leaves the FTP dataset Nothing, but it is still marked
        ' done, so it is never retried and the function still returns True.
        If BPTabelleInitialisiert.Contains("FTPARTIKELKATEGORIEN") Then
        Else
            Try
                BPFTPArtikelkategorien = BPapp.DataSetInfos.Item("ArtikelKategorien").CreateDataSet
            Catch ex As Exception
                BPFTPArtikelkategorien = Nothing
            End Try

            BPTabelleInitialisiert.Add("FTPARTIKELKATEGORIEN")
        End If



        Return True
    End Function

    Function BPGetHauptKategorien() As ArrayList
        Dim HauptKats As New ArrayList

        ' Jumps to the first record with ParentNr 0 on the ParentNr index, then reads forward
        ' while ParentNr stays 0, relying on the index to keep those records together. Afterwards
        ' the shared dataset stays on that index, positioned past the last top-level record.
        BPArtikelkategorien.Indices("ParentNr").Select()

        BPArtikelkategorien.SetKey()
        BPArtikelkategorien.KeyFieldCount = 1

        BPArtikelkategorien.Fields("ParentNr").AsInteger = 0
        BPArtikelkategorien.GotoKey()

        While Not BPArtikelkategorien.Eof And IntegerNotDBNull(BPArtikelkategorien.Fields("ParentNr").Value, 0) = 0
            HauptKats.Add(BPArtikelkategorien.Fields("Nr").Value)
            BPArtikelkategorien.Next()
        End While

        Return HauptKats

    End Function

    Public BPSelFeldArtikelKategorien As New SortedList

    Public Sub BPSelFeldArtikelkategorienLaden()
        Dim Sel As BpNT.AutoField
        Dim i As Integer = 0

        BPSelFeldArtikelKategorien.Clear()

        For Each Sel In BPArtikelkategorien.Fields
            Try
                If Sel.Name.ToUpper.StartsWith("SEL") = True Then
                    If Sel.FieldType.ToLower <> "(zugriff verwährt!)" Then
                        ' The key is the number after the SEL prefix, so SEL12 gives 12. Fields
                        ' whose type reads the access-denied marker are skipped. A duplicate key
                        ' makes Add throw, which is swallowed, so the first such field wins.
                        i = CInt(Val(Mid(Sel.Name, 4)))

                        BPSelFeld.Fieldinfo = Sel.Info
                        BPSelFeld.SelNumber = Mid(Sel.Name, 4)
                        BPSelFeld.Fieldtype = Sel.FieldType
                        Try
                            BPSelFeldArtikelKategorien.Add(i, BPSelFeld)
                        Catch ex As Exception
                        End Try
                    End If
                End If
            Catch ex As Exception
            End Try
        Next

    End Sub


    Function BPArtikelkategorien_Edit() As String
        Dim i As Integer = 0
        Dim Ergebnis As String = ""


        ' Tries Edit up to 1001 times (i from 0 to 1000), cancelling, logging and sleeping 5
        ' seconds after each failure. It returns an empty string on success, or the last message
        ' if attempt 1000 fails, which comes after about 83 minutes of waiting.
        For i = 0 To 1000

            Try
                BPArtikelkategorien.Edit()
                Ergebnis = ""
            Catch ex As Exception
                BPArtikelkategorien.Cancel()
                Meldung = "(" & (i).ToString & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Artikelkategorien zu editieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteErrorEntry("BPArtikelkategorien_Edit: " & Meldung)
                If i = 1000 Then
                    Ergebnis = Meldung
                    Exit For
                Else
                    System.Threading.Thread.Sleep(5000)
                    Continue For
                End If
            End Try
            Exit For
        Next i

        Return Ergebnis
    End Function
End Module
