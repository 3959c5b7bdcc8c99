<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Opens the program's windows the way the program joins them, in a working folder of each test's own.
Module Program
    Public Const Key As String = "Software\ObbeNorTests"

    ' Writes ObbeNor.xml into a new working folder, which is also the temp folder that exports go
    ' under; each entry is the attributes of one log element.
    Function UseConfig(ParamArray logs() As String) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Environment.CurrentDirectory = folder
        Environment.SetEnvironmentVariable("temp", folder)
        WriteConfig(logs)
        Return folder
    End Function

    ' Writes ObbeNor.xml into the working folder.
    Sub WriteConfig(ParamArray logs() As String)
        File.WriteAllText("ObbeNor.xml", "<GaltarixLogReader><Logs><log " & String.Join(" /><log ", logs) & " /></Logs></GaltarixLogReader>")
    End Sub

    ' Makes a log folder in folder holding files of the given names.
    Function LogFolder(ByVal folder As String, ByVal name As String, ParamArray files() As String) As String
        Dim logs As String = Path.Combine(folder, name)
        Directory.CreateDirectory(logs)
        For Each file In files
            System.IO.File.WriteAllText(Path.Combine(logs, file), file)
        Next
        Return logs
    End Function

    ' Names the entries of the one zip that an export wrote into folder.
    Function ZipEntries(ByVal folder As String) As String()
        Dim zip As String = Directory.GetFiles(folder, "Logs_*.zip").Single()
        Using archive As New ICSharpCode.SharpZipLib.Zip.ZipFile(zip)
            Return archive.Cast(Of ICSharpCode.SharpZipLib.Zip.ZipEntry)().Select(Function(entry) entry.Name).OrderBy(Function(name) name).ToArray()
        End Using
    End Function

    ' Runs action on the first open form of that name once it shows, from inside its modal loop;
    ' closes the form if it is still open after that, so that a failing test ends.
    Sub WhenShown(ByVal name As String, ByVal action As Action(Of Form))
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim shown As Form = Application.OpenForms(name)
                                   If shown Is Nothing OrElse Not shown.Visible Then Return
                                   timer.Dispose()
                                   Try
                                       action(shown)
                                   Catch ex As Exception
                                       Console.WriteLine(ex)
                                   End Try
                                   If shown.Visible Then shown.Close()
                               End Sub
        timer.Start()
    End Sub

    ' Creates MainForm, accepts the terms and shows it; returns whether the terms dialog was modal.
    Function OpenMainForm(Optional ByRef termsModal As Boolean = False) As ObbeNor.MainForm
        Dim modal As Boolean
        WhenShown("SLA", Sub(sla)
                             modal = sla.Modal
                             CType(sla, ObbeNor.SLA).btnAccept.PerformClick()
                         End Sub)
        Dim form As New ObbeNor.MainForm()
        termsModal = modal
        form.Show()
        Return form
    End Function
End Module
