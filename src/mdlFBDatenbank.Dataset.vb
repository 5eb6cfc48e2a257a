' The module deletes rows and releases row locks through per-table Firebird stored procedures,
' clears or lists lock markers across all user tables, and reads typed values from the in-memory
' FBDataset. The stored-procedure calls send a lock string built from user name, machine name and
' process id. The four FBGetDataSet readers follow one sequence: upper-case the names,
' re-initialise the table if it has no rows, check the row index, then read the field through a
' helper that takes a fallback value. Each failed check is logged, shown to the user and followed
' by Programm_Abbruch. Methods taking an optional connection fall back to the shared FB_Tabellen
' connection.
Imports PrilaVel.mdlAllgemein
Imports FirebirdSql.Data.FirebirdClient
Partial Module mdlFBDatenbank

#Region "FB Datenbank"

#End Region

#Region "FBDataset"

    ''' <summary>
    ''' Löscht in der Tabelle Tabellenname die Reihe mit der ID IDValue
    ''' </summary>
    ''' <param name="Tabellenname">Name der Tabelle</param>
    ''' <param name="IDValue">Wert des Indexfelder Int64. Das ist immer das ID Feld</param>
    ''' <param name="fbcon">Die Verbindung mit der Datenbank</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FBDS_Loeschen(ByVal Tabellenname As String, ByVal IDValue As Long, Optional ByVal fbcon As FbConnection = Nothing) As Boolean
        ' When no connection is passed, the shared FB_Tabellen connection is used. Nothing here
        ' opens it, so it must already be usable.
        If IsNothing(fbcon) Then fbcon = FB_Tabellen
        ' The procedure name is the table name plus "_DS_LOESCHEN", so each table needs its own
        ' procedure. For example, table KUNDE calls KUNDE_DS_LOESCHEN.
        Dim fbcmd1 As New FbCommand(Tabellenname & "_DS_LOESCHEN", fbcon)
        fbcmd1.CommandType = CommandType.StoredProcedure
        Dim para1 As FbParameter
        Dim para2 As FbParameter
        Dim para3 As FbParameter
        ' The names ID, LOCKINFO and ROWCOUNT must match the parameters declared by the stored
        ' procedure, because the call is made by name.
        para1 = fbcmd1.Parameters.Add("ID", FbDbType.BigInt)
        para1.Direction = ParameterDirection.Input
        para2 = fbcmd1.Parameters.Add("LOCKINFO", FbDbType.VarChar)
        para2.Direction = ParameterDirection.Input
        para3 = fbcmd1.Parameters.Add("ROWCOUNT", FbDbType.Integer)
        para3.Direction = ParameterDirection.Output
        para1.Value = IDValue
        ' The lock string joins user, machine and process id with "|". For example, process 4711
        ' gives "<user>|<machine>|4711".
        para2.Value = My.User.Name & "|" & My.Computer.Name & "|" & System.Diagnostics.Process.GetCurrentProcess.Id.ToString
        ' On failure the command is disposed and the same exception is rethrown, so the caller
        ' sees the original database error and no result is returned.
        Try
            fbcmd1.ExecuteNonQuery()
        Catch
            fbcmd1.Dispose()
            Throw
        End Try
        ' ROWCOUNT reports how many rows the procedure affected. Only a positive count gives True,
        ' so zero means nothing was deleted.
        If CInt(para3.Value) > 0 Then
            FBDS_Loeschen = True
        Else
            FBDS_Loeschen = False
        End If
        ' The success path disposes here; the Catch above handles the failure path.
        fbcmd1.Dispose()
    End Function

    ''' <summary>
    ''' Löscht einen Lock
    ''' </summary>
    ''' <param name="Tabellenname">Name der Tabelle in der der Lock gelöscht werden soll</param>
    ''' <param name="IDVALUE">Wert des Primärschüssels</param>
    ''' <param name="fbcon">Verbindung mit der Datenbank</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FBLOCK_LOESEN(ByVal Tabellenname As String, ByVal IDVALUE As Long, Optional ByVal fbcon As FbConnection = Nothing) As Boolean
        If IsNothing(fbcon) Then fbcon = FB_Tabellen
        ' This uses the same parameters and lock string as FBDS_Loeschen; only the procedure
        ' suffix "_LOCK_LOESEN" differs. Any check of LOCKINFO against the stored lock happens
        ' inside the procedure.
        Dim fbcmd1 As New FbCommand(Tabellenname & "_LOCK_LOESEN", fbcon)
        fbcmd1.CommandType = CommandType.StoredProcedure
        Dim para1 As FbParameter
        Dim para2 As FbParameter
        Dim para3 As FbParameter
        para1 = fbcmd1.Parameters.Add("ID", FbDbType.BigInt)
        para1.Direction = ParameterDirection.Input
        para2 = fbcmd1.Parameters.Add("LOCKINFO", FbDbType.VarChar)
        para2.Direction = ParameterDirection.Input
        para3 = fbcmd1.Parameters.Add("ROWCOUNT", FbDbType.Integer)
        para3.Direction = ParameterDirection.Output
        para1.Value = IDVALUE
        para2.Value = My.User.Name & "|" & My.Computer.Name & "|" & System.Diagnostics.Process.GetCurrentProcess.Id.ToString
        Try
            fbcmd1.ExecuteNonQuery()
        Catch
            fbcmd1.Dispose()
            Throw
        End Try
        ' True only when the procedure reports at least one affected row, for example when a lock
        ' was actually released.
        If CInt(para3.Value) > 0 Then
            FBLOCK_LOESEN = True
        Else
            FBLOCK_LOESEN = False
        End If
        fbcmd1.Dispose()
    End Function

    ''' <summary>
    ''' Löscht alle Locks mit der mitgelieferten LOCKINFO.
    ''' </summary>
    ''' <param name="Lockinfo">Der String mit dem der Programmablauf lockiert gesetzt ist</param>
    ''' <param name="fbcon">Die Verbindung mit der Datenbank</param>
    ''' <returns>True = Alle Lockinfos gelöscht, sonst wird False geliefert</returns>
    ''' <remarks></remarks>
    Public Function FBLOCK_ALLE_LOESEN(ByVal Lockinfo As String, Optional ByVal fbcon As FbConnection = Nothing) As Boolean
        If IsNothing(fbcon) Then fbcon = FB_Tabellen
        Dim SQLCMD As String
        Dim fbcmd1 As FbCommand
        ' The result starts True and each failure can only turn it False.
        FBLOCK_ALLE_LOESEN = True
        ' The query lists user tables only: a system flag that is null or 0 excludes system
        ' tables, and a null view BLR excludes views.
        SQLCMD = "select rdb$relation_name from rdb$relations where (rdb$system_flag is null or rdb$system_flag = 0) and rdb$view_blr is null "

        fbcmd1 = New FbCommand(SQLCMD, fbcon)
        Dim fbdr1 As FbDataReader = Nothing
        ' If the table list cannot be read, the exception is swallowed and the result becomes
        ' False. fbdr1 stays Nothing, which sends control to fberror below.
        Try
            fbdr1 = fbcmd1.ExecuteReader()
        Catch ex As System.Exception
            FBLOCK_ALLE_LOESEN = False
        End Try

        If IsNothing(fbdr1) = True Then
            GoTo fberror
        End If
        While fbdr1.Read = True
            Dim Tablename As String
            ' Relation names come back blank-padded to the column width, so they are trimmed
            ' before being used in SQL text.
            Tablename = Trim(CStr(fbdr1("RDB$RELATION_NAME")))
            ' Every user table gets an UPDATE clearing LOCKINFO and LOCKDATETIME where LOCKINFO
            ' matches. Single quotes are doubled, so Lockinfo a'b becomes the literal 'a''b'. VB
            ' "And" does not short-circuit, so the update still runs for the remaining tables
            ' after a failure.
            SQLCMD = "UPDATE " & Tablename _
            & " SET " & Tablename & ".LOCKINFO=NULL, " _
            & Tablename & ".LOCKDATETIME =NULL where " _
            & Tablename & ".LOCKINFO='" _
            & Replace(Lockinfo, "'", "''") & _
            "';"
            ' Each UPDATE runs while the table reader is still open on the same connection. One
            ' failed table keeps the result False.
            If FBExecuteSQLNonQuery(SQLCMD, fbcon) And FBLOCK_ALLE_LOESEN Then
                FBLOCK_ALLE_LOESEN = True
            Else
                FBLOCK_ALLE_LOESEN = False
            End If
        End While
        ' The reader is closed only on the normal path; when the label is reached by the jump,
        ' fbdr1 is Nothing.
        fbdr1.Close()
fberror:
        ' The command is disposed on both the normal and the jump path.
        fbcmd1.Dispose()
    End Function

    ''' <summary>
    ''' liest alle locks aus.
    ''' </summary>
    ''' <param name="fbcon">Die Verbindung mit der Datenbank</param>
    ''' <returns>ArrayList mit den locks</returns>
    ''' <remarks></remarks>
    Public Function FBLOCK_ALLE_AUSLESEN(Optional ByVal fbcon As FbConnection = Nothing) As ArrayList
        Dim SQLCMD As String
        Dim fbcmd1 As FbCommand

        Dim fbdr1 As FbDataReader = Nothing ' Der Leser
        Dim WarrayL As New ArrayList ' die Liste mit den Locks

        SQLCMD = "select rdb$relation_name from rdb$relations where (rdb$system_flag is null or rdb$system_flag = 0) and rdb$view_blr is null "
        ' Without a passed connection, the shared FB_Tabellen connection is used.
        If IsNothing(fbcon) Then fbcon = FB_Tabellen
        fbcmd1 = New FbCommand(SQLCMD, fbcon)
        ' There is no Try here, so an error opening the table list propagates to the caller.
        fbdr1 = fbcmd1.ExecuteReader()
        SQLCMD = ""
        ' The return value is set to Nothing here and replaced by the list at the end.
        FBLOCK_ALLE_AUSLESEN = Nothing
        While fbdr1.Read = True
            Dim Tablename As String
            Tablename = Trim(CStr(fbdr1("RDB$RELATION_NAME")))
            ' For each user table, this selects only rows where both LOCKDATETIME and LOCKINFO are
            ' set, meaning locks that are currently held.
            SQLCMD = "SELECT " & Tablename & ".LOCKINFO, " _
            & Tablename & ".LOCKDATETIME FROM " _
            & Tablename & " WHERE (((" & Tablename & ".Lockdatetime) Is Not Null) AND ((" & Tablename & ".Lockinfo) Is Not Null));"
            Dim fbcmd2 As FbCommand = New FbCommand(SQLCMD, fbcon)
            fbcmd2.CommandType = CommandType.TableDirect
            ' The inner reader is opened while the outer table reader is still open on the same
            ' connection.
            Dim fbdr2 As FbDataReader = fbcmd2.ExecuteReader()
            If IsNothing(fbdr2) = True Then
                GoTo fberror
            End If
            While fbdr2.Read = True
                ' Each entry is the lock time text, "|" and the lock info. With a lock string as
                ' built above, an entry looks like "<date text>|<user>|<machine>|4711". CStr
                ' formats the date by the current culture.
                WarrayL.Add(CStr(fbdr2("Lockdatetime")) & "|" & CStr(fbdr2("Lockinfo")))
            End While
            fbdr2.Close()
            fbcmd2.Dispose()
        End While
        fbdr1.Close()
' When the jump from the inner loop lands here, the entries collected so far are still returned.
fberror:
        fbcmd1.Dispose()
        ' If no table holds a lock, an empty list is returned, not Nothing.
        FBLOCK_ALLE_AUSLESEN = WarrayL
    End Function

    ''' <summary>
    ''' Reads one field of one row from the in-memory FBDataset. With the defaults it reads row 0 of
    ''' BPPARAMETER.
    ''' </summary>
    Public Function FBGetDataSetString(ByVal Feldname As String, Optional ByVal Tablename As String = "BPPARAMETER", Optional ByVal Rownumber As Integer = 0) As String
        ' Both names are upper-cased, so "Name" finds column NAME and "bpparameter" finds table
        ' BPPARAMETER.
        Feldname = UCase(Feldname)
        Tablename = UCase(Tablename)
        Try
            ' An empty table counts as lost data. A rebuild through FBDataset_Neu_initialisieren
            ' is tried first, and only when it returns False is the user told and the program
            ' aborted.
            If FBDataset.Tables.Item(Tablename).Rows.Count = 0 Then
                ' Hier singt die Post ab : Es gibt keine Reihe mehr in der Tabelle. Alles ist verloren. Die Datenbank wird neu aufgebaut
                ' Wenn ein Neuaufbau eines Datensatzes nicht erfolgreich ist wird das Programm beendet.
                If FBDataset_Neu_initialisieren(Tablename) = False Then
                    Meldung = "Es gibt einen schwerwiegenden Fehler. Die Datenbankverbindung zur Datenbank wurde verloren und kann nicht erneut aufgebaut werden. Bitte starten Sie die Anwendung neu."
                    Meldung = Meldung & vbCrLf & "Tabellenname: " & Tablename & "Reihe: " & Rownumber.ToString & " Feldname: " & Feldname
                    Try
                        Protokoll.WriteEntry("FBGETDATASETString: " & Meldung, 999)
                    Catch exProt As Exception
                    End Try
                    MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Programm_Abbruch()
                End If
            End If
        Catch exInit As Exception
            ' Any exception in the check above leads to the same message and abort. Tables.Item
            ' returns Nothing for an unknown table name, so .Rows then throws.
            Meldung = "Es gibt einen schwerwiegenden Fehler. Die Datenbankverbindung zur Datenbank wurde verloren und kann nicht erneut aufgebaut werden. Bitte starten Sie die Anwendung neu."
            Meldung = Meldung & vbCrLf & "Tabellenname: " & Tablename & "Reihe: " & Rownumber.ToString & " Feldname: " & Feldname
            Try
                Protokoll.WriteEntry("FBGETDATASETString: " & Meldung, 999)
            Catch exProt As Exception
            End Try
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Programm_Abbruch()
        End Try
        ' Row numbers are zero-based. Rownumber 2 needs at least 3 rows, so a Count of 2 is less
        ' than 3 and triggers this error.
        If FBDataset.Tables.Item(Tablename).Rows.Count < Rownumber + 1 Then
            Meldung = "Es wurde versucht die Reihe Nummer: " & Rownumber.ToString & " aus der Tabelle " & Tablename & " auszulesen. Diese Reihe existiert aber nicht. Bitte starten Sie das Programm neu."
            Try
                Protokoll.WriteEntry("FBGETDATASETString: " & Meldung, 999)
            Catch exProt As Exception
            End Try
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Programm_Abbruch()
        End If
        Dim Wstr As String
        Dim ex As System.Exception
        ' Wstr starts as "", so the failure path still has a defined value.
        Wstr = ""
        Try
            ' "" is passed as the fallback for a database NULL. An unknown field name or a
            ' negative row number throws here and is caught below.
            Wstr = StringNOTDBNull(FBDataset.Tables.Item(Tablename).Rows(Rownumber).Item(Feldname), "")
        Catch ex
            Meldung = "Es ist ein Fehler aufgetreten im Modul: FBGETDATASETString." _
            & vbCrLf & "Die Fehlermeldung lautet: " & ex.Message
            Meldung = Meldung & vbCrLf & "Das Programm muss beendet werden." _
            & vbCrLf _
& GetCallingProcedure()
            Try
                Protokoll.WriteEntry("FBGETDATASETString: " & Meldung, 999)
            Catch ex1 As Exception
            End Try
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Programm_Abbruch()
        End Try
        FBGetDataSetString = Wstr
    End Function

    ''' <summary>
    ''' This follows the same sequence as FBGetDataSetString, but the empty-table check is not
    ''' inside a Try. An unknown table name therefore throws to the caller instead of aborting.
    ''' </summary>
    Public Function FBGetDataSetInteger(ByVal Feldname As String, Optional ByVal Tablename As String = "BPPARAMETER", Optional ByVal Rownumber As Integer = 0) As Integer
        Feldname = UCase(Feldname)
        Tablename = UCase(Tablename)
        If FBDataset.Tables.Item(Tablename).Rows.Count = 0 Then
            ' Hier singt die Post ab : Es gibt keine Reihe mehr in der Tabelle. Alles ist verloren. Die Datenbank wird neu aufgebaut
            ' Wenn ein Neuaufbau eines Datensatzes nicht erfolgreich ist wird das Programm beendet.
            If FBDataset_Neu_initialisieren(Tablename) = False Then
                Meldung = "Es gibt einen schwerwiegenden Fehler. Die Datenbankverbindung zur Datenbank wurde verloren und kann nicht erneut aufgebaut werden. Bitte starten Sie die Anwendung neu."
                Meldung = Meldung & vbCrLf & "Tabellenname: " & Tablename & "Reihe: " & Rownumber.ToString & " Feldname: " & Feldname
                Try
                    Protokoll.WriteEntry("GetFBDATAInteger: " & Meldung, 999)
                Catch exProt As Exception
                End Try
                MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Programm_Abbruch()
            End If
        End If
        ' Zero-based check: Rownumber n needs at least n + 1 rows.
        If FBDataset.Tables.Item(Tablename).Rows.Count < Rownumber + 1 Then
            Meldung = "Es wurde versucht die Reihe Nummer: " & Rownumber.ToString & " aus der Tabelle " & Tablename & " auszulesen. Diese Reihe existiert aber nicht. Bitte starten Sie das Programm neu."
            Try
                Protokoll.WriteEntry("GetFBDATAInteger: " & Meldung, 999)
            Catch exProt As Exception
            End Try
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Programm_Abbruch()
        End If
        Dim Wint As Integer
        Dim ex As System.Exception
        Wint = 0
        Try
            ' 0 is the fallback for a database NULL, so NULL and a stored 0 cannot be told apart.
            Wint = IntegerNOTDBNull(FBDataset.Tables.Item(Tablename).Rows(Rownumber).Item(Feldname), 0)
        Catch ex
            Meldung = "Es ist ein Fehler aufgetreten im Modul: FBGetDataSetInteger." _
                & vbCrLf & "Die Fehlermeldung lautet: " & ex.Message
            Meldung = Meldung & vbCrLf & "Das Programm muss beendet werden." _
                & vbCrLf _
                & GetCallingProcedure()
            Try
                Protokoll.WriteEntry("GetFBDATAInteger: " & Meldung, 999)
            Catch ex1 As Exception
            End Try
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Programm_Abbruch()
        End Try
        FBGetDataSetInteger = Wint
    End Function

    Public Function FBGetDataSetBoolean(ByVal Feldname As String, Optional ByVal Tablename As String = "BPPARAMETER", Optional ByVal Rownumber As Integer = 0) As Boolean
        Feldname = UCase(Feldname)
        Tablename = UCase(Tablename)
        If FBDataset.Tables.Item(Tablename).Rows.Count = 0 Then
            ' Hier singt die Post ab : Es gibt keine Reihe mehr in der Tabelle. Alles ist verloren. Die Datenbank wird neu aufgebaut
            ' Wenn ein Neuaufbau eines Datensatzes nicht erfolgreich ist wird das Programm beendet.
            If FBDataset_Neu_initialisieren(Tablename) = False Then
                Meldung = "Es gibt einen schwerwiegenden Fehler. Die Datenbankverbindung zur Datenbank wurde verloren und kann nicht erneut aufgebaut werden. Bitte starten Sie die Anwendung neu."
                Meldung = Meldung & vbCrLf & "Tabellenname: " & Tablename & "Reihe: " & Rownumber.ToString & " Feldname: " & Feldname
                Try
                    Protokoll.WriteEntry("GetFBDATABoolean: " & Meldung, 999)
                Catch exProt As Exception
                End Try
                MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' The result is set to False before aborting, so it is defined if control comes
                ' back.
                FBGetDataSetBoolean = False
                Programm_Abbruch()
            End If
        End If

        ' Zero-based check, the same as in the other readers.
        If FBDataset.Tables.Item(Tablename).Rows.Count < Rownumber + 1 Then
            Meldung = "Es wurde versucht die Reihe Nummer: " & Rownumber.ToString & " aus der Tabelle " & Tablename & " auszulesen. Diese Reihe existiert aber nicht. Bitte starten Sie das Programm neu."
            Try
                Protokoll.WriteEntry("GetFBDATABoolean: " & Meldung, 999)
            Catch exProt As Exception
            End Try
            FBGetDataSetBoolean = False
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Programm_Abbruch()
        End If

        Dim Wint As Integer
        Dim ex As System.Exception
        Wint = 0
        Try
            ' The field is read as an integer with 0 as the fallback, so NULL becomes False.
            Wint = IntegerNOTDBNull(FBDataset.Tables.Item(Tablename).Rows(Rownumber).Item(Feldname), 0)
            ' Both -1 (VB True) and 1 count as True. Any other value, for example 0 or 2, gives
            ' False.
            If Wint = -1 Or Wint = 1 Then
                FBGetDataSetBoolean = True
            Else
                FBGetDataSetBoolean = False
            End If
        Catch ex
            Meldung = "Es ist ein Fehler aufgetreten im Modul: FBGetDataSetBoolean." _
            & vbCrLf & "Die Fehlermeldung lautet: " & ex.Message
            Meldung = Meldung & vbCrLf & "Das Programm muss beendet werden." _
            & vbCrLf _
            & GetCallingProcedure()
            Try
                Protokoll.WriteEntry("GetFBDATABoolean: " & Meldung, 999)
            Catch ex1 As Exception
            End Try
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' False is the result on the error path before the abort.
            FBGetDataSetBoolean = False
            Programm_Abbruch()
        End Try
    End Function

    ''' <summary>
    ''' This follows the same sequence as the other readers but returns a Date. The empty-table
    ''' check is not inside a Try.
    ''' </summary>
    Public Function FBGetDataSetDate(ByVal Feldname As String, Optional ByVal Tablename As String = "BPPARAMETER", Optional ByVal Rownumber As Integer = 0) As Date
        Feldname = UCase(Feldname)
        Tablename = UCase(Tablename)
        If FBDataset.Tables.Item(Tablename).Rows.Count = 0 Then
            ' Hier singt die Post ab : Es gibt keine Reihe mehr in der Tabelle. Alles ist verloren. Die Datenbank wird neu aufgebaut
            ' Wenn ein Neuaufbau eines Datensatzes nicht erfolgreich ist wird das Programm beendet.
            If FBDataset_Neu_initialisieren(Tablename) = False Then
                Meldung = "Es gibt einen schwerwiegenden Fehler. Die Datenbankverbindung zur Datenbank wurde verloren und kann nicht erneut aufgebaut werden. Bitte starten Sie die Anwendung neu."
                Meldung = Meldung & vbCrLf & "Tabellenname: " & Tablename & "Reihe: " & Rownumber.ToString & " Feldname: " & Feldname
                Try
                    Protokoll.WriteEntry("GetFBDATADate: " & Meldung, 999)
                Catch exProt As Exception
                End Try
                MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Programm_Abbruch()
            End If
        End If

        If FBDataset.Tables.Item(Tablename).Rows.Count < Rownumber + 1 Then
            ' Unlike the other readers, this row-range message also carries the calling procedure.
            Meldung = "Es wurde versucht die Reihe Nummer: " & Rownumber.ToString & " aus der Tabelle " & Tablename & " auszulesen. Diese Reihe existiert aber nicht. Bitte starten Sie das Programm neu." & vbCrLf & GetCallingProcedure()
            Try
                Protokoll.WriteEntry("GetFBDATADate: " & Meldung, 999)
            Catch exProt As Exception
            End Try
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Programm_Abbruch()
        End If
        Dim ex As System.Exception
        Dim Wdat As Date
        Try
            ' A database NULL becomes #1/1/1900#, so callers must treat that date as "no value".
            Wdat = DateNOTDBNull(FBDataset.Tables.Item(Tablename).Rows(Rownumber).Item(Feldname), #1/1/1900#)
        Catch ex
            Meldung = "Es ist ein Fehler aufgetreten im Modul: FBGetDataSetDate." _
          & vbCrLf & "Die Fehlermeldung lautet: " & ex.Message
            Meldung = Meldung & vbCrLf & "Das Programm muss beendet werden." _
          & vbCrLf _
          & GetCallingProcedure()
            Try
                Protokoll.WriteEntry("GetFBDATADate: " & Meldung, 999)
            Catch ex1 As Exception
            End Try
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Programm_Abbruch()
        End Try
        ' If the read failed, Wdat keeps the default Date value because it was never assigned.
        FBGetDataSetDate = Wdat
    End Function

#End Region
End Module
