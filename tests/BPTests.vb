Public Class BPTests
    Implements IDisposable

    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "prilavel-bp-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly Logdatei As String = Path.Combine(Ordner, "protokoll.txt")

    Public Sub New()
        Directory.CreateDirectory(Ordner)
        Protokoll = New Protokolldatei(Logdatei)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Ordner, True)
    End Sub

    ' The start's client check reads the stand-in's data file; without the client it fails.
    <Fact>
    Public Sub BPgetKundendaten_AusDatendatei_GeaenderteUndFehlendeDatei()
        Dim Datei As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BpNT-Daten.xml")
        Dim Original As String = File.ReadAllText(Datei)
        Try
            Assert.True(BPgetKundendaten())
            Assert.Equal({"10001", "Musterfirma GmbH", "12345", "10.0.6012"}, {CStr(BPKundendaten.Kundennummer), CStr(BPKundendaten.Firmenname), CStr(BPKundendaten.Postleitzahl), CStr(BPKundendaten.Version)})
            File.WriteAllText(Datei, Original.Replace("Musterfirma GmbH", "Andere Firma KG").Replace("""12345""", """54321"""))
            Assert.True(BPgetKundendaten())
            Assert.Equal({"Andere Firma KG", "54321"}, {CStr(BPKundendaten.Firmenname), CStr(BPKundendaten.Postleitzahl)})
            File.Delete(Datei)
            Assert.False(BPgetKundendaten())
            Assert.Contains("FEHLER BPgetKundendaten: ", File.ReadAllText(Logdatei))
        Finally
            File.WriteAllText(Datei, Original)
            BPgetKundendaten()
        End Try
    End Sub

    ' Without the values the number is empty, which the start takes as too old.
    <Fact>
    Public Sub BPVersion_Registry_MitUndOhneWerte()
        Const Pfad As String = "Software\BpNT\Client"
        Dim Vorher As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(Pfad)
        Dim Werte = {"VersionText", "VersionNr"}.ToDictionary(Function(n) n, Function(n) Vorher?.GetValue(n))
        Dim Angelegt As String = {"Software\BpNT", Pfad}.FirstOrDefault(Function(k) Microsoft.Win32.Registry.CurrentUser.OpenSubKey(k) Is Nothing)
        Dim Schluessel As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Pfad)
        Try
            Schluessel.SetValue("VersionText", "10.0") : Schluessel.SetValue("VersionNr", 6012)
            Assert.Equal("10.0|6012", BPVersion_Registry())
            Schluessel.DeleteValue("VersionText") : Schluessel.DeleteValue("VersionNr")
            Assert.Equal("|", BPVersion_Registry())
        Finally
            For Each Wert In Werte.Where(Function(w) w.Value IsNot Nothing)
                Schluessel.SetValue(Wert.Key, Wert.Value)
            Next
            Schluessel.Close()
            Vorher?.Close()
            If Angelegt IsNot Nothing Then Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(Angelegt)
        End Try
    End Sub

End Class
