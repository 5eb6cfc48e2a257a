Imports BpNT

Partial Module mdlBPNext

    ''' <summary>
    ''' Registry key of the client under HKEY_CURRENT_USER, with the values VersionText (e.g.
    ''' "10.0") and VersionNr (e.g. 6012).
    ''' </summary>
    Private Const BPRegistrySchluessel As String = "Software\BpNT\Client"

    ''' <summary>
    ''' Connects to the client (a new BPapp), opens its Mandant and fills BPKundendaten with customer
    ''' number, company name, postcode and the client's version. False when the client cannot be
    ''' reached or has no Mandant.
    ''' </summary>
    Public Function BPgetKundendaten() As Boolean
        Try
            If BPGetMandantList().Count = 0 Then Return False
            ' The Mandant dataset of an earlier BPapp does not belong to the new one.
            BPTabelleInitialisiert.Remove("MANDANT")
            If Not BPMandant_Initialisieren() Then Return False
            BPMandant.First()
            BPKundendaten.Kundennummer = BPMandant.Fields("KdNr").Value
            BPKundendaten.Firmenname = BPMandant.Fields("Firma").Value
            BPKundendaten.Postleitzahl = BPMandant.Fields("PLZ").Value
            BPKundendaten.Version = BPapp.Version
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("BPgetKundendaten: " & ex.Message)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' The client's version text and version number from the registry as "text|number"; a
    ''' missing value gives an empty part, e.g. "10.0|" or "|".
    ''' </summary>
    Public Function BPVersion_Registry() As String
        Dim Text As Object = Nothing, Nummer As Object = Nothing
        Try
            Using Schluessel = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(BPRegistrySchluessel)
                If Schluessel IsNot Nothing Then Text = Schluessel.GetValue("VersionText") : Nummer = Schluessel.GetValue("VersionNr")
            End Using
        Catch ex As Exception
            Protokoll?.WriteErrorEntry("BPVersion_Registry: " & ex.Message)
        End Try
        Return CStr(Text) & "|" & CStr(Nummer)
    End Function

End Module
