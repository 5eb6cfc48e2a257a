''' <summary>
''' Gives shared access to a second dataset built from the same ArtikelKategorien definition, so it
''' can be positioned and edited separately from BPArtikelkategorien. The initialiser creates it
''' once, moves it to its first record, optionally fills BPSelFeldArtikelkategorien2 and binds the
''' field variables. The SEL list here is built by probing numbered field names.
''' BPArtikelkategorien2_Edit retries opening the current record for editing.
''' </summary>
Module mdlBPKonstArtikelkategorien2
    Public BPArtikelkategorien2 As BpNT.AutoDataSet
    Public BPArtikelkategorien2_Nr As BpNT.AutoField = Nothing
    Public BPArtikelkategorien2_LtzAend As BpNT.AutoField = Nothing
    Public BPArtikelkategorien2_Bez As BpNT.AutoField = Nothing
    Public BPArtikelkategorien2_index As BpNT.AutoField = Nothing
    Public BPArtikelkategorien2_ParentNr As BpNT.AutoField = Nothing

    Public Sub BPKonstArtikelkategorien2_init()
        On Error Resume Next
        BPArtikelkategorien2_Nr = BPArtikelkategorien2.Fields("Nr")
        BPArtikelkategorien2_LtzAend = BPArtikelkategorien2.Fields("LtzAend")
        BPArtikelkategorien2_Bez = BPArtikelkategorien2.Fields("Bez")
        BPArtikelkategorien2_index = BPArtikelkategorien2.Fields("Index")
        BPArtikelkategorien2_ParentNr = BPArtikelkategorien2.Fields("ParentNr")
    End Sub

    Function BPArtikelKategorien2_Initialisieren(Optional ByVal MitInit As Boolean = True, _
                                       Optional ByVal Mit_SelFeldLaden As Boolean = True _
                                        ) As Boolean

        ' The creation key is set only after CreateDataSet succeeds, so a failure returns False
        ' and leaves the next call free to retry.
        If BPTabelleInitialisiert.Contains("ARTIKELKATEGORIEN2") Then
        Else
            Try
                BPArtikelkategorien2 = Nothing
            Catch ex As Exception
            End Try

            Try
                BPArtikelkategorien2 = BPapp.DataSetInfos.Item("ArtikelKategorien").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle ArtikelKategorien2 zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteErrorEntry("BPArtikelKategorien2_Initialisieren:" & Meldung)
                MsgBox(Meldung, vbCritical + vbMsgBoxSetForeground, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPTabelleInitialisiert.Add("ARTIKELKATEGORIEN2")
            BPArtikelkategorien2.First()

            If Mit_SelFeldLaden Then
                BPSelFeldArtikelkategorien2Laden()
            End If
        End If

        ' Binding is tracked under its own key, so it can still happen on a later call even if an
        ' earlier call passed MitInit False.
        If MitInit And Not BPTabelleInitialisiert.Contains("ARTIKELKATEGORIEN2_INIT") Then
            BPKonstArtikelkategorien2_init()
            BPTabelleInitialisiert.Add("ARTIKELKATEGORIEN2_INIT")
        End If

        Return True
    End Function

    Public BPSelFeldArtikelkategorien2 As New SortedList

    Public Sub BPSelFeldArtikelkategorien2Laden()
        Dim i As Integer = 0
        Dim s As String = ""

        BPSelFeldArtikelkategorien2.Clear()

        ' Probes SEL1 to SEL300 by name instead of walking the field list. A missing field throws
        ' and an access-denied type jumps past the entry, and both are marked with the NICHT
        ' ZUGEWIESEN value. A field whose text is exactly that value is skipped the same way.
        For i = 1 To 300

            s = ""
            Try
                If BPArtikelkategorien2.Fields("SEL" & Trim(i.ToString)).FieldInfo.FieldType.ToLower = "(zugriff verwährt!)" Then
                    s = "NICHT ZUGEWIESEN"
                    GoTo kein_Sel_Feld
                End If
                s = StringNOTDBNull(BPArtikelkategorien2.Fields("SEL" & Trim(i.ToString)).Text, "")
            Catch ex As Exception
                s = "NICHT ZUGEWIESEN"
            End Try
kein_Sel_Feld:

            If s <> "NICHT ZUGEWIESEN" Then

                BPSelFeld.Fieldinfo = BPArtikelkategorien2.Fields("SEL" & Trim(i.ToString)).Info
                BPSelFeld.SelNumber = i.ToString
                BPSelFeld.Fieldtype = BPArtikelkategorien2.Fields("SEL" & Trim(i.ToString)).FieldInfo.FieldType
                Try
                    ' The key is the loop number, so SEL7 is stored under 7 with SelNumber "7". A
                    ' duplicate Add throws and is ignored.
                    BPSelFeldArtikelkategorien2.Add(i, BPSelFeld)
                Catch ex As Exception
                End Try

            End If

        Next
    End Sub

    Function BPArtikelkategorien2_Edit() As String
        Dim i As Integer = 0
        Dim Ergebnis As String = ""


        ' Up to 1001 Edit attempts, each failure cancelled, logged with its attempt number and
        ' followed by a 5-second pause. It returns an empty string on success or the last message
        ' after attempt 1000.
        For i = 0 To 1000

            Try
                BPArtikelkategorien2.Edit()
                Ergebnis = ""
            Catch ex As Exception
                BPArtikelkategorien2.Cancel()
                Meldung = "(" & (i).ToString & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Artikelkategorien2 zu editieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteErrorEntry("BPArtikelkategorien2_Edit: " & Meldung)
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
