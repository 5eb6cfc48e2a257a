' Packs a single file into a zip archive, optionally password-protected, and extracts every entry
' of an archive into a folder, using the DotNetZip library. Both functions log failures through
' Protokoll and return False instead of throwing. Creating the archive, adding the file and
' opening an archive happen outside their Try blocks, so errors there still reach the caller.
Imports Ionic.Zip
Module MdlUnzip

    ''' <summary>
    ''' bei Erfolg True sonst False
    ''' </summary>
    Public Function ZipFile(ByVal Sourcefile As String, ByVal DestinationZipfile As String, Optional ByVal pass As String = "") As Boolean
        Dim WithErrors As Boolean = False

        Using zip As Ionic.Zip.ZipFile = New Ionic.Zip.ZipFile()
            ' The password is set before AddFile, so the added entry is encrypted with it. An
            ' empty string leaves the archive unencrypted.
            If pass <> "" Then zip.Password = pass
            ' An empty directory path in the archive places the file at its root, without its
            ' source folders.
            zip.AddFile(Sourcefile, "")
            Try
                zip.Save(DestinationZipfile)
            Catch ex As Exception
                Protokoll.WriteErrorEntry("Beim Zippen der Datei: " & Sourcefile & vbNewLine &
                                          "in die Datei: " & vbNewLine &
                                          DestinationZipfile & vbNewLine &
                                          " ist ein Fehler aufgetreten: " & ex.Message)
                WithErrors = True
            End Try

        End Using

        Return Not WithErrors
    End Function

    ''' <summary>
    ''' bei Erfolg True sonst False
    ''' </summary>
    Public Function UnzipFile(ByVal SourceZipFile As String, ByVal DestinationDirectory As String) As Boolean
        Dim WithErrors As Boolean = False
        Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(SourceZipFile)

            For Each entry As ZipEntry In zip

                Try
                    ' A failing entry is logged and the loop goes on, so the folder can end up
                    ' partly extracted while the function returns False.
                    entry.Extract(DestinationDirectory, ExtractExistingFileAction.OverwriteSilently)
                Catch ex As Exception
                    Protokoll.WriteErrorEntry("Beim Entpacken der Datei: " & SourceZipFile & vbNewLine &
                                              "in den Ordner: " & vbNewLine &
                                              DestinationDirectory & vbNewLine &
                                              " ist ein Fehler aufgetreten: " & ex.Message)
                    WithErrors = True
                End Try
            Next
        End Using

        Return Not WithErrors
    End Function


End Module
