' Holds the shared dataset for the VorgangPosition table, cached references to its common fields
' and a sorted list describing its SEL fields. BPVorgangPosition_Initialisieren must run first: it
' creates the dataset once per process, guarded by marker strings in BPTabelleInitialisiert, then
' loads the field references and rebuilds the SEL list. Until then the field globals stay Nothing.
' BPVorgangposition_Edit then puts the current record into edit mode, retrying while that fails.
Imports BpNT
Module mdlBPKonstVorgangposition

    Public BPVorgangPosition As BpNT.AutoDataSet
    Public BPIAutoVorgangPosition As BpNT.IAutoVorgangPositionen
    Public BPSelFeldVorgangPosition As SortedList = New SortedList


    Public BPVorgangposition_Belegnr As BpNT.AutoField = Nothing
    Public BPVorgangposition_ArtNr As BpNT.AutoField = Nothing
    Public BPVorgangposition_Mge As BpNT.AutoField = Nothing
    Public BPVorgangposition_ZeilenNr As BpNT.AutoField = Nothing
    Public BPVorgangposition_Bez As BpNT.AutoField = Nothing
    Public BPVorgangposition_Preis As BpNT.AutoField = Nothing
    Public BPVorgangposition_LiefDat As BpNT.AutoField = Nothing

    Public Sub BPKonstVorgangposition_init()
        ' A field lookup that fails is skipped, so that global keeps its previous value (Nothing
        ' on the first run) and the remaining lookups still run.
        On Error Resume Next

        BPVorgangposition_Belegnr = BPVorgangPosition.Fields("BelegNr")
        BPVorgangposition_ArtNr = BPVorgangPosition.Fields("ArtNr")
        BPVorgangposition_Mge = BPVorgangPosition.Fields("Mge")
        BPVorgangposition_ZeilenNr = BPVorgangPosition.Fields("ZeilenNr")
        BPVorgangposition_Bez = BPVorgangPosition.Fields("Bez")
        BPVorgangposition_Preis = BPVorgangPosition.Fields("Preis")
        BPVorgangposition_LiefDat = BPVorgangPosition.Fields("LiefDat")

    End Sub


    Public Function BPVorgangPosition_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        ' Two markers track progress separately: VORGANGPOSITION once the dataset exists and
        ' VORGANGPOSITION_INIT once the field references are loaded, so later calls reuse the same
        ' dataset.
        If BPTabelleInitialisiert.Contains("VORGANGPOSITION") = True Then
            ' Tabelle wurde bereits initialisiert
        Else
            Try
                BPVorgangPosition = BPapp.DataSetInfos.Item("VorgangPosition").CreateDataSet
            Catch ex As Exception
                ' No marker is added on failure, so a later call tries again; the error is logged
                ' with event id 999 and shown before returning False.
                Meldung = "Fehler beim Versuch die Tabelle VorgangPosition zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPVorgangPosition_Initialisieren: " & Meldung, EventLogEntryType.Error, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPVorgangPosition.First()
            BPTabelleInitialisiert.Add("VORGANGPOSITION")
        End If


        ' The Else branch runs both when MitInit is False and when the references were already
        ' loaded, and it refetches only BelegNr and ArtNr, ignoring each failure on its own.
        If MitInit = True And BPTabelleInitialisiert.Contains("VORGANGPOSITION_INIT") = False Then
            ' BPKonst noch nicht initialisiert
            BPKonstVorgangposition_init()
            BPTabelleInitialisiert.Add("VORGANGPOSITION_INIT")
        Else
            Try : BPVorgangposition_Belegnr = BPVorgangPosition.Fields("Belegnr") : Catch ex As Exception : End Try
            Try : BPVorgangposition_ArtNr = BPVorgangPosition.Fields("ArtNr") : Catch ex As Exception : End Try
        End If

        BPSelFeldVorgangPositionLaden()

        Return True
    End Function

    Public Sub BPSelFeldVorgangPositionLaden()
        Dim Feld As AutoField
        Dim iSelNr As Integer

        BPSelFeldVorgangPosition.Clear()

        For Each Feld In BPVorgangPosition.Fields

            Try

                If Feld.Name.ToUpper.StartsWith("SEL") = True Then ' SEL-Feld gefunden
                    If Feld.FieldType.ToLower = "(zugriff verwährt!)" Then Continue For

                    ' For example Sel12 gives 12, while a suffix that is not numeric gives 0 from
                    ' Val.
                    iSelNr = Val(Mid(Feld.Name, 4)) ' extrahiert die Nr aus dem Feldnamen
                    BPSelFeld.Fieldinfo = Feld.Info
                    BPSelFeld.SelNumber = Mid(Feld.Name, 4)
                    BPSelFeld.Fieldtype = Feld.FieldType

                    ' SortedList rejects a duplicate key, so when two names give the same number
                    ' (Sel1 and Sel01) only the first is kept and the error is ignored.
                    Try : BPSelFeldVorgangPosition.Add(iSelNr, BPSelFeld) : Catch ex As Exception : End Try

                End If

            Catch ex As Exception

            End Try

        Next

    End Sub

    Public Function BPVorgangposition_Edit() As String
        Dim i As Integer = 0
        Dim sFehlertext As String = ""

        ' Allows up to 1001 attempts with a five-second pause after each failure except the last,
        ' so an edit that keeps failing blocks the caller for about 83 minutes before the last
        ' message is returned.
        For i = 0 To 1000

            Try
                BPVorgangPosition.Edit()
                sFehlertext = ""
                Exit For
            Catch ex As Exception
                BPVorgangPosition.Cancel()
                Meldung = "(" & i.ToString & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Vorgangpositionen zu editieren." & vbNewLine & ex.Message
                Protokoll.WriteErrorEntry("BPVorgangposition_Edit: " & Meldung)

                If i = 1000 Then
                    sFehlertext = Meldung
                    Exit For
                Else
                    System.Threading.Thread.Sleep(5000)
                End If
            End Try

        Next

        Return sFehlertext
    End Function

End Module
