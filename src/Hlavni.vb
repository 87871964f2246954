Imports System.Net
Imports System.IO
Imports System.Runtime.Remoting.Messaging

Partial Public Class Hlavni
    Inherits System.Windows.Forms.Form

    Private Sub nextMethod_Click(sender As Object, e As EventArgs) Handles nextMethod.Click
        CestaKInstalaci = txtPatch.Text
        If FullInstall = True Then
            ' InStr returns the match position, so any nonzero position counts as True. The OS
            ' checks run only for a full install, and the service-pack blocks apply only when SQL
            ' Server is absent and would have to be installed.
            If InStr(WindowsVersion, "Windows 8") Then
                DetailLog("Použitá architektura pro MSSQL Server", Architektura)
            ElseIf InStr(WindowsVersion, "Windows 7") Then
                DetailLog("Použitá architektura pro MSSQL Server", Architektura)
            ElseIf InStr(WindowsVersion, "Windows Vista") Then
                ' Only the exact text "Service Pack 1" blocks the install. Any other value passes,
                ' including an empty one.
                If ServicePack = "Service Pack 1" And MameSQL = False Then
                    DetailLog("Chyba u operačního systému", ChybovaHlaska_ServicePack2)
                    MsgBox(ChybovaHlaska_ServicePack2)
                    ' Stays on step 2 so the user can switch to the limited install.
                    DesignProgressStep(2)
                    Exit Sub
                Else
                    DetailLog("Použitá architektura pro MSSQL Server", Architektura)
                End If
            ElseIf InStr(WindowsVersion, "Windows XP") Then
                ' XP must have exactly "Service Pack 3" unless SQL Server is already present. XP
                ' always gets the x86 package, whatever Architektura held before.
                If ServicePack <> "Service Pack 3" And MameSQL = False Then
                    DetailLog("Chyba u operačního systému", ChybovaHlaska_ServicePack3)
                    MsgBox(ChybovaHlaska_ServicePack3)
                    DesignProgressStep(2)
                    Exit Sub
                Else
                    Architektura = 86
                    DetailLog("Použitá architektura pro MSSQL Server", Architektura)
                End If
            ElseIf InStr(WindowsVersion, "Windows Server 2008 R2") Then
                DetailLog("Použitá architektura pro MSSQL Server", Architektura)
            ElseIf InStr(WindowsVersion, "Windows Server 2008") Then
                If ServicePack = "Service Pack 1" And MameSQL = False Then
                    DetailLog("Chyba u operačního systému", ChybovaHlaska_ServicePack2)
                    MsgBox(ChybovaHlaska_ServicePack2)
                    DesignProgressStep(2)
                    Exit Sub
                Else
                    DetailLog("Použitá architektura pro MSSQL Server", Architektura)
                End If
            ElseIf InStr(WindowsVersion, "Windows Server 2012") Then
                DetailLog("Použitá architektura pro MSSQL Server", Architektura)
            ElseIf InStr(WindowsVersion, "Windows Server 2003") Then
                If ServicePack = "Service Pack 1" And MameSQL = False Then
                    DetailLog("Chyba u operačního systému", ChybovaHlaska_ServicePack2)
                    MsgBox(ChybovaHlaska_ServicePack2)
                    DesignProgressStep(2)
                    Exit Sub
                Else
                    DetailLog("Použitá architektura pro MSSQL Server", Architektura)
                End If
            Else
                ' An unknown OS is only logged and does not stop the install.
                DetailLog("Neznámá verze operačního systému", WindowsVersion)
            End If
        End If
        ' 32 is normalised to 86, so only 86 selects the x86 link. Any other value, including 0,
        ' selects the x64 link.
        If Architektura = 32 Then
            Architektura = 86
        End If
        If Architektura = 86 Then
            AktivniLinkMSSQL = LinkMSSQL86
        Else
            AktivniLinkMSSQL = LinkMSSQL64
        End If

        ' The full install shows one more check row (SQL Server), so the group is taller.
        If FullInstall = True Then
            grpCheck.Size = New System.Drawing.Size(510, 135)
            DetailLogOnlyText("Zvolená Kompletní instalace")
        Else
            grpCheck.Size = New System.Drawing.Size(510, 104)
            DetailLogOnlyText("Zvolená Omezená instalace")
        End If

        If MameIE = True Then
            imgOKIE.Visible = True
        Else
            imgCancelIE.Visible = True
        End If
        If MamePDF = True Then
            imgOKPDF.Visible = True
        Else
            imgCancelPDF.Visible = True
        End If
        If MameSQL = True Then
            imgOKSQL.Visible = True
        Else
            imgCancelSQL.Visible = True
        End If
        DetailLog("Zvolená cesta pro instalaci", CestaKInstalaci)
        ' An existing target folder is removed recursively with all its contents. If that fails,
        ' for example because files are in use, the wizard stops before step 3.
        If Directory.Exists(CestaKInstalaci) Then
            DetailLogOnlyText("Tato složka již existuje")
            Try
                Directory.Delete(CestaKInstalaci, True)
                DetailLogOnlyText("Složka pro instalaci smazána")
            Catch ex As Exception
                DetailLog("Nepodařilo se mi smazat složku pro instalaci", ex.Message)
                MsgBox("Instalační program nemůže pokračovat. Ujistěte se, že máte zavřené všechny ostatní programy.", MsgBoxStyle.Critical)
                Exit Sub
            End Try

        End If
        ' The wizard moves on only if the connection dialog returns OK.
        If testconnect.ShowDialog() = DialogResult.OK Then
            DesignProgressStep(3)
        End If
    End Sub

    Private Sub backMethod_Click(sender As Object, e As EventArgs) Handles backMethod.Click
        DesignProgressStep(1)
    End Sub

    Private Sub nextWelcome_Click(sender As Object, e As EventArgs) Handles nextWelcome.Click
        DesignProgressStep(2)
    End Sub

    Private Sub backCheck_Click(sender As Object, e As EventArgs) Handles backCheck.Click
        DesignProgressStep(2)
    End Sub

    Private Sub nextCheck_Click(sender As Object, e As EventArgs) Handles nextCheck.Click
        ' The SQL download panels exist only for the full install.
        If FullInstall = True Then
            grpDownload.Size = New System.Drawing.Size(512, 310)
            pDownSQL.Visible = True
            pDownSQL2.Visible = True
        Else
            grpDownload.Size = New System.Drawing.Size(512, 240)
            pDownSQL.Visible = False
            pDownSQL2.Visible = False
        End If

        If MamePDF = True Then
            lblDownPDF.ForeColor = Color.YellowGreen

            lblSpeedPDF.Visible = False
            speedPDF.Visible = False
            ' Maximum 1 and Value 1 give a full bar for a component already present.
            prgDownPDF.Maximum = 1
            prgDownPDF.Value = 1

            lblStazenoPDF.Visible = True
            lblSizeTextPDF.Visible = False
            lblSizePDF.Visible = False
        Else
            lblDownPDF.ForeColor = Color.LightCoral
            lblSpeedPDF.Visible = True
            speedPDF.Visible = True
            prgDownPDF.Maximum = 1
            prgDownPDF.Value = 0

            lblStazenoPDF.Visible = False
            lblSizeTextPDF.Visible = True
            lblSizePDF.Visible = True
            ' Bytes are divided by 1,000,000 (decimal MB). For example, 52,428,800 bytes shows
            ' "52.43 MB". A failed size check returns 0 and shows "0 MB".
            lblSizePDF.Text = Math.Round(Convert.ToDouble(CheckSizeOnWeb(LinkPDF) / 1000000), 2) & " MB"
        End If
        If MameIE = True Then
            lblDownIE.ForeColor = Color.YellowGreen

            lblSpeedIE.Visible = False
            speedIE.Visible = False
            prgDownIE.Maximum = 1
            prgDownIE.Value = 1

            lblStazenoIE.Visible = True
            lblSizeTextIE.Visible = False
            lblSizeIE.Visible = False
        Else
            lblDownIE.ForeColor = Color.LightCoral
            lblSpeedIE.Visible = True
            speedIE.Visible = True
            prgDownIE.Maximum = 1
            prgDownIE.Value = 0

            lblStazenoIE.Visible = False
            lblSizeTextIE.Visible = True
            lblSizeIE.Visible = True
            lblSizeIE.Text = Math.Round(Convert.ToDouble(CheckSizeOnWeb(LinkInternetExplorer) / 1000000), 2) & " MB"
        End If
        If MameSQL = True Then
            lblDownSQL.ForeColor = Color.YellowGreen

            lblSpeedSQL.Visible = False
            speedSQL.Visible = False
            prgDownSQL.Maximum = 1
            prgDownSQL.Value = 1

            lblStazenoSQL.Visible = True
            lblSizeTextSQL.Visible = False
            lblSizeSQL.Visible = False
        Else
            lblDownSQL.ForeColor = Color.LightCoral
            lblSpeedSQL.Visible = True
            speedSQL.Visible = True
            prgDownSQL.Maximum = 1
            prgDownSQL.Value = 0

            lblStazenoSQL.Visible = False
            lblSizeTextSQL.Visible = True
            lblSizeSQL.Visible = True
            lblSizeSQL.Text = Math.Round(Convert.ToDouble(CheckSizeOnWeb(AktivniLinkMSSQL) / 1000000), 2) & " MB"
        End If

        ' The application itself is always downloaded, so its row always starts as pending.
        lblDownProgram.ForeColor = Color.LightCoral
        lblSpeedProgram.Visible = True
        speedProgram.Visible = True
        prgDownProgram.Maximum = 1
        prgDownProgram.Value = 0

        lblStazenoProgram.Visible = False
        lblSizeTextProgram.Visible = True
        lblSizeProgram.Visible = True
        If FullInstall = True Then
            lblSizeProgram.Text = Math.Round(Convert.ToDouble(CheckSizeOnWeb(LinkProgram_Full) / 1000000), 2) & " MB"
        Else
            lblSizeProgram.Text = Math.Round(Convert.ToDouble(CheckSizeOnWeb(LinkProgram_Omez) / 1000000), 2) & " MB"
        End If
        DesignProgressStep(4)
    End Sub
    ''' <summary>
    ''' Returns the Content-Length in bytes from a request to the link. On any error it logs the
    ''' error and returns 0, the default for Integer. Lengths above Integer.MaxValue (about 2.1 GB)
    ''' make CInt throw, and that also ends in 0.
    ''' </summary>
    Private Function CheckSizeOnWeb(linkAdress As String) As Integer
        Try
            Dim request As WebRequest = WebRequest.Create(linkAdress)
            ' With a proxy, the proxy gets the stored name and password. Without one, the current
            ' Windows user's credentials are sent to the target server.
            If MameProxy = True Then
                Dim myProxy As New System.Net.WebProxy(ProxyServer)
                request.Proxy = myProxy
                Dim myCredentials As New System.Net.NetworkCredential(ProxyJmeno, ProxyPass)
                request.Proxy.Credentials = myCredentials
            Else
                request.Credentials = CredentialCache.DefaultCredentials
            End If
            ' The cast to HttpWebResponse holds only for http or https links. Other schemes throw
            ' and end in the catch.
            Dim Response As HttpWebResponse = request.GetResponse
            ' Delka is a shared field and keeps only the length from the most recent call.
            Delka = Response.ContentLength
            Response.Close()
            Return CInt(Delka)
        Catch ex As Exception
            DetailLog("Chyba! Nepodařilo se mi zkontrolovat velikost souboru na webu. Link: '" & linkAdress & "'. Chyba", ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Steps used in this form are 1 welcome, 2 install method, 3 check, and 4 download.
    ''' </summary>
    Private Sub backDownload_Click(sender As Object, e As EventArgs) Handles backDownload.Click
        DesignProgressStep(3)
    End Sub
End Class
