' Keeps one shared dataset for the deviating article data table and wraps its creation, appending
' and editing. BPAbwArtikelDaten_Initialisieren must succeed before Append or Edit, which use the
' dataset directly. BPTabelleInitialisiert stores marker keys so repeated calls skip work already
' done. Append and Edit retry on failure and return an empty string on success or the accumulated
' error text.
Imports BpNT
Module mdlBPKonstAbwArtikelDaten

    Public BPAbwArtikelDaten As BpNT.AutoDataSet
    Public Sub BPKonstAbwArtikelDaten_init() ' Konstruktor
        On Error Resume Next

    End Sub
    Public Function BPAbwArtikelDaten_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean

        ' The marker is added only after creation succeeds, so a failed creation is retried on the
        ' next call.
        If BPTabelleInitialisiert.Contains("ABWARTIKELDATEN") Then
        Else

            Try
                BPAbwArtikelDaten = CType(BPapp, BpNT.IAutoApplication16).DataSetInfos("AbwArtikelDaten").CreateDataSet()
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle abweichende Artikeldaten zu initialisieren." & vbCrLf
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPAbwArtikelDaten_Initialisieren: " & Meldung, EventLogEntryType.Error)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & mdlBPNext.BPProgrammversion)
                Return False

            End Try

            BPTabelleInitialisiert.Add("ABWARTIKELDATEN")
            ' Places the cursor on the first record of the new dataset.
            BPAbwArtikelDaten.First()
        End If

        ' The INIT marker is set only when the hook runs, so calling with MitInit False leaves the
        ' hook for a later call with True.
        If MitInit And Not BPTabelleInitialisiert.Contains("ABWARTIKELDATEN_INIT") Then

            BPKonstAbwArtikelDaten_init()

            BPTabelleInitialisiert.Add("ABWARTIKELDATEN_INIT")
        End If
        Return True
    End Function
    Public Function BPAbwArtikelDaten_Append() As String

        Try
            BPAbwArtikelDaten.Append()

        Catch ex As Exception
            ' Discards the failed pending append before waiting and retrying once.
            BPAbwArtikelDaten.Cancel()

            Meldung = "(1) Es gab einen Fehler beim Versuch einen Datensatz an die Tabelle 'abweichende Artikeldaten' zu hängen." & vbCrLf
            Meldung = Meldung & ex.Message
            Threading.Thread.Sleep(5000)

            Try
                BPAbwArtikelDaten.Append()
            Catch ex2 As Exception
                BPAbwArtikelDaten.Cancel()
                Meldung = Meldung & vbCrLf
                Meldung = Meldung & "(2) Es gab auch beim zweiten Versuch einen Fehler einen Datensatz an die Tabelle 'abweichende Artikeldaten' zu hängen." & vbCrLf
                Meldung = Meldung & ex2.Message
                Meldung = GetCallingProcedure() & vbCrLf & Meldung
                Protokoll.WriteErrorEntry("BPAbwArtikelDaten_Append: " & Meldung)
                Return Meldung
            End Try

        End Try
        Return ""
    End Function
    Public Function BPAbwArtikelDaten_Edit() As String

        Dim j As Integer = 0
        Dim retstr As String = ""
        ' Allows up to 1001 attempts (j = 0 to 1000) with 1000 pauses of 5 s, about 83 minutes
        ' worst case, logging every failure.
        For j = 0 To 1000
            '************************************#

            Try
                BPAbwArtikelDaten.Edit()

                retstr = ""
            Catch ex As Exception
                BPAbwArtikelDaten.Cancel()

                Meldung = "(" & j.ToString() & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle 'abweichende Artikeldaten' zu editieren." & vbCrLf
                Meldung = Meldung & ex.Message
                Protokoll.WriteErrorEntry("BPAbwArtikelDaten_Edit: " & Meldung)

                ' The last failure skips the pause and returns its message.
                If j = 1000 Then

                    retstr = Meldung

                    Exit For
                End If

                Threading.Thread.Sleep(5000)
                ' Jumps past Exit For to the next attempt; a successful Edit reaches Exit For
                ' instead.
                GoTo naechster
            End Try


            ' alles hat geklappt
            Exit For
            '************************************#
naechster:


        Next

        Return retstr

    End Function
End Module
