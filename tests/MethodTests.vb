''' <summary>
''' Covers step two, the install method. There, NEXT deletes an existing target folder, applies the
''' operating system rules for a full install, picks the SQL Server link by architecture and runs
''' the testconnect dialog before step three shows. Modal windows raised by these steps are answered
''' through Odpovez, which must be armed before the click that opens them, because the click does
''' not return while such a window is up. Operating system facts are set on the form directly, so
''' the rules are tested whatever the machine is.
''' </summary>
Public Class MethodTests

    <Fact>
    Public Sub NextRemovesOldFolderPassesConnectionTestAndShowsIcons()
        Dim f = Spust(1)
        ' A file inside the folder shows that NEXT removes the target even when it is not empty.
        Dim slozka = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "InstallEviZak-old")).FullName
        File.WriteAllText(Path.Combine(slozka, "stary.txt"), "")
        Try
            f.nextWelcome.PerformClick()
            f.txtPatch.Text = slozka
            f.nextMethod.PerformClick()
            Assert.True(f.panelCheck.Visible)
            Assert.False(Directory.Exists(slozka))
            ' A full install shows the 135-pixel check group, while the limited install in the
            ' next test shows 104.
            Assert.Equal(New Size(510, 135), f.grpCheck.Size)
            ' Only Internet Explorer is registered, hence one OK icon and two cancel icons.
            Assert.True(f.imgOKIE.Visible)
            Assert.False(f.imgCancelIE.Visible)
            Assert.True(f.imgCancelPDF.Visible)
            Assert.True(f.imgCancelSQL.Visible)
        Finally
            Zavri(f)
        End Try
    End Sub

    <Fact>
    Public Sub LimitedInstallSkipsOsRulesAndShowsShorterCheck()
        Dim f = Spust()
        Try
            ' XP at Service Pack 2 would stop a full install, but the limited install goes
            ' straight to step three.
            f.WindowsVersion = "Microsoft Windows XP Professional"
            f.ServicePack = "Service Pack 2"
            DoKroku3(f, False)
            Assert.True(f.panelCheck.Visible)
            Assert.Equal(New Size(510, 104), f.grpCheck.Size)
        Finally
            Zavri(f)
        End Try
    End Sub

    <Fact>
    Public Sub ServicePackRulesKeepFullInstallOnStepTwo()
        Dim f = Spust()
        Try
            ' Each case pairs a Windows name and service pack with the message the log must hold:
            ' XP below Service Pack 3 wants 3, while Vista with none and Server 2008 or 2003 at
            ' Service Pack 1 want 2.
            For Each pripad In {({"Microsoft Windows XP Professional", "Service Pack 2"}, f.ChybovaHlaska_ServicePack3),
                                ({"Microsoft Windows Vista Business", ""}, f.ChybovaHlaska_ServicePack2),
                                ({"Microsoft Windows Server 2008 Standard", "Service Pack 1"}, f.ChybovaHlaska_ServicePack2),
                                ({"Microsoft Windows Server 2003 Standard", "Service Pack 1"}, f.ChybovaHlaska_ServicePack2)}
                f.WindowsVersion = pripad.Item1(0)
                f.ServicePack = pripad.Item1(1)
                ' Odpovez handles one window and then disposes its timer, so it is armed anew for
                ' each case's error message.
                Odpovez(Sub(okno) okno.DialogResult = DialogResult.OK)
                ' Only the log written after this length is searched, so a message from an earlier
                ' case cannot satisfy a later one.
                Dim delka = File.ReadAllText(LogFile).Length
                DoKroku3(f, True)
                Assert.True(f.panelMethod.Visible)
                Assert.Contains("Chyba u operačního systému: " & pripad.Item2, File.ReadAllText(LogFile).Substring(delka))
            Next
        Finally
            Zavri(f)
        End Try
    End Sub

    <Fact>
    Public Sub XpWithSqlPresentPassesOnX86AndUnknownOsIsOnlyLogged()
        Dim f = Spust()
        Try
            f.WindowsVersion = "Microsoft Windows XP Professional"
            f.ServicePack = "Service Pack 2"
            ' With SQL Server reported present, XP at Service Pack 2 passes a full install, and on
            ' 64 bits the x86 link is still chosen.
            f.MameSQL = True
            f.Architektura = 64
            DoKroku3(f, True)
            Assert.True(f.panelCheck.Visible)
            Assert.Equal(f.LinkMSSQL86, f.AktivniLinkMSSQL)

            f.backCheck.PerformClick()
            ' An unknown system name is only logged, so the wizard goes on, and 64 bits now
            ' selects the x64 link.
            f.WindowsVersion = "Neznámý systém"
            f.Architektura = 64
            f.nextMethod.PerformClick()
            Assert.True(f.panelCheck.Visible)
            Assert.Equal(f.LinkMSSQL64, f.AktivniLinkMSSQL)
            Assert.Contains("Neznámá verze operačního systému: Neznámý systém", File.ReadAllText(LogFile))

            f.backCheck.PerformClick()
            f.Architektura = 32
            f.nextMethod.PerformClick()
            Assert.Equal(f.LinkMSSQL86, f.AktivniLinkMSSQL)
        Finally
            Zavri(f)
        End Try
    End Sub

    <Fact>
    Public Sub ConnectionFailureShowsNoConnectThenCancelOrRetry()
        Dim f = Spust()
        Dim dobry = f.LinkProgram_Omez
        Try
            ' The broken link makes the connection test fail, so the dialog shows NoConnect.
            f.LinkProgram_Omez = dobry & ".chybi"
            Dim hlaseni As String = Nothing
            ' The open dialog's status is read and then btnZrusit is pressed, which must leave the
            ' wizard on step two.
            Odpovez(Sub(okno)
                        hlaseni = CType(okno, testconnect).lblStav.Text
                        CType(okno, testconnect).btnZrusit.PerformClick()
                    End Sub)
            DoKroku3(f, False)
            Assert.Equal(f.NoConnect, hlaseni)
            Assert.True(f.panelMethod.Visible)

            ' The link is restored before btnTest is pressed, so the retry in the same dialog
            ' passes and its OK result lets step three show.
            Odpovez(Sub(okno)
                        f.LinkProgram_Omez = dobry
                        CType(okno, testconnect).btnTest.PerformClick()
                    End Sub)
            f.nextMethod.PerformClick()
            Assert.True(f.panelCheck.Visible)
        Finally
            Zavri(f)
        End Try
    End Sub

    <Fact>
    Public Sub ProxyBoxKeepsDialogOpenForProxyDetails()
        Dim f = Spust()
        Try
            ' With chkProxy set, testconnect does not test when it becomes visible, so the dialog
            ' is expected open with an empty status until the user fills it in.
            f.chkProxy.Checked = True
            Dim otevreny As Boolean
            Odpovez(Sub(okno)
                        Dim dialog = CType(okno, testconnect)
                        otevreny = dialog.Visible And dialog.lblStav.Text = ""
                        dialog.txtServer.Text = "http://proxy.local:3128"
                        dialog.txtJmeno.Text = "jmeno"
                        dialog.txtHeslo.Text = "heslo"
                        ' btnTest copies the three boxes into the proxy fields of Hlavni before it
                        ' tests.
                        dialog.btnTest.PerformClick()
                    End Sub)
            DoKroku3(f, False)
            Assert.True(otevreny)
            Assert.Equal("http://proxy.local:3128", f.ProxyServer)
            Assert.Equal("jmeno", f.ProxyJmeno)
            Assert.Equal("heslo", f.ProxyPass)
            ' Requests to this machine bypass a proxy, so the local server answers and the wizard goes on.
            Assert.True(f.panelCheck.Visible)
        Finally
            Zavri(f)
        End Try
    End Sub
End Class
