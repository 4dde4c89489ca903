Imports System.Net

''' <summary>
''' Lets the user view and change the saved service address and the SOAP_active flag, and lists this
''' machine's IP addresses.
''' </summary>
Public Class form_SOAP_read_setting

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only OK writes the two settings and persists them with Save; Cancel closes without saving.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        My.Settings.IPADDRESS = txtIPaddress.Text

        My.Settings.SOAP_active = CheckBoxSOAPactive.Checked

        My.Settings.Save()
        Me.Close()

    End Sub

    Private Sub form_SOAP_read_setting_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtIPaddress.Text = My.Settings.IPADDRESS

        CheckBoxSOAPactive.Checked = My.Settings.SOAP_active
        ' A default address is built only when no address was saved before.
        If txtIPaddress.Text = "" Then

            Dim host As String = System.Net.Dns.GetHostName()

            txtIPaddress.Text = "http://" + System.Net.Dns.GetHostByName(host).AddressList(0).ToString + ":6525/DataService"

            For Each ip As IPAddress In System.Net.Dns.GetHostByName(host).AddressList
                If ip.ToString.Substring(0, 3) = "192" Then
                    txtIPaddress.Text = "http://" + ip.ToString + ":6525/DataService"
                End If
            Next
        End If
    End Sub

    Private Sub btnWebservice_Click(sender As Object, e As EventArgs) Handles btnWebservice.Click
        ' Starts the service through form_main's default instance; edits in this form are not
        ' saved by this click.
        form_main.startSOAP()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click


        ' Makes two passes over the same list so that all IPv4 addresses are shown before any IPv6
        ' ones.
        Dim localIPs = System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName).AddressList
        txtboxAdress.Visible = True
        txtboxAdress.Text = "IP Adressen:" & vbCrLf
        For Each ip As IPAddress In localIPs
            ' exclude ipv6
            If ip.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                txtboxAdress.Text &= ip.ToString & vbCrLf
            End If
        Next
        For Each ip As IPAddress In localIPs
            ' ipv6 only
            If ip.AddressFamily = Sockets.AddressFamily.InterNetworkV6 Then
                txtboxAdress.Text &= ip.ToString & vbCrLf
            End If
        Next


    End Sub

    ''' <summary>
    ''' Keeps the address list hidden until Button1 fills and shows it.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        txtboxAdress.Visible = False
    End Sub
End Class
