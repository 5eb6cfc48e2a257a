' Opens the nested Ust table of BPMandant and looks up tax rates by tax key, caching each rate
' found. Opening and field binding use separate keys, as with MitInit. BPMandant_Get_MwsT_Satz
' needs BPMandant_Ust opened first. It searches by index and field name, not through the bound
' fields, and it moves the current record of BPMandant and BPMandant_Ust.
Imports BpNT
Imports PureComponents


Module mdlBPKonstMandant_UST

    Public BPMandant_Ust As AutoDataSet
    ''' <summary>
    ''' Maps tax key to rate. It is filled only by BPMandant_Get_MwsT_Satz, and nothing here clears
    ''' it.
    ''' </summary>
    Public HashBPMandant_MwsT_Satz As New Hashtable

    Public BPMandant_Ust_STschl As AutoField = Nothing
    Public BPMandant_Ust_Sz As AutoField = Nothing
    Public BPMandant_Ust_Bez As AutoField = Nothing

    Public Sub BPKonstMandant_UST_init()
        '//try-workaround
        On Error Resume Next

        BPMandant_Ust_STschl = BPMandant_Ust.Fields("StSchl")
        BPMandant_Ust_Sz = BPMandant_Ust.Fields("Sz")
        BPMandant_Ust_Bez = BPMandant_Ust.Fields("Bez")

    End Sub

    Public Function BPMandant_UST_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean

        If BPTabelleInitialisiert.Contains("MANDANT_UST") Then
        Else
            Try
                BPMandant_Ust = BPMandant.NestedDataSets("Ust")
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Ust (Umsatzsteuer) zu initialisieren." & vbCrLf
                Meldung += ex.Message
                Protokoll.WriteEntry("BPMandant_UST_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try

            BPTabelleInitialisiert.Add("MANDANT_UST")
            BPMandant_Ust.First()
        End If

        If MitInit And Not BPTabelleInitialisiert.Contains("MANDANT_UST_INIT") Then
            BPKonstMandant_UST_init()
            BPTabelleInitialisiert.Add("MANDANT_UST_INIT")
        End If

        Return True
    End Function

#Region "BPMandant_Get_MwsT_Satz"
    ''' <summary>
    ''' Gibt den jeweiligen Steuersatz für die übergebene Umsatzsteuerkennung zurück.
    ''' </summary>
    ''' <param name="Stschl">Umsatzsteuer-Kennung.</param>
    ''' <returns>S.o.</returns>
    Public Function BPMandant_Get_MwsT_Satz(ByVal Stschl As Integer) As Double
        Dim UMsatzsteuer As Double

        Try
            If HashBPMandant_MwsT_Satz.ContainsKey(Stschl) Then
                Return CDbl(HashBPMandant_MwsT_Satz(Stschl))
            End If

            BPMandant.First()
            BPMandant_Ust.First()
            BPMandant_Ust.Indices("Nr").Select()

            BPMandant_Ust.SetKey()
            BPMandant_Ust.Fields("STschl").AsInteger = Stschl
            If BPMandant_Ust.GotoKey = False Then          '        Steuerschlüssel nicht gefunden
                Protokoll.WriteEntry("BPMandant_Get_MwSt_Satz: Der Steuersatz kann für den Steuerschlüssel: " & Stschl.ToString & " nicht ermittelt werden.", 999)
                Return 100
            End If

            ' An empty Sz is read with default 0, and that 0 is cached like any rate.
            UMsatzsteuer = DoubleNOTDBNull(BPMandant_Ust.Fields("Sz").Value, 0)

            If Not HashBPMandant_MwsT_Satz.ContainsKey(Stschl) Then
                HashBPMandant_MwsT_Satz.Add(Stschl, UMsatzsteuer)
            End If

            Return UMsatzsteuer
        Catch ex As Exception
            Meldung = "Fehler: StSchl: " & Stschl.ToString & " - " & ex.Message
            Protokoll.WriteErrorEntry("BPMandant_Get_MwSt_Satz: " & Meldung)
            Return 100
        End Try

    End Function
#End Region

End Module
