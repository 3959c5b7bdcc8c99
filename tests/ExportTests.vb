Imports Microsoft.Win32

' File > Export and File > Set Export Path..., with MSINFO32.exe and explorer.exe from stubs/.
Public Class ExportTests

    ' An E product whose logs are the files of folder\elogs that end in a day number and .log.
    Private Shared Function EnvProduct(ByVal name As String) As String
        ' ObbeNor.xml always exists in the working folder, so the file-only INI check passes;
        ' log_location names the variable UseEnvLogs sets.
        Return "name=""" & name & """ installed_type=""I"" installed_location=""ObbeNor.xml"" log_type=""E"" log_location=""OBBENOR_TEST_LOGS"" suffix=""\"" format=""{dd}\.log"""
    End Function

    Private Shared Sub UseEnvLogs(ByVal folder As String)
        ' Only 05.log is expected in the zip: 32.log fails the day-number format and readme.txt is
        ' not a .log file.
        Environment.SetEnvironmentVariable("OBBENOR_TEST_LOGS", LogFolder(folder, "elogs", "05.log", "32.log", "readme.txt"))
    End Sub

    <Fact>
    Sub ExportAllLogsZipsEachProductsMatchingFiles()
        Dim folder As String = UseConfig()
        UseEnvLogs(folder)
        Using reg As RegistryKey = Registry.CurrentUser.CreateSubKey(Key)
            ' Only the 2024 file is expected in the zip, so the 1900 file and other.txt must fail
            ' the format.
            reg.SetValue("LogDir", LogFolder(folder, "rlogs", "app_2024-05-17.log", "app_1900-05-17.log", "other.txt"))
        End Using
        ' Registry locations read hive\key\value; the same value serves as install check and log
        ' folder.
        Dim regValue As String = "HKCU\" & Key & "\LogDir"
        ' System has log_type M with empty location and format, yet is expected to yield
        ' System/msinfo.nfo from the MSINFO32.exe stub.
        WriteConfig("name=""RegProduct"" installed_type=""R"" installed_location=""" & regValue & """ log_type=""R"" log_location=""" & regValue & """ suffix=""\"" format=""app_{yyyy}-{mm}-{dd}\.log""",
                  EnvProduct("EnvProduct"),
                  "name=""System"" installed_type=""R"" installed_location=""" & regValue & """ log_type=""M"" log_location="""" suffix="""" format="""" log_value=""""")
        Using form As ObbeNor.MainForm = OpenMainForm()
            form.ExportToolStripMenuItem.PerformClick()
        End Using
        Registry.CurrentUser.DeleteSubKeyTree(Key)
        ' The default export folder is %temp%\ObbeNor, and UseConfig pointed temp at the working
        ' folder.
        Dim exported As String = Path.Combine(folder, "ObbeNor")
        Assert.Equal({"EnvProduct/05.log", "RegProduct/app_2024-05-17.log", "System/msinfo.nfo"}, ZipEntries(exported))
        Assert.False(Directory.Exists(Path.Combine(exported, "Temp")))
    End Sub

    <Fact>
    Sub ExportLeavesOutUncheckedProductWhenAllLogsIsOff()
        Dim folder As String = UseConfig(EnvProduct("Kept"), EnvProduct("Dropped"))
        UseEnvLogs(folder)
        Using form As ObbeNor.MainForm = OpenMainForm()
            form.CheckBoxAllLogs.Checked = False
            ' Items keep config order, so index 1 is Dropped.
            form.CheckedListBoxProducts.SetItemChecked(1, False)
            form.ExportToolStripMenuItem.PerformClick()
        End Using
        Assert.Equal({"Kept/05.log"}, ZipEntries(Path.Combine(folder, "ObbeNor")))
    End Sub

    <Fact>
    Sub SetExportPathMovesWhereTheZipGoes()
        Dim folder As String = UseConfig(EnvProduct("EnvProduct"))
        UseEnvLogs(folder)
        Dim chosen As String = LogFolder(folder, "chosen")
        Using form As ObbeNor.MainForm = OpenMainForm()
            ' Answers the folder dialog as a user would: opens the tree down to the chosen folder.
            WhenShown("", Sub(dialog)
                              Dim tree As TreeView = dialog.Controls.OfType(Of TreeView)().Single()
                              Dim nodes As TreeNodeCollection = tree.Nodes
                              Dim found As TreeNode = Nothing
                              ' Each pass finds the node on the path to chosen, expands it and
                              ' descends until a Tag equals chosen; if none matches, Expand on
                              ' Nothing throws, WhenShown prints the exception and closes the
                              ' dialog.
                              Do Until found IsNot Nothing AndAlso Equals(found.Tag, chosen)
                                  found = FindOnPath(nodes, chosen)
                                  found.Expand()
                                  nodes = found.Nodes
                              Loop
                              tree.SelectedNode = found
                              dialog.Controls.OfType(Of Button)().Single(Function(button) button.Text = "OK").PerformClick()
                          End Sub)
            form.SetPathToolStripMenuItem.PerformClick()
            Assert.Equal("Export path:   " & chosen, form.ToolStripStatusLabelPath.Text)
            form.ExportToolStripMenuItem.PerformClick()
        End Using
        ' A chosen path gets the zip directly, without the ObbeNor subfolder of the default path.
        Assert.Equal({"EnvProduct/05.log"}, ZipEntries(chosen))
    End Sub

    ' The folder node among nodes, or below their virtual nodes (Desktop, My Computer), that holds target.
    Private Shared Function FindOnPath(ByVal nodes As TreeNodeCollection, ByVal target As String) As TreeNode
        For Each node As TreeNode In nodes
            Dim folder As String = node.Tag.ToString()
            If folder.StartsWith("/") Then
                ' A trailing slash on both sides stops partial matches: tag /a/b rejects target
                ' /a/bc, as /a/bc/ lacks the prefix /a/b/.
                If (target & "/").StartsWith(folder.TrimEnd("/"c) & "/") Then Return node
            Else
                ' Virtual nodes are expanded so their children exist before the search goes below
                ' them.
                node.Expand()
                Dim below As TreeNode = FindOnPath(node.Nodes, target)
                If below IsNot Nothing Then Return below
            End If
        Next
        Return Nothing
    End Function
End Class
