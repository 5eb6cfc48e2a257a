Imports System.Data.OleDb
Imports System.Text
Imports System.Math
Imports System.Management
Imports System.IO
Imports PureComponents.EntrySet
Imports System.Security.Cryptography


Module mdlVerschlüsselung

#Region "Lizenzierung"

    ''' <summary>
    ''' Holds the result of CSProgrammLizenzcheck: customer fields parsed from the decrypted license
    ''' file, end dates, the demo flag and, for one program name, two add-on module flags with their
    ''' end dates.
    ''' </summary>
    Public Structure CSProgrammLizenzInformation
        'start lizenz-check
        Public LizenzMindestDatum As Date
        ''' <summary>
        ''' Set True only in the single success branch of CSProgrammLizenzcheck and set back to
        ''' False at the end of every failing path.
        ''' </summary>
        Public LizenzIstGueltig As Boolean
        Public KDNr As String
        Public KDName As String
        Public KDOrt As String
        Public KDPLZ As String
        Public ProgrammName As String
        Public LizenzEndeDatum As Date
        Public IST_DEMOVERSION As Boolean
        Public ModulKundenspezifischePreise As Boolean
        Public ModulKundenspezifischePreiseEndeDatum As Date
        Public ModulCustomProducts As Boolean  ' ShopConnect JTL-Flex6
        Public ModulCustomProductsEndeDatum As Date  ' ShopConnect JTL-Flex6
    End Structure
    ''' <summary>
    ''' Shared module state. LizenzMindestDatum must be filled in before CSProgrammLizenzcheck runs,
    ''' and the check then overwrites the other fields.
    ''' </summary>
    Public CSProgrammLizenz As CSProgrammLizenzInformation  '...die Lizenzdaten aus der BP-Datenbank

    ''' <summary>
    ''' Passed as the key to Text_Entschluesseln when the license file is read, so files must be
    ''' encrypted with the same key string.
    ''' </summary>
    Public Const Lizenzschlüssel As String = "<LICENSE_KEY>"
    ''' <summary>
    ''' Decides the license file name (&lt;name&gt;.CS), the PROGRAMMNAME: value that must appear in
    ''' the file, and whether the module fields are parsed.
    ''' </summary>
    Public CSProgrammName As String


    ''' <summary>
    ''' Returns Base64 text made of a fresh random IV followed by the Rijndael ciphertext of the
    ''' UTF-32 bytes of curText. Text_Entschluesseln reverses this layout.
    ''' </summary>
    Public Function Text_Verschluesseln(ByVal curKey As String, ByVal curText As String) As String
        Dim Result As String = ""

        ' Empty input gives empty output without any crypto work, and Text_Entschluesseln maps
        ' empty back to empty.
        If curText = "" Then Return ""

        Dim RMCrypto As New RijndaelManaged()
        Dim hashMD5 As New MD5CryptoServiceProvider
        Try
            ' The key is the 16-byte MD5 of the UTF-32 bytes of curKey, so a 128-bit key.
            ' Text_Entschluesseln derives it the same way, and changing either derivation breaks
            ' every stored value.
            Dim Key() As Byte = hashMD5.ComputeHash(Encoding.UTF32.GetBytes(curKey))
            hashMD5.Clear()
            RMCrypto.Key = Key
            ' A new IV on each call makes equal texts encrypt differently. The IV is stored
            ' unencrypted in front of the ciphertext so decryption can recover it.
            RMCrypto.GenerateIV()
            Dim EncryptIV() As Byte = RMCrypto.IV
            Dim msSchluessel As New MemoryStream()
            msSchluessel.Write(EncryptIV, 0, EncryptIV.Length)
            Dim encStream As CryptoStream = New CryptoStream(msSchluessel, _
                RMCrypto.CreateEncryptor(), CryptoStreamMode.Write)
            Dim Buffer() As Byte = Encoding.UTF32.GetBytes(curText)
            encStream.Write(Buffer, 0, Buffer.Length)
            ' FlushFinalBlock writes the padded last block into the memory stream. Without it,
            ' ToArray would miss the final block and decryption would fail.
            encStream.FlushFinalBlock()
            Dim msSchluesselarray() As Byte = msSchluessel.ToArray()
            ' Example: one character is 4 UTF-32 bytes, padded to one 16-byte block. With the
            ' 16-byte IV that makes 32 bytes, which become 44 Base64 characters.
            Result = Convert.ToBase64String(msSchluesselarray)
            encStream.Close()
            RMCrypto.Clear()
        Catch ex As Exception
            ' On any error the user sees the message and the function returns the empty Result.
            MsgBox(ex.Message)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Expects the format from Text_Verschluesseln: Base64 of the IV followed by the ciphertext.
    ''' Any failure returns "". MitFehlerausgabe only controls whether a message box is shown.
    ''' </summary>
    Public Function Text_Entschluesseln(ByVal curKey As String, ByVal curText As String, _
        Optional ByVal MitFehlerausgabe As Boolean = True) As String
        If curText = "" Then Return ""
        Dim RMCrypto As New RijndaelManaged()
        ' 16 bytes matches the Rijndael default block size used when encrypting, so it is the
        ' length of the IV prefix.
        Dim IVLaenge As Integer = 16
        Dim hashMD5 As New MD5CryptoServiceProvider
        Try
            Dim Key() As Byte = hashMD5.ComputeHash(Encoding.UTF32.GetBytes(curKey))
            hashMD5.Clear()
            Dim ciphertext() As Byte = Convert.FromBase64String(curText)
            Dim msSchluessel As New MemoryStream(ciphertext)
            ' An upper bound of 15 gives 16 elements, the length of the IV read from the start of
            ' the stream.
            Dim EncryptIV(15) As Byte
            msSchluessel.Read(EncryptIV, 0, IVLaenge)
            RMCrypto.IV = EncryptIV
            RMCrypto.Key = Key
            ' The stream is already positioned after the IV, so the decryptor reads only the
            ' ciphertext.
            Dim decStream As CryptoStream = New CryptoStream(msSchluessel, _
                RMCrypto.CreateDecryptor(), CryptoStreamMode.Read)

            ' VB array bounds are inclusive, so the buffer holds the ciphertext length plus one
            ' byte. Example: 32 input bytes give an upper bound of 16, which is 17 elements and
            ' never smaller than the plaintext.
            Dim InhaltBinaer(CInt(msSchluessel.Length) - IVLaenge) As Byte
            Dim AnzahlByte As Int32 = decStream.Read(InhaltBinaer, 0, InhaltBinaer.Length)
            ' Only the AnzahlByte bytes actually returned are decoded, so unused buffer space does
            ' not appear in the text.
            Text_Entschluesseln = Encoding.UTF32.GetString(InhaltBinaer, 0, AnzahlByte)
            decStream.Close()
            RMCrypto.Clear()
        Catch ex As Exception
            ' Skips the message for a localized invalid-Base64-length error. A wrong key or
            ' damaged data usually ends here and yields "".
            If MitFehlerausgabe AndAlso Not ex.Message.StartsWith("Ungültige Länge für einen Base-64-Zeichenarray") Then MsgBox(ex.Message)
            Text_Entschluesseln = ""
        End Try
    End Function

    ''' <summary>
    ''' Turns an integer into hex and appends "0" until it is at least 8 characters long. Example:
    ''' 255 gives "FF", which becomes "FF000000". Negative values already have 8 digits.
    ''' </summary>
    Public Function HexLizenz(ByVal I As Integer) As String
        HexLizenz = Hex(I)
        While Not HexLizenz.Length >= 8
            HexLizenz += "0"
        End While
    End Function

    ''' <summary>
    ''' Builds a machine fingerprint from hash codes of the OS name, platform and version, the CPU
    ''' MHz value and the BIOS manufacturer. Each part is 8 hex characters, followed by an
    ''' 8-character checksum.
    ''' </summary>
    Public Function GetHashLizenz() As String
        ' Hinweis, beim Kopieren auf einen anderen Rechner (z.B. in der selben Laufzeitumgebung)
        ' muss nach jeder Veränderung in einem der Strings, die beim Hash genommen werden,
        ' erst wieder am aktuellen Zielrechner ein neuer gültiger Lizenzkey erstellt werden.
        GetHashLizenz = ""
        ' Each source has its own Try, so a missing value (for example OpenSubKey returning
        ' Nothing) only drops that part. The fingerprint then differs from one built where the
        ' value exists.
        Try
            GetHashLizenz += HexLizenz(My.Computer.Info.OSFullName.GetHashCode)
        Catch ex As Exception
            'Nothing Passiert
        End Try
        Try
            GetHashLizenz += HexLizenz(My.Computer.Info.OSPlatform.GetHashCode)
        Catch ex As Exception
            'Nothing Passiert
        End Try
        Try
            GetHashLizenz += HexLizenz(My.Computer.Info.OSVersion.GetHashCode)
        Catch ex As Exception
            'Nothing Passiert
        End Try
        Try
            GetHashLizenz += HexLizenz(My.Computer.Registry.LocalMachine.OpenSubKey( _
                "HARDWARE\DESCRIPTION\System\CentralProcessor\0\").GetValue("~MHZ").GetHashCode)
        Catch ex As Exception
            'Nothing Passiert
        End Try
        Try
            GetHashLizenz += HexLizenz(My.Computer.Registry.LocalMachine.OpenSubKey( _
                "HARDWARE\DESCRIPTION\System\BIOS\").GetValue( _
                "SystemManufacturer").GetHashCode)
        Catch ex As Exception
            'Nothing Passiert
        End Try

        ' Appends the hash of everything collected so far as a check value. With all five parts
        ' present the result is 48 characters, and with none it is 8.
        GetHashLizenz += HexLizenz(GetHashLizenz.GetHashCode) ' nur aufsetzen, Prüfsumme
        GetHashLizenz = UCase(GetHashLizenz)
    End Function


    ''' <summary>
    ''' Returns the MD5 of the ASCII bytes of strString as 32 uppercase hex characters. Non-ASCII
    ''' characters such as umlauts all encode as "?", so such strings can hash the same.
    ''' </summary>
    Public Function MD5StringHash(ByVal strString As String) As String
        Dim md5 As MD5CryptoServiceProvider
        Dim inArray() As Byte
        Dim outArray() As Byte
        Dim sOutput As String = ""

        md5 = New MD5CryptoServiceProvider

        ' Convert to char array.
        inArray = System.Text.Encoding.ASCII.GetBytes(strString)

        outArray = md5.ComputeHash(inArray)

        Dim curPart As String
        For intI As Integer = 0 To outArray.Length - 1
            curPart = Hex(outArray(intI))

            ' Hex drops leading zeros, so a byte of 10 gives "A" and is padded to "0A". This keeps
            ' two characters per byte and the fixed length.
            If Len(curPart) = 1 Then curPart = "0" & curPart
            sOutput = sOutput & curPart
        Next

        MD5StringHash = sOutput
    End Function
    ''' <summary>
    ''' Reads CommonAppDataFolder\Lizenz\&lt;CSProgrammName&gt;.CS, decrypts it and parses KEY:value
    ''' fields, each ending at a CR. It compares them with BPKundendaten and fills CSProgrammLizenz.
    ''' Only the final Else branch exits with a valid license, and every other path ends at
    ''' KeineLizenz, which resets the data to demo.
    ''' </summary>
    Public Sub CSProgrammLizenzcheck()
        ' Despite the names, these flags become True when the license value differs from the
        ' customer data or is missing. Any True flag leads to the failure path and its dialog.
        Dim Firmenname_OK As Boolean ' z.B. Pennie und Penny
        Dim PLZ_OK As Boolean ' z.B. 12345 und 12456

        Dim LIZENZSCHLÜSSELDATEIABSOLUT As String = CommonAppDataFolder & "\Lizenz\" & _
           CSProgrammName & ".CS"

        Dim lizenzDateiInhalt As String
        Dim Ergebnis As Integer
        Dim Ende As Boolean
        Firmenname_OK = False : PLZ_OK = False

        Ende = False

        Dim Muster As String

        ' An unset minimum date (the default Date value) aborts at once, because the final date
        ' comparison would be meaningless.
        If DateNOTDBNull(CSProgrammLizenz.LizenzMindestDatum, #1/1/1900#) = CDate("01.01.0001") Then
            'Solange keine Typ/Version angezeigt wurde, gilt die Definition nicht...
            MessageBox.Show("Kein Lizenzmindestdatum angegeben! - FRMSplashscreen - da wo auch " & _
                "der Programmname definiert wird")
            GoTo KeineLizenz
        End If
        ' Customer data is loaded only if it has not been loaded yet. A False result aborts, while
        ' an exception is swallowed and the check continues with whatever data is present.
        If BPKundendaten.Version = "" Then
            Try
                If Not BPgetKundendaten() Then GoTo KeineLizenz
            Catch ex As Exception
                'Nothing Passiert
            End Try
        End If
        ' With no license file, control drops straight to KeineLizenz with both flags False, so
        ' the data is reset without a dialog.
        If System.IO.File.Exists(LIZENZSCHLÜSSELDATEIABSOLUT) Then
            lizenzDateiInhalt = My.Computer.FileSystem. _
                ReadAllText(LIZENZSCHLÜSSELDATEIABSOLUT)

            ' A wrong key or damaged file decrypts to "", so the program name check below fails.
            lizenzDateiInhalt = Text_Entschluesseln(Lizenzschlüssel, lizenzDateiInhalt)

            ' The program name match ignores case. If it fails, no other field is parsed and the
            ' method falls through to KeineLizenz.
            If lizenzDateiInhalt.ToUpper.Contains("PROGRAMMNAME:" & CSProgrammName.ToUpper) = False Then
                CSProgrammLizenz.ProgrammName = ""
                Protokoll.WriteEntry(CSProgrammName & " als Programmname in der Lizenzdatei nicht gefunden!", 999)
            Else
                CSProgrammLizenz.ProgrammName = CSProgrammName.ToUpper
                ' Field pattern: InStr on the uppercased text gives a 1-based position. Mid skips
                ' the label (11 characters for "FIRMENNAME:") on the original text, keeping its
                ' case, and Left cuts before the next CR. Example: "FIRMENNAME:ABC" + CR at
                ' position 1 gives Mid from 12, a CR at 4 and the value "ABC". Each value needs a
                ' following CR.
                Ergebnis = InStr(lizenzDateiInhalt.ToUpper, "FIRMENNAME:")

                If Ergebnis > 0 Then
                    CSProgrammLizenz.KDName = Mid(lizenzDateiInhalt, Ergebnis + 11)
                    Ergebnis = InStr(CSProgrammLizenz.KDName, vbCr)
                    CSProgrammLizenz.KDName = Left(CSProgrammLizenz.KDName, Ergebnis - 1)
                    ' The comparison is exact and case-sensitive, so a trailing space counts as a
                    ' mismatch. The log puts * around both values to make spaces visible.
                    If (CSProgrammLizenz.KDName <> _
                        StringNOTDBNull(BPKundendaten.Firmenname, "")) Then
                        Meldung = "Kundenname aus der Lizenzdatei - mit * eingegrenzt: *" & CSProgrammLizenz.KDName & "*" & vbCrLf
                        Meldung = Meldung + "Kundenname aus büro+ - mit * eingegrenzt: *" & StringNOTDBNull(BPKundendaten.Firmenname, "") & "*"
                        Protokoll.WriteEntry(Meldung, 999)
                        Firmenname_OK = True
                    End If
                Else
                    CSProgrammLizenz.KDName = ""
                    Protokoll.WriteEntry("FIRMENNAME als Wert in der Lizenzdatei nicht gefunden.", 999)
                    ' A license file without FIRMENNAME: counts as a mismatch as well.
                    Firmenname_OK = True
                End If

                ' 13 is the length of "POSTLEITZAHL:". The checks mirror the company name: a
                ' difference or a missing label sets PLZ_OK.
                Ergebnis = InStr(lizenzDateiInhalt.ToUpper, "POSTLEITZAHL:")
                If Ergebnis > 0 Then
                    CSProgrammLizenz.KDPLZ = Mid(lizenzDateiInhalt, Ergebnis + 13)
                    Ergebnis = InStr(CSProgrammLizenz.KDPLZ, vbCr)
                    CSProgrammLizenz.KDPLZ = Left(CSProgrammLizenz.KDPLZ, Ergebnis - 1)
                    If (CSProgrammLizenz.KDPLZ <> _
                        StringNOTDBNull(BPKundendaten.Postleitzahl, "")) Then
                        Meldung = "PLZ aus der Lizenzdatei - mit * eingegrenzt: *" & CSProgrammLizenz.KDPLZ & "*" & vbCrLf
                        Meldung = Meldung + "PLZ aus büro+ mit * eingegrenzt: *" & StringNOTDBNull(BPKundendaten.Postleitzahl, "") & "*"
                        Protokoll.WriteEntry(Meldung, 999)
                        PLZ_OK = True
                    End If
                Else
                    PLZ_OK = True
                    Protokoll.WriteEntry("POSTLEITZAHL als Wert in der Lizenzdatei nicht gefunden.", 999)
                    CSProgrammLizenz.KDPLZ = ""
                End If

                ' The customer number is optional. A missing label or a failed cut leaves "" and
                ' does not affect validity.
                Ergebnis = InStr(lizenzDateiInhalt.ToUpper, "KUNDENNUMMER:")
                If Ergebnis > 0 Then
                    Try
                        CSProgrammLizenz.KDNr = Mid(lizenzDateiInhalt, Ergebnis + 13)
                        Ergebnis = InStr(CSProgrammLizenz.KDNr, vbCr)
                        CSProgrammLizenz.KDNr = Left(CSProgrammLizenz.KDNr, Ergebnis - 1)
                    Catch ex As Exception
                        CSProgrammLizenz.KDNr = ""
                    End Try
                Else
                    CSProgrammLizenz.KDNr = ""
                End If


                ' A missing DEMO: label means a full version. An empty value or any value other
                ' than exactly "NEIN" (case-sensitive) marks a demo, which makes the license
                ' invalid.
                Ergebnis = InStr(lizenzDateiInhalt.ToUpper, "DEMO:")
                If Ergebnis > 0 Then
                    Muster = Mid(lizenzDateiInhalt, Ergebnis + 5)
                    Ergebnis = InStr(Muster, vbCr)
                    Muster = Left(Muster, Ergebnis - 1)
                    If Len(Muster) = 0 Then
                        CSProgrammLizenz.IST_DEMOVERSION = True
                    ElseIf Muster <> "NEIN" Then
                        Meldung = "Es handelt sich um eine DEMO Version"
                        Protokoll.WriteEntryProcedure(Meldung, 999)
                        CSProgrammLizenz.IST_DEMOVERSION = True
                    Else
                        CSProgrammLizenz.IST_DEMOVERSION = False
                    End If
                Else
                    CSProgrammLizenz.IST_DEMOVERSION = False

                End If

                ' 16 is the length of "LIZENZENDEDATUM:". The end date gets one day's grace: for
                ' an end date of 10 March, DateAdd gives 11 March 00:00, so the license expires
                ' only once that moment has passed. A missing label means 31.12.2099, while an
                ' empty value counts as expired.
                Ergebnis = InStr(lizenzDateiInhalt.ToUpper, "LIZENZENDEDATUM:")
                If Ergebnis > 0 Then
                    Muster = Mid(lizenzDateiInhalt, Ergebnis + 16)
                    Ergebnis = InStr(Muster, vbCr)
                    Muster = Left(Muster, Ergebnis - 1)
                    If Len(Muster) = 0 Then
                        Ende = True
                        CSProgrammLizenz.LizenzEndeDatum = CDate("31.12.1999")
                        Protokoll.WriteEntry("KEIN Lizenzendedatum in der Lizenzdatei gefunden.", 999)
                    ElseIf DateAdd(DateInterval.Day, 1, CDate(Muster)) < Now Then
                        CSProgrammLizenz.LizenzEndeDatum = CDate("31.12.1999")
                        Meldung = "Lizenzendedatum aus Lizenz: *" & DateAdd(DateInterval.Day, 1, CDate(Muster)).ToString & "* ist kleiner als: " & vbCrLf
                        Meldung = Meldung + "Now: " & Now.ToString
                        Protokoll.WriteEntry(Meldung, 999)
                        Ende = True
                    Else
                        CSProgrammLizenz.LizenzEndeDatum = CDate(Muster)
                        Ende = False
                    End If
                Else
                    Ende = False
                    CSProgrammLizenz.LizenzEndeDatum = CDate("31.12.2099")
                End If

                ' Module fields are parsed only for this program name. Their labels are matched
                ' case-sensitively on the original text, and a failing module never makes the
                ' whole license invalid.
                If CSProgrammName = "SHOPCONNECTSWFLEX6" Then
                    ' Start Preispflege
                    Ergebnis = InStr(lizenzDateiInhalt, "MODUL1:Kundenspezifische Preise,Modul1EndeDatum:")
                    If Ergebnis > 0 Then
                        ' 48 is the length of the label "MODUL1:Kundenspezifische
                        ' Preise,Modul1EndeDatum:". The same one-day grace as the license end date
                        ' applies.
                        Muster = Mid(lizenzDateiInhalt, Ergebnis + 48)
                        Ergebnis = InStr(Muster, vbCr)
                        Muster = Left(Muster, Ergebnis - 1)
                        If Len(Muster) = 0 Then
                            CSProgrammLizenz.ModulKundenspezifischePreiseEndeDatum = CDate("31.12.1999")
                            CSProgrammLizenz.ModulKundenspezifischePreise = False
                            Protokoll.WriteEntry("Modul: kundenspezifische Preise - Kein Endedatum in der Lizenzdatei gefunden.", 999)
                        ElseIf DateAdd(DateInterval.Day, 1, CDate(Muster)) < Now Then
                            CSProgrammLizenz.ModulKundenspezifischePreiseEndeDatum = CDate(Muster)
                            Meldung = "Modul: Kundenspezifische Preise Lizenz abgelaufen: *" & DateAdd(DateInterval.Day, 1, CDate(Muster)).ToString & "* ist kleiner als: " & vbCrLf
                            Meldung = Meldung + "Now: " & Now.ToString
                            Protokoll.WriteEntry(Meldung, 999)
                            CSProgrammLizenz.ModulKundenspezifischePreiseEndeDatum = CDate("31.12.1999")
                            CSProgrammLizenz.ModulKundenspezifischePreise = False
                        Else
                            CSProgrammLizenz.ModulKundenspezifischePreiseEndeDatum = CDate(Muster)
                            CSProgrammLizenz.ModulKundenspezifischePreise = True
                        End If
                    Else
                        CSProgrammLizenz.ModulKundenspezifischePreiseEndeDatum = CDate("31.12.1999")
                        CSProgrammLizenz.ModulKundenspezifischePreise = False
                        Protokoll.WriteEntry("Modul Kundenspezifische Preise nicht freigeschaltet.", 999)
                    End If
                    ' Start Custom Products
                    Ergebnis = InStr(lizenzDateiInhalt, "MODUL2:CustomProducts,Modul2EndeDatum:")
                    If Ergebnis > 0 Then
                        ' 38 is the length of the label "MODUL2:CustomProducts,Modul2EndeDatum:".
                        Muster = Mid(lizenzDateiInhalt, Ergebnis + 38)
                        Ergebnis = InStr(Muster, vbCr)
                        Muster = Left(Muster, Ergebnis - 1)
                        If Len(Muster) = 0 Then
                            CSProgrammLizenz.ModulCustomProductsEndeDatum = CDate("31.12.1999")
                            CSProgrammLizenz.ModulCustomProducts = False
                            Protokoll.WriteEntry("Modul: Custom Products - Kein Endedatum in der Lizenzdatei gefunden.", 999)
                        ElseIf DateAdd(DateInterval.Day, 1, CDate(Muster)) < Now Then
                            CSProgrammLizenz.ModulCustomProductsEndeDatum = CDate(Muster)
                            Meldung = "Modul: CustomProducts Lizenz abgelaufen: *" & DateAdd(DateInterval.Day, 1, CDate(Muster)).ToString & "* ist kleiner als: " & vbCrLf
                            Meldung = Meldung + "Now: " & Now.ToString
                            Protokoll.WriteEntry(Meldung, 999)
                            CSProgrammLizenz.ModulCustomProductsEndeDatum = CDate("31.12.1999")
                            CSProgrammLizenz.ModulCustomProducts = False
                        Else
                            CSProgrammLizenz.ModulCustomProductsEndeDatum = CDate(Muster)
                            CSProgrammLizenz.ModulCustomProducts = True
                        End If
                    Else
                        CSProgrammLizenz.ModulCustomProductsEndeDatum = CDate("31.12.1999")
                        CSProgrammLizenz.ModulCustomProducts = False
                        Protokoll.WriteEntry("Modul CustomProducts nicht freigeschaltet.", 999)
                    End If
                End If

                ' The conditions are checked in a fixed order and only the first failing one is
                ' logged. The license counts as valid only if all pass and LizenzMindestDatum is
                ' not in the future.
                If Firmenname_OK Then
                    Protokoll.WriteEntry("Firmenname falsch!", 999)
                ElseIf PLZ_OK Then
                    Protokoll.WriteEntry("PLZ falsch!", 999)
                ElseIf CSProgrammLizenz.IST_DEMOVERSION Then
                    Protokoll.WriteEntry("Demoversion erkannt", 999)
                ElseIf Ende Then
                    Protokoll.WriteEntry("Lizenzendedatum falsch!", 999)
                ElseIf (CSProgrammLizenz.LizenzMindestDatum > Now()) Then
                    Meldung = "FEHLER 1722 beim Anmelden an die Datenbank." & vbCrLf _
                               & "Bitte kontaktieren Sie die Fa. Musterhaus AG" & vbCrLf _
                               & "Das Programm läuft im DEMO Modus."
                    Protokoll.WriteEntry("Lizenzprüfung: " & Meldung, 999)
                    MessageBox.Show(Meldung, "FEHLER 1722",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Exclamation,
                                    MessageBoxDefaultButton.Button1,
                                    CType(0, MessageBoxOptions), False)
                Else
                    CSProgrammLizenz.LizenzIstGueltig = True
                    Exit Sub
                End If
            End If
        End If
' Reached by GoTo, by a missing file, by a wrong program name or by any failed condition above.
KeineLizenz:
        'Schadensbegrenzung...
        If Firmenname_OK = True Or PLZ_OK = True Then
            Meldung = "Die Lizenzdatei passt nicht zu den Kundendaten im büro+" & vbCrLf
            Meldung = Meldung & "Folgende Informationen sind hinterlegt:" & vbCrLf
            Meldung = Meldung & "Die zusätzlichen * Zeichen dienen nur der Abgrenzung um eventuell Leerzeichen zu finden." & vbCrLf
            Meldung = Meldung + "Lizenzdatei" & Space(40) & "büro+ Kundenndaten" & vbCrLf
            Meldung = Meldung + "-------------" & Space(40) & "-------------------------" & vbCrLf
            Meldung = Meldung + "*" & CSProgrammLizenz.KDPLZ & "*" & Space(47) & "*" & StringNOTDBNull(BPKundendaten.Postleitzahl, "") & "*" & vbCrLf
            Meldung = Meldung + "*" & CSProgrammLizenz.KDName & "*" & Space(10) & "*" & StringNOTDBNull(BPKundendaten.Firmenname, "") & "*" & vbCrLf
            Protokoll.WriteEntry("Lizenzprüfung: " & Meldung, 999)
            MessageBox.Show(Meldung, "Falsche Lizenz", MessageBoxButtons.OK,
                            MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End If
        'keine korrekte Lizenz...

        CSProgrammLizenz.LizenzEndeDatum = DateAdd(DateInterval.Day, -1, Now)

        CSProgrammLizenz.KDName = ""
        CSProgrammLizenz.KDNr = ""
        CSProgrammLizenz.KDOrt = ""
        CSProgrammLizenz.ProgrammName = ""
        CSProgrammLizenz.IST_DEMOVERSION = True

        ' For this program name the customer-specific price module is switched off, with its end
        ' date set to 01.01.1900.
        If CSProgrammName = "SHOPCONNECTSWFLEX6" Then
            CSProgrammLizenz.ModulKundenspezifischePreise = False
            CSProgrammLizenz.ModulKundenspezifischePreiseEndeDatum = CDate("01.01.1900")
        End If
        CSProgrammLizenz.LizenzIstGueltig = False
    End Sub
#End Region

End Module
