Partial Public Class form_SplashScreen

    ''' <summary>
    ''' Each label falls back when its first source is empty: the title uses the assembly name
    ''' without its extension, and the welcome text uses the "WELCOME2" parameter if "WELCOME" gives
    ''' an empty string.
    ''' </summary>
    Private Sub form_SplashScreen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Set up the dialog according to the current application info
        If My.Application.Info.Title <> "" Then
            ApplicationTitle.Text = My.Application.Info.Title
        Else
            ApplicationTitle.Text = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Version.Text = My.Application.Info.Version.ToString
        Copyright.Text = My.Application.Info.Copyright
        lblWelcome.Text = ReadParameter("WELCOME")
        If lblWelcome.Text = "" Then
            lblWelcome.Text = ReadParameter("WELCOME2")
        End If
        buildLicensetest()
        lblDebug.Visible = False
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Dim HomeURL As String = "http://talleto.example/"
        System.Diagnostics.Process.Start(HomeURL)
    End Sub

    Private Sub Copyright_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Copyright.Click
        Dim HomeURL As String = "http://www.vendor.example/"
        System.Diagnostics.Process.Start(HomeURL)
    End Sub
    Private Sub FormStart_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' The PIN form opens with Show rather than ShowDialog, so the splash stays open and usable
        ' behind it.
        If e.KeyCode = Keys.F12 Then
            Dim fCP As formCheckPIN
            fCP = New formCheckPIN
            fCP.Show()
        End If

    End Sub
    ''' <summary>
    ''' Refresh repaints the form right away, so new license text appears even during Load or
    ''' straight after the modal customer dialog.
    ''' </summary>
    Private Sub buildLicensetest()
        lblLizenz.Text = Lizenz.LicenseText
        Me.Refresh()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub btnLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLicense.Click
        ' The second check runs only after frmCustomer closes, so the rebuilt label reflects
        ' whatever was changed in that dialog.
        Lizenz.CheckOffline(Lizenz.LicenseMode.company)
        Dim f As New frmCustomer
        f.ShowDialog()
        Lizenz.CheckOffline(Lizenz.LicenseMode.company)

        buildLicensetest()
    End Sub
End Class
