Imports Microsoft.Win32

Public Class MainFormTests

    <Fact>
    Sub StartAcceptsTermsAndListsInstalledProducts()
        Using reg As RegistryKey = Registry.CurrentUser.CreateSubKey(Key)
            reg.SetValue("Version", "2.1")
        End Using
        ' Registry checks: a value with no installed_value need only exist, a location ending in \
        ' checks only the key, and installed_value must equal the data, so Differs and the missing
        ' ObbeNorTestsMissing key are left out.
        UseConfig("name=""Present"" installed_type=""R"" installed_location=""HKCU\" & Key & "\Version""",
                  "name=""Equal"" installed_type=""R"" installed_location=""HKCU\" & Key & "\Version"" installed_value=""2.1""",
                  "name=""KeyOnly"" installed_type=""R"" installed_location=""HKCU\" & Key & "\""",
                  "name=""Differs"" installed_type=""R"" installed_location=""HKCU\" & Key & "\Version"" installed_value=""9.9""",
                  "name=""Missing"" installed_type=""R"" installed_location=""HKCU\" & Key & "Missing\Version""")
        Dim termsModal As Boolean
        ' termsModal is captured from the SLA dialog, which must appear and be accepted inside the
        ' MainForm constructor for it to be set.
        Using form As ObbeNor.MainForm = OpenMainForm(termsModal)
            Assert.True(termsModal)
            Assert.Equal({"Present", "Equal", "KeyOnly"}, form.CheckedListBoxProducts.Items.Cast(Of String)())
            ' Every listed product starts checked.
            Assert.Equal(3, form.CheckedListBoxProducts.CheckedItems.Count)
            ' The default export path is %temp%\ObbeNor, with temp pointed at the working folder
            ' by UseConfig.
            Assert.Equal("Export path:   " & Environment.GetEnvironmentVariable("temp") & "\ObbeNor", form.ToolStripStatusLabelPath.Text)
        End Using
        Registry.CurrentUser.DeleteSubKeyTree(Key)
    End Sub

    <Fact>
    Sub AboutOpensModallyAndOkCloses()
        UseConfig("name=""None"" installed_type=""X""")
        Using form As ObbeNor.MainForm = OpenMainForm()
            Dim aboutModal, closedByOk As Boolean
            Dim version As String = ""
            ' The callback runs inside the about box's modal loop, so it reads Modal and the
            ' version before OK closes it and Visible turns false.
            WhenShown("AboutBox1", Sub(shown)
                                       Dim about As ObbeNor.AboutBox1 = shown
                                       aboutModal = about.Modal
                                       version = about.LabelVersion.Text
                                       about.OKButton.PerformClick()
                                       closedByOk = Not about.Visible
                                   End Sub)
            form.AboutToolStripMenuItem.PerformClick()
            Assert.True(aboutModal)
            Assert.Equal("Version " & GetType(ObbeNor.MainForm).Assembly.GetName().Version.ToString, version)
            Assert.True(closedByOk)
        End Using
    End Sub

    <Fact>
    Sub ExitClosesTheMainWindow()
        UseConfig("name=""None"" installed_type=""X""")
        ' No Using here: Exit is expected to dispose the form, as closing a shown non-modal form
        ' does.
        Dim form As ObbeNor.MainForm = OpenMainForm()
        form.ExitToolStripMenuItem.PerformClick()
        Assert.True(form.IsDisposed)
    End Sub
End Class
