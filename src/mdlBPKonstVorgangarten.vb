''' <summary>
''' Opens the Vorgangarten dataset once and binds its Bez, KuBez and Nr handles once. On every call
''' it rebuilds BPVorgangarten_Hash, which maps each row's Nr value to its Bez text.
''' </summary>
Module mdlBPKonstVorgangarten
    ' Konstanten
    Public BPVorgangarten As BpNT.AutoDataSet

    Public BPVorgangarten_Bez As BpNT.AutoField = Nothing
    Public BPVorgangarten_KuBez As BpNT.AutoField = Nothing
    Public BPVorgangarten_Nr As BpNT.AutoField = Nothing

    ''' <summary>
    ''' The table is created when the module loads, so Clear and Add work on it before any
    ''' initialisation. Keys are the Nr field values as objects.
    ''' </summary>
    Public BPVorgangarten_Hash As New Hashtable


    Sub BPKonstVorgangarten_init()
        ' Deklarierung der Spaltenkonstanten der Tabelle

        On Error Resume Next
        BPVorgangarten_Bez = BPVorgangarten.Fields("Bez")
        BPVorgangarten_KuBez = BPVorgangarten.Fields("KuBez")
        BPVorgangarten_Nr = BPVorgangarten.Fields("Nr")

    End Sub

    Public Function BPVorgangarten_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If BPTabelleInitialisiert.Contains("VORGANGARTEN") Then

        Else

            Try

                BPVorgangarten = BPapp.DataSetInfos.Item("Vorgangarten").CreateDataSet

            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Vorgangarten zu initialisieren." & vbCrLf
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPVorgangarten_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try

            BPVorgangarten.First()

            BPTabelleInitialisiert.Add("VORGANGARTEN")

        End If

        If MitInit And Not BPTabelleInitialisiert.Contains("VORGANGARTEN_INIT") Then
            BPKonstVorgangarten_init()
            BPTabelleInitialisiert.Add("VORGANGARTEN_INIT")
        End If

        ' Hashtable mit den Inhalten füllen!

        BPVorgangarten_Hash.Clear()
        ' Scanning starts at the current record. A duplicate Nr makes Hashtable.Add throw, which
        ' ends the call before the cursor is reset.
        While Not BPVorgangarten.Eof
            BPVorgangarten_Hash.Add(BPVorgangarten.Fields("Nr").Value, StringNOTDBNull(BPVorgangarten.Fields("Bez").Text, ""))
            BPVorgangarten.Next()
        End While
        ' The cursor returns to the first record, so other callers and the next rebuild start from
        ' the beginning.
        BPVorgangarten.First()

        Return True
    End Function

End Module
