''' <summary>
''' Checks the info window reached from the main window's menu, with the log and CommonAppDataFolder
''' pointed at a temporary folder that has a unique name and no licence file. The test reads the
''' window's labels, closes it with its button, and then expects the main window's status labels to
''' be filled again. Dispose closes the main form and deletes the folder.
''' </summary>
Public Class InfoTests
    Implements IDisposable

    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "prilavel-info-" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Ordner)
        Protokoll = New Protokolldatei(Path.Combine(Ordner, "protokoll.txt"))
        CommonAppDataFolder = Ordner
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Global.PrilaVel.My.MyProject.Forms.frmHauptform.Close()
        Directory.Delete(Ordner, True)
    End Sub

    <Fact>
    Public Sub Info_ZeigtProgrammDatenordnerVersionOhneLizenz_SchliessenSchreibtStatus()
        Dim F As frmHauptform = Oeffnen()
        F.ToolStripMenuItem_Info.PerformClick()
        Dim Info As frmInfo = Global.PrilaVel.My.MyProject.Forms.frmInfo
        Assert.True(Info.Visible)
        Assert.StartsWith("CS SHK Kombinierer" & vbNewLine, Info.lblProductname.Text)
        Assert.EndsWith("Datenverzeichnis: " & vbNewLine & Ordner, Info.lblProductname.Text)
        Assert.Equal(GetProgrammversion(False), Info.lblVersion.Text)
        Assert.EndsWith("Informationen aus der Lizenzdatei: " & vbCrLf & "Keine Lizenzdatei gefunden.", Info.txtBoxDescription.Text)

        ' Both status labels are blanked first, so the assertions after the close pass only if
        ' closing the info window wrote them anew.
        F.lblStatus_CSMProgrammversion.Text = "" : F.lblStatus_Lizenzbis.Text = ""
        Info.cmdSchliessen.PerformClick()
        Assert.False(FormIsLoaded("frmInfo"))
        Assert.Equal("CS SHK Kombinierer " & GetProgrammversion(False), F.lblStatus_CSMProgrammversion.Text)
        Assert.Contains("Lizenz bis: ", F.lblStatus_Lizenzbis.Text)
    End Sub

End Class
