''' <summary>
''' Shows agreement text in a browser control after saving an embedded image to a temp file whose
''' path goes into the page; accepting closes the form, rejecting ends the program.
''' </summary>
Public Class SLA

    Private Sub btnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccept.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' End stops the whole application at once, not just this form.
    ''' </summary>
    Private Sub btnReject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReject.Click
        End
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted

    End Sub
    Private Sub SLA_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim TempFolder As String = System.Environment.GetEnvironmentVariable("TEMP")

        ' Falls back to LOCALAPPDATA when TEMP is unset or empty.
        If TempFolder = "" Then
            TempFolder = System.Environment.GetEnvironmentVariable("LOCALAPPDATA")
        End If
        TempFolder = TempFolder + "\" + "galtarix.jpg"

        My.Resources.GaltarixLogoJPG.Save(TempFolder)

        ' The saved file's path sits between the two text pieces so the page can refer to the
        ' image.
        Me.WebBrowser1.DocumentText = My.Resources.SLAText1 + TempFolder + My.Resources.SLAText2
    End Sub
End Class
