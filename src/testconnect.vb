''' <summary>
''' Connection test shown by Hlavni.nextMethod: OK once the download server answers at the program's link.
''' </summary>
Public Class testconnect

    Private Sub testconnect_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Visible Then
            lblStav.Text = ""
            ' Without a proxy the test runs at once; with one, the user enters it first.
            If Not Hlavni.MameProxy Then
                Otestuj()
            End If
        End If
    End Sub

    Private Sub btnTest_Click(sender As Object, e As EventArgs) Handles btnTest.Click
        Otestuj()
    End Sub

    Private Sub Otestuj()
        Hlavni.ProxyServer = txtServer.Text
        Hlavni.ProxyJmeno = txtJmeno.Text
        Hlavni.ProxyPass = txtHeslo.Text
        If Hlavni.MameProxy Then
            Hlavni.DetailLog("Proxy server", Hlavni.ProxyServer)
        End If
        If Hlavni.CheckSizeOnWeb(If(Hlavni.FullInstall, Hlavni.LinkProgram_Full, Hlavni.LinkProgram_Omez)) > 0 Then
            Hlavni.DetailLogOnlyText("Připojení k serveru je v pořádku")
            DialogResult = DialogResult.OK
        Else
            Hlavni.DetailLogOnlyText("Připojení k serveru selhalo")
            lblStav.Text = Hlavni.NoConnect
        End If
    End Sub
End Class
