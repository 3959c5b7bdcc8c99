' Products found through INI files, read by the kernel32 stand-in in stubs/.
Public Class IniTests

    ' Makes app.ini in the working folder, named to the program as %OBBENOR_TEST_DIR%\app.ini.
    Private Shared Function WriteIni(ByVal folder As String, ByVal text As String) As String
        ' The returned unexpanded path resolves to this folder only because the variable is set
        ' here.
        Environment.SetEnvironmentVariable("OBBENOR_TEST_DIR", folder)
        File.WriteAllText(Path.Combine(folder, "app.ini"), text)
        Return "%OBBENOR_TEST_DIR%\app.ini"
    End Function

    <Fact>
    Sub ListsProductsWhoseIniCheckPasses()
        Dim folder As String = UseConfig()
        ' Lines end in LF only; the padded " Path = C:\App " line and the empty Empty= value test
        ' trimming and blank values.
        Dim ini As String = WriteIni(folder, "; product settings" & vbLf & "[Install]" & vbLf & " Path = C:\App " & vbLf & "Empty=" & vbLf & "[Logs]" & vbLf & "Dir=C:\App\Logs" & vbLf)
        ' Only FileOnly, Key and Section may pass: key and section names match regardless of case
        ' and padding, a section alone suffices, while an empty value, a missing key, section or
        ' file, or an unset variable fails the check.
        WriteConfig("name=""UnsetVariable"" installed_type=""I"" installed_location=""%OBBENOR_TEST_UNSET%\app.ini""",
                  "name=""FileOnly"" installed_type=""I"" installed_location=""" & ini & """",
                  "name=""Key"" installed_type=""I"" installed_location=""" & ini & """ installed_value=""install\PATH""",
                  "name=""Section"" installed_type=""I"" installed_location=""" & ini & """ installed_value=""Logs""",
                  "name=""EmptyKey"" installed_type=""I"" installed_location=""" & ini & """ installed_value=""Install\Empty""",
                  "name=""MissingKey"" installed_type=""I"" installed_location=""" & ini & """ installed_value=""Install\Nope""",
                  "name=""MissingSection"" installed_type=""I"" installed_location=""" & ini & """ installed_value=""Nope""",
                  "name=""MissingFile"" installed_type=""I"" installed_location=""%OBBENOR_TEST_DIR%\none.ini""")
        Using form As ObbeNor.MainForm = OpenMainForm()
            ' Listed products keep the config's order.
            Assert.Equal({"FileOnly", "Key", "Section"}, form.CheckedListBoxProducts.Items.Cast(Of String)())
        End Using
    End Sub

    <Fact>
    Sub ExportCopiesLogsFromTheFolderInTheIniKey()
        Dim folder As String = UseConfig()
        Dim logs As String = LogFolder(folder, "logs", "app_2024-05-17.log", "notes.txt")
        ' The key is written as dir but requested as LOGS\Dir, so this lookup too ignores case.
        Dim ini As String = WriteIni(folder, "[Logs]" & vbLf & "dir=" & logs & vbLf)
        ' The format is not anchored at the start, so the app_ prefix is allowed, while \.log$
        ' excludes notes.txt.
        WriteConfig("name=""IniProduct"" installed_type=""I"" installed_location=""" & ini & """ log_type=""I"" log_location=""" & ini & """ suffix=""\"" format=""_{yyyy}-{mm}-{dd}\.log$"" log_value=""LOGS\Dir""")
        Using form As ObbeNor.MainForm = OpenMainForm()
            form.ExportToolStripMenuItem.PerformClick()
        End Using
        Assert.Equal({"IniProduct/app_2024-05-17.log"}, ZipEntries(Path.Combine(folder, "ObbeNor")))
    End Sub
End Class
