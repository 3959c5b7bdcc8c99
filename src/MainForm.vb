Imports System.IO
Imports System.Xml
Imports ICSharpCode.SharpZipLib.Zip

Partial Class MainForm

    'API calls to read info from INI Files 
    Private Declare Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Private Declare Function GetPrivateProfileSection Lib "kernel32" Alias "GetPrivateProfileSectionA" (ByVal sSectionName As String, ByVal sReturnedString As String, ByVal lSize As Integer, ByVal sFileName As String) As Integer

    Dim doc As New XmlDocument()
    ''' <summary>
    ''' Exports default to %TEMP%\ObbeNor until a folder is chosen.
    ''' </summary>
    Dim Destination As String = SetDestination("")

    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'Load text into the path status label
        ToolStripStatusLabelPath.Text = "Export path:   " & Destination
        'Calls sub to load the config XML file
        LoadConfigXML()
    End Sub

    ''' <summary>
    ''' ObbeNor.xml is a relative name, so it is resolved against the current working directory.
    ''' Each product whose install check passes is added already checked.
    ''' </summary>
    Private Sub LoadConfigXML()
        'XML config file needs to be in same folder as the exe
        doc.Load("ObbeNor.xml")

        'Clears the checkedlist box from any old data than checks for installed products and
        'adds them to the checkedlist box for export later
        CheckedListBoxProducts.Items.Clear()
        Dim node As XmlNode
        For Each node In doc.SelectNodes("/GaltarixLogReader/Logs/log")
            Select Case node.Attributes("installed_type").Value
                Case "R"
                    ' Without installed_value only the key or file has to exist.
                    If node.Attributes("installed_value") Is Nothing Then
                        If RegistryCheck(node.Attributes("installed_location").Value) Then
                            CheckedListBoxProducts.Items.Add(node.Attributes("name").Value, True)
                        End If
                    Else
                        If RegistryCheck(node.Attributes("installed_location").Value, node.Attributes("installed_value").Value) Then
                            CheckedListBoxProducts.Items.Add(node.Attributes("name").Value, True)
                        End If
                    End If
                Case "I"
                    If node.Attributes("installed_value") Is Nothing Then
                        If IniCheck(node.Attributes("installed_location").Value) Then
                            CheckedListBoxProducts.Items.Add(node.Attributes("name").Value, True)
                        End If
                    Else
                        ' For INI checks installed_value is the "Section\Key" path, not a value to
                        ' compare; IniCheck gets no expected value, so a non-empty key counts as
                        ' installed.
                        If IniCheck(node.Attributes("installed_location").Value, node.Attributes("installed_value").Value) Then
                            CheckedListBoxProducts.Items.Add(node.Attributes("name").Value, True)
                        End If
                    End If

            End Select
        Next
    End Sub

    Private Sub CheckBoxAllLogs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAllLogs.CheckedChanged
        'Checks for the all logs check box to be checked for choice to export all logs or sellected logs
        If (CheckBoxAllLogs.Checked = True) Then
            ' With All Logs checked the list is disabled and every listed product is exported
            ' whatever its check mark.
            CheckedListBoxProducts.Enabled = False
        Else
            CheckedListBoxProducts.Enabled = True
        End If
    End Sub
    Private Function RegistryCheck(ByVal sPath As String, Optional ByVal sMatchValue As String = "") As Boolean
        'Defines and configures variables
        Dim keyHive As String
        Dim keyPath As String
        Dim keyValue As String
        Dim RegKey As Microsoft.Win32.RegistryKey = Nothing
        Dim I As Integer
        RegistryCheck = False
        'Parses the reg path into 3 parts
        'The hive
        keyHive = Mid(sPath, 1, 4)
        'The path
        I = InStrRev(sPath, "\")
        ' The hive must be exactly four characters followed by a backslash. For "HKLM\A\B\V" the
        ' last backslash is at 9, so the path is Mid(s, 6, 3) = "A\B" and the value name is "V".
        keyPath = Mid(sPath, 6, I - 6)
        'The key
        keyValue = Mid(sPath, I + 1, Len(sPath) - I)
        'Converts the short hive name to the .net equivelent then creates the registry key object
        ' Any hive other than these four leaves RegKey as Nothing, so the check returns False.
        Select Case keyHive
            Case "HKCR" : RegKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(keyPath)
            Case "HKLM" : RegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(keyPath)
            Case "HKCU" : RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(keyPath)
            Case "HKUS" : RegKey = Microsoft.Win32.Registry.Users.OpenSubKey(keyPath)
        End Select
        'Checks to make sure the registry key is not null (does not exist)
        If Not RegKey Is Nothing Then
            'If there is a registry value proceed, else we are only checking that the path exists
            If keyValue <> Nothing Then
                'Get the data out of the registry 
                Dim strData As String = CStr(RegKey.GetValue(keyValue))
                'If we want to match the products version number to a specified one that is 
                'useful for KSA install check and so on, we do that here.
                If sMatchValue <> Nothing Then
                    If (sMatchValue = strData) Then
                        'Returns that the product is installed
                        RegistryCheck = True
                    End If
                    'Check if the data returned is nothing, if not the product must be installed
                ElseIf strData <> Nothing Then
                    'Returns that the product is installed
                    RegistryCheck = True
                End If
            Else
                ' Reached when the path ends with a backslash, leaving an empty value name; the
                ' key existing is then enough.
                RegistryCheck = True
            End If
            'Always best to free up the object when done
            RegKey.Close()
        End If
    End Function

    Private Sub ExportLogs()
        Cursor = Cursors.WaitCursor
        Dim LogType As String = ""
        Dim LogPath As String = ""
        Dim LogValue As String
        Dim Suffix As String = ""
        Dim Format As String = ""
        'reads the config file and loads values into variables
        Dim node As XmlNode
        ' Nodes drive the loop, so export order follows the XML and a product named by two nodes
        ' is exported twice into the same Temp subfolder, which becomes the top folder of its
        ' entries in the zip.
        For Each node In doc.SelectNodes("/GaltarixLogReader/Logs/log")
            If (CheckBoxAllLogs.Checked = True) Then
                For Each Item In CheckedListBoxProducts.Items
                    If Item.ToString = node.Attributes("name").Value Then
                        ' A failing ExportLog is skipped silently; this ends before the zip is made.
                        On Error Resume Next
                        'Clears previous values in case of failed On Error and re-write of varible
                        LogPath = ""
                        Suffix = ""
                        Format = ""
                        LogValue = ""
                        'Reads in XML values
                        LogType = node.Attributes("log_type").Value
                        LogPath = node.Attributes("log_location").Value
                        Suffix = node.Attributes("suffix").Value
                        Format = node.Attributes("format").Value
                        LogValue = node.Attributes("log_value").Value
                        'Runs the exportlog function with the correct values
                        ExportLog(Destination & "\Temp\" & node.Attributes("name").Value, LogType, LogPath, Suffix, Format, LogValue)
                    End If
                Next
            Else
                For Each Item In CheckedListBoxProducts.CheckedItems
                    If Item.ToString = node.Attributes("name").Value Then
                        On Error Resume Next
                        'Clears previous values in case of failed On Error and re-write of varible
                        LogPath = ""
                        Suffix = ""
                        Format = ""
                        LogValue = ""
                        'Reads in XML values
                        LogType = node.Attributes("log_type").Value
                        LogPath = node.Attributes("log_location").Value
                        Suffix = node.Attributes("suffix").Value
                        Format = node.Attributes("format").Value
                        LogValue = node.Attributes("log_value").Value
                        'Runs the exportlog function with the correct values
                        ExportLog(Destination & "\Temp\" & node.Attributes("name").Value, LogType, LogPath, Suffix, Format, LogValue)
                    End If
                Next
            End If
        Next
        On Error GoTo 0
        'Creates the zip file
        MakeZIP(Destination & "\Logs_" & Now.ToString("yyyy-MM-dd_HH-mm-ss") & ".zip", Destination & "\Temp\")
        ' The zip is written beside Temp, not inside it, so the archive never includes itself. The
        ' seconds in its name keep repeated exports apart, and File.Create replaces a file of the
        ' same name. This delete must come after MakeZIP has closed the archive and every file
        ' under Temp.
        Directory.Delete(Destination & "\Temp\", True)
        'Opens Explorer at logs dirctory
        Cursor = Cursors.Arrow
        ' Opens the export folder, not the zip itself.
        Process.Start("explorer.exe", Destination)
    End Sub

    Private Sub ExportLog(ByVal Destination As String, ByVal LogType As String, ByVal LogPath As String, ByVal Suffix As String, ByVal Format As String, Optional ByVal LogValue As String = "")
        Dim I As Integer
        Select Case LogType
            Case "R"
                'Read from registry to get log location (Registry key stored as default variable)
                Dim keyLogPath As String = ""
                Dim RegKey As Microsoft.Win32.RegistryKey = Nothing
                Dim keyHive As String
                Dim keyPath As String
                Dim keyValue As String
                'Parses the reg path into 3 parts
                'The hive
                keyHive = Mid(LogPath, 1, 4)
                'The path
                I = InStrRev(LogPath, "\")
                keyPath = Mid(LogPath, 6, I - 6)
                'The key
                keyValue = Mid(LogPath, I + 1, Len(LogPath) - I)
                'Converts the short hive name to the .net equivalent then creates the registry key object
                Select Case keyHive
                    Case "HKCR" : RegKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(keyPath)
                    Case "HKLM" : RegKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(keyPath)
                    Case "HKCU" : RegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(keyPath)
                    Case "HKUS" : RegKey = Microsoft.Win32.Registry.Users.OpenSubKey(keyPath)
                End Select
                'Checks to make sure the registry key is not null (does not exist)
                If Not RegKey Is Nothing Then
                    'If there is a registry value proceed, else we are only checking that the path exists
                    If keyValue <> Nothing Then
                        'Get the data out of the registry 
                        keyLogPath = CStr(RegKey.GetValue(keyValue))
                        ' Suffix is appended to the registry data as is, e.g. "C:\App" plus
                        ' "\Logs\" gives "C:\App\Logs\".
                        keyLogPath = keyLogPath & Suffix
                    End If
                    'Always best to free up the object when done
                    RegKey.Close()
                    'Runs makeformat function on the format string from the config XML
                    Format = MakeFormat(Format)
                    'Calls copylogfile function to copy the logs to the destination folder
                    CopyLogFiles(keyLogPath, Destination, Format)
                End If
            Case "E"
                'Uses environmental variables to get the log path
                Dim envLogPath As String = ""
                ' LogPath here is a bare variable name; an unset variable leaves only the suffix.
                envLogPath = System.Environment.GetEnvironmentVariable(LogPath) & Suffix
                'Runs makeformat function on the format string from the config XML
                Format = MakeFormat(Format)
                'Calls copylogfile function to copy the logs to the destination folder
                CopyLogFiles(envLogPath, Destination, Format)
            Case "M"
                'Creates a default log location with MS Info32
                MkDir(Destination)
                Dim MSInfo As New Process()
                MSInfo.StartInfo.FileName = "MSINFO32.exe"
                MSInfo.StartInfo.Arguments = "/report " & """" & Destination & "\msinfo.nfo" & """"
                MSInfo.Start()
                ' Waits so the report file exists before the Temp folder is zipped.
                MSInfo.WaitForExit()
            Case "I"
                'Ini files logs are a mix of registry and env methods
                'Last entry is always the value plus registry/env var must be read to get value
                'Parses the LogValue Value to get the INI file, section, and format into 3 parts
                Dim Section As String = ""
                Dim Key As String = ""
                Dim KeyValue As String = ""
                'The Section
                I = InStrRev(LogValue, "\")
                ' log_value is "Section\Key": text before the last backslash is passed as the INI
                ' section, text after as the key. With no backslash Mid gets a negative length and
                ' raises; a trailing backslash leaves the key empty and nothing is copied.
                Section = Mid(LogValue, 1, I - 1)
                'The key
                Key = Mid(LogValue, I + 1, Len(LogValue) - I)
                'If Key = Null then just return log file path, else get the value of the key located in the Section
                If Key <> Nothing Then
                    'Before we read the INI file we need to translate the Pathto the INI file for env vars
                    LogPath = MakeEnvFormat(LogPath)
                    'Reads the Key Value the ini file pointed to by LogPath
                    KeyValue = GetINISetting(LogPath, Key, Section)
                    KeyValue = KeyValue & Suffix
                    'Calls copylogfile function to copy the logs to the destination folder
                    CopyLogFiles(KeyValue, Destination, MakeFormat(Format))
                End If
        End Select
    End Sub

    Private Function IniCheck(ByVal INIFile As String, Optional ByVal Path As String = "", Optional ByVal Value As String = "") As Boolean
        IniCheck = False
        'Adds a section heading to the INI file
        Dim Section As String = ""
        Dim Key As String = ""
        Dim KeyValue As String = ""
        Dim I As Integer
        ' Path is "Section\Key" or just "Section"; "Settings\LogDir" splits into section
        ' "Settings" and key "LogDir". An empty Path means a plain file-existence check.
        I = InStrRev(Path, "\")
        If I > 0 Then
            Section = Mid(Path, 1, I - 1)
            Key = Mid(Path, I + 1, Len(Path) - I)
        Else
            Section = Path
        End If
        'Make the path environmental variable friendly
        INIFile = MakeEnvFormat(INIFile)
        'Adds in details for ini sections
        If Section = "" Then
            'File check just provide the file path
            If System.IO.File.Exists(INIFile) Then IniCheck = True Else IniCheck = False
        Else
            If Key <> "" And Value <> "" Then
                'Section check provide section value and key value in section
                KeyValue = GetINISetting(INIFile, Key, Section)
                If KeyValue = Value Then IniCheck = True
            ElseIf Key <> "" Then
                'Section check provide section value and key key in section
                KeyValue = GetINISetting(INIFile, Key, Section)
                If KeyValue <> "" Then IniCheck = True
            Else
                'Section check provide section value and no key key in section
                KeyValue = GetINISection(INIFile, Section)
                If KeyValue <> "" Then IniCheck = True
            End If
        End If
    End Function

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Dispose()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        'About box 
        AboutBox1.Enabled = True
        AboutBox1.ShowDialog()
    End Sub

    Private Sub ExportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToolStripMenuItem.Click
        ExportLogs()
    End Sub

    Private Function SetDestination(Optional ByVal Destination As String = "") As String
        If Destination = "" Then
            SetDestination = System.Environment.GetEnvironmentVariable("temp") & "\" & "ObbeNor"
        Else
            SetDestination = Destination & "\" & "ObbeNor"
        End If
    End Function

    Private Function MakeFormat(ByVal Format As String) As String
        'Converts date formatting to regulate experision matches used
        Dim tmpFormat As String = Format
        ' Years match 1950 to 2049 only; {yy} accepts any two digits.
        tmpFormat = Replace(tmpFormat, "{yyyy}", "(19[5-9][0-9]|20[0-4][0-9])")
        tmpFormat = Replace(tmpFormat, "{yy}", "\d{2}")
        tmpFormat = Replace(tmpFormat, "{mm}", "(0[1-9]|1[012])")
        tmpFormat = Replace(tmpFormat, "{dd}", "(0[1-9]|[12][0-9]|3[01])")
        MakeFormat = tmpFormat
    End Function

    Private Function MakeEnvFormat(ByVal Format As String) As String
        'Front the % that is wrapped around a windows environmental variable to a path usable by the operating system
        'ie: %ProgramFiles% -> C:\Program Files
        Dim envRegEx As New System.Text.RegularExpressions.Regex("%(.*)%", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        Dim Match As System.Text.RegularExpressions.Match
        Dim tmpFormat As String = Format
        If envRegEx.IsMatch(tmpFormat) Then
            ' The greedy group spans from the first % to the last, so only one variable per string
            ' is supported: "%A%\%B%" looks up a variable named "A%\%B".
            Match = envRegEx.Match(tmpFormat)
            Dim path As String = System.Environment.GetEnvironmentVariable(Match.Groups(1).Value)
            ' If the variable is not set, the text is returned unchanged.
            If path IsNot Nothing Then tmpFormat = envRegEx.Replace(tmpFormat, path)
        End If
        MakeEnvFormat = tmpFormat
    End Function

    Private Sub CopyLogFiles(ByVal Source As String, ByVal Destination As String, ByVal Format As String)
        'Copies log files into temp folder to be zipped later
        'Needs to create log folders and sub folders for each log exported
        MkDir(Destination)
        'Makes a nice debug in source path
        Source = MakeEnvFormat(Source)
        'Checks if source is valid
        If File.Exists(Source) Then
            'File based log locations
            File.Copy(Source, Destination & "\" & Path.GetFileName(Source))
        ElseIf Directory.Exists(Source) Then
            'Folder based log locations
            Dim di As DirectoryInfo = New DirectoryInfo(Source)
            Dim File As FileInfo
            Dim fi As FileInfo()
            fi = di.GetFiles()
            ' The pattern is unanchored, so it can match anywhere in the name; an empty format
            ' matches every file. Only the top level of the folder is copied.
            Dim regEx As New System.Text.RegularExpressions.Regex(Format, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            For Each File In fi
                If regEx.IsMatch(File.Name) Then
                    ' Source is joined to the file name with no separator, so a folder path must
                    ' end with a backslash, as in "C:\App\Logs\" plus "a.log".
                    System.IO.File.Copy(Source & File.Name, Destination & "\" & File.Name)
                End If
            Next
        End If
    End Sub

    Public Sub MakeZIP(ByVal outPathname As String, ByVal folderName As String)
        Using fsOut As FileStream = File.Create(outPathname)
            Dim zipStream As New ZipOutputStream(fsOut)
            zipStream.SetLevel(7)
            ' Skips the folder prefix and its separator: for "C:\T\Temp\" (10 characters) the file
            ' "C:\T\Temp\Prod\a.log" becomes the entry "Prod\a.log", which CleanName turns into
            ' "Prod/a.log".
            Dim folderOffset As Integer = folderName.Length + (If(folderName.EndsWith("\"), 0, 1))
            CompressFolder(folderName, zipStream, folderOffset)
            ' Makes Close also close fsOut; Close writes the zip directory, so the archive is only
            ' complete after it.
            zipStream.IsStreamOwner = True
            zipStream.Close()
        End Using
    End Sub

    Private Sub CompressFolder(ByVal path As String, ByVal zipStream As ZipOutputStream, ByVal folderOffset As Integer)
        ' Files are written before subfolders are walked; an empty folder adds no entry.
        Dim FILES() As String = Directory.GetFiles(path)
        Dim filename As String
        Dim fi As FileInfo
        For Each filename In FILES
            fi = New FileInfo(filename)
            Dim entryName As String = filename.Substring(folderOffset)
            entryName = ZipEntry.CleanName(entryName)
            Dim newEntry As New ZipEntry(entryName)
            newEntry.DateTime = fi.LastWriteTime
            ' Size is known from FileInfo and set before the data is written.
            newEntry.Size = fi.Length
            zipStream.PutNextEntry(newEntry)
            Dim buffer() As Byte = New Byte(4095) {}
            Using streamReader As FileStream = File.OpenRead(filename)
                ICSharpCode.SharpZipLib.Core.StreamUtils.Copy(streamReader, zipStream, buffer)
            End Using
            zipStream.CloseEntry()
        Next
        Dim folders() As String = Directory.GetDirectories(path)
        Dim folder As String
        For Each folder In folders
            CompressFolder(folder, zipStream, folderOffset)
        Next
    End Sub

    Private Function GetINISetting(ByVal INIFile As String, ByVal Key As String, ByVal Section As String) As String
        'Gets specific information from the INI file
        On Error GoTo Err_
        ' Declare passes this String as a writable buffer, so it is pre-filled with 1024 spaces; a
        ' value longer than 1023 characters comes back cut short.
        Dim StrBuf As String = Space(1024)
        GetPrivateProfileString(Section, Key, "", StrBuf, 1024, INIFile)
        Do
            If InStrRev(StrBuf, " ") <> Len(StrBuf) Then Exit Do
            StrBuf = Mid(StrBuf, 1, Len(StrBuf) - 1)
        Loop
        ' After the trailing-space loop the buffer ends in the null the API wrote after the value,
        ' so one more character is dropped; "abc" plus a null plus padding spaces comes back as
        ' "abc".
        StrBuf = Mid(StrBuf, 1, Len(StrBuf) - 1)
        GetINISetting = StrBuf
' Normal flow also falls through to this label, so only a real error is re-raised.
Err_:
        If Err.Number <> 0 Then Err.Raise(Err.Number, Description:="Error form Fucntions.GetIniSettings " & Err.Description)
    End Function

    Public Function GetINISection(ByVal INIFile As String, ByVal Section As String) As String
        'Gets specific information from the INI file
        Dim StrBuf As String
        StrBuf = Space(1024)
        ' The section comes back as null-separated "key=value" entries in the 1024-character
        ' buffer; Trim strips the padding and the last character dropped is a null.
        GetPrivateProfileSection(Section, StrBuf, 1024, INIFile)
        StrBuf = Trim(StrBuf)
        StrBuf = Mid(StrBuf, 1, Len(StrBuf) - 1)
        GetINISection = StrBuf
    End Function

    Private Sub SetPathToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetPathToolStripMenuItem.Click
        'Sets description of FolderBrowserDialog1
        FolderBrowserDialog1.Description = "Select Folder"
        ' Sets the selected path in the Dialog to be the current Logs Destination path
        FolderBrowserDialog1.SelectedPath = Destination
        'Shows the dialog box
        Dim Result As DialogResult
        Result = FolderBrowserDialog1.ShowDialog()
        If Result = Windows.Forms.DialogResult.OK Then
            ' The chosen folder is used as is, without the ObbeNor subfolder SetDestination adds.
            Destination = FolderBrowserDialog1.SelectedPath
            'Load text into the path status label
            ToolStripStatusLabelPath.Text = "Export path:   " & Destination
        End If
    End Sub

End Class
