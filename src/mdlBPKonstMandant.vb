' Holds the shared Mandant dataset and the nested datasets reached from it, plus helpers for the
' client list, the licence date check and edit retries. BPMandant_Initialisieren must create
' BPMandant before the nested-dataset initialisers, BPDatumCheck, BPMandant_Get_GlbIDs or
' BPMandant_Edit are used, since each of them dereferences it. Each initialiser records its own
' flag in BPTabelleInitialisiert so it creates its dataset only once; on failure it shows and logs
' a message and returns False without setting the flag.
Imports BpNT
Module mdlBPKonstMandant
    Public BPMandant As AutoDataSet  ' Mandant
    Public BPMandant_Dat As AutoField = Nothing

#Region "Konstanten Mandant"
    Public Sub BPKonstMandant_init()
        On Error Resume Next
        BPMandant_Dat = BPMandant.Fields("Dat")
    End Sub

    Public Function BPGetMandantList() As List(Of String)
        Dim output As New List(Of String)
        Dim nds As AutoDataSet
        ' A new application object replaces the shared BPapp, so later DataSetInfos calls in the
        ' initialisers go through this instance.
        BPapp = New BpNT.Application()
        nds = BPapp.MandList
        nds.First()
        Do While Not nds.Eof
            ' Each record of MandList adds one entry in dataset order, passed through
            ' StringNOTDBNull with an empty default.
            output.Add(StringNOTDBNull(nds.Fields("Mandnr").Text, ""))
            nds.Next()
        Loop
        Return output
    End Function

    Public Function BPMandant_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If Not BPTabelleInitialisiert.Contains("MANDANT") Then
            Try
                BPMandant = BPapp.DataSetInfos("Mandant").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Mandant zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPMandant_Initialisieren: " & Meldung, ProtokollEventID.BPSpezifisch)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion & "")
                Return False
            End Try
            BPMandant.First()
            BPTabelleInitialisiert.Add("MANDANT")
        End If
        If MitInit And Not BPTabelleInitialisiert.Contains("MANDANT_INIT") Then
            BPKonstMandant_init()
            BPTabelleInitialisiert.Add("MANDANT_INIT")
        End If
        Return True
    End Function

    Public Function BPMandant_ADRP_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If Not BPTabelleInitialisiert.Contains("MANDANT_ADRP") Then
            Try
                ' The nested set is taken from BPMandant, so calling this before
                ' BPMandant_Initialisieren has succeeded raises inside the Try and returns False.
                BPMandant_AdrP = BPMandant.NestedDataSets("AdrP")
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle AdrP (Parameter - Adressen) zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPMandant_ADRP_Initialisieren: " & Meldung, ProtokollEventID.BPSpezifisch)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPTabelleInitialisiert.Add("MANDANT_ADRP")
            BPMandant_AdrP.First()
        End If
        Return True
    End Function

    Public Function BPMandant_AdrVtl_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If Not BPTabelleInitialisiert.Contains("MANDANT_ADRVTL") Then
            Try
                BPMandant_AdrVtl = BPMandant.NestedDataSets("AdrVtl")
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle AdrVtl (Adressen Verteiler) zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPMandant_AdrVtl_Initialisieren: " & Meldung, ProtokollEventID.BPSpezifisch)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPMandant_AdrVtl.First()
            BPTabelleInitialisiert.Add("MANDANT_ADRVTL")
        End If
        Return True
    End Function

    Public Function BPMandant_AVKBEZ_Initialisieren() As Boolean
        If Not BPTabelleInitialisiert.Contains("MANDANT_AVKBEZ") Then
            Try
                BPMandant_AVkBez = BPMandant.NestedDataSets("AVkBez")
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Verkaufspreisbezeichnung (Mandant) zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPMandant_AVKBEZ_Initialisieren: " & Meldung, ProtokollEventID.BPSpezifisch)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPMandant_AVkBez.First()
            BPTabelleInitialisiert.Add("MANDANT_AVKBEZ")
        End If
        Return True
    End Function

    ''' <summary>
    ''' Prüft das Datum aus der Lizenzdatei mit dem Datum aus der Tabelle Mandant
    ''' </summary>
    ''' <returns>Ist das Datum noch in Ordnung (True / False)</returns>
    Public Function BPDatumCheck() As Boolean
        Dim Ret As Boolean = True
        ' Moving to the first record means the check always uses that record and leaves the cursor
        ' there for later callers.
        BPMandant.First()
        ' The date is read by name rather than through BPMandant_Dat, so the check does not depend
        ' on BPKonstMandant_init; a licence date one day before the Mandant date yields False,
        ' while equal dates keep True.
        If LizenzDatum < CDate(BPMandant.Fields("Dat").Value) Then
            Meldung = "Hinweis: Das Datum der Lizenzdatei ist durch das Mandantendatum vom " & BPProgrammversion & " überschritten. Das Programmläuft im DEMO Modus!"
            Protokoll.WriteEntry("BPDatumCheck: " & Meldung, ProtokollEventID.BPSpezifisch)
            Windows.Forms.MessageBox.Show(Meldung, "Datum stimmt nicht", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Ret = False
        End If
        Return Ret
    End Function

    Public Function BPMandant_Get_GlbIDs() As String
        ' Reads GlbIDs from the current record by name, so the result depends on where the
        ' BPMandant cursor stands.
        Return StringNOTDBNull(BPMandant.Fields("GlbIDs").Text, "")
    End Function

    ''' <summary>
    ''' Umschließt BPMandant.Edit in einer Schleife, die bei erfolgreichem Edit mit Exit
    ''' verlassen wird und bricht mit der Fehlermeldung ab, wenn bis zu 1000 Edits gescheitert sind, ansonsten 
    ''' nach fehlgeschlagenen Edit-Versuchen einige Sekunden wartet und es erneut versucht. 
    ''' </summary>
    ''' <returns>(String) Fehlermeldung oder ""</returns>
    Public Function BPMandant_Edit() As String
        Dim i As Integer = 0
        Dim ret As String = ""
        ' Same retry scheme as for BPLager: up to 1001 attempts, a 5000 ms pause after every
        ' failure except the last, and only the message of attempt 1000 is returned.
        For i = 0 To 1000
            Try
                BPMandant.Edit()
                ret = ""
                Exit For
            Catch ex As Exception
                ' Cancel drops the failed edit state before waiting and retrying.
                BPMandant.Cancel()
                Meldung = "(" & i.ToString & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Mandant zu editieren." & vbNewLine & ex.Message
                Protokoll.WriteErrorEntry("BPMandant_Edit: " & Meldung)
                If i = 1000 Then
                    ret = Meldung
                    Exit For
                End If
                System.Threading.Thread.Sleep(5000)
            End Try
        Next
        Return ret
    End Function
#End Region

End Module
