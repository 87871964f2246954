Imports System.Net
Imports System.IO

Partial Public Class Hlavni
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles "next" on the install-method step. For a full install it checks the OS and service
    ''' pack, then picks the SQL Server package by architecture and shows the component icons found
    ''' at load. It empties the target folder and moves to step 3 only when the connection dialog
    ''' returns OK. Each early Exit Sub leaves the wizard on step 2.
    ''' </summary>
    Private Sub nextMethod_Click(sender As Object, e As EventArgs) Handles nextMethod.Click
        ' The path is read here once. Extraction, the final control and the finish button all use
        ' this value, so changing the text box later has no effect until "next" is clicked again.
        CestaKInstalaci = txtPatch.Text
        If FullInstall = True Then
            ' InStr returns the match position, so any nonzero position counts as True. The OS
            ' checks run only for a full install, and the service-pack blocks apply only when SQL
            ' Server is absent and would have to be installed.
            If InStr(WindowsVersion, "Windows 8") Then
                ' Windows 8 and 7 need no service-pack check. Architektura keeps the 64 or 32 set
                ' by Hlavni_Load.
                DetailLog("Použitá architektura pro MSSQL Server", Architektura)
            ElseIf InStr(WindowsVersion, "Windows 7") Then
                DetailLog("Použitá architektura pro MSSQL Server", Architektura)
            ElseIf InStr(WindowsVersion, "Windows Vista") Then
                ' Anything but "Service Pack 2" blocks the install, an empty value (no service pack) too.
                If ServicePack <> "Service Pack 2" And MameSQL = False Then
                    ' Example: Vista reporting "Service Pack 1" with no SQL Server key is blocked
                    ' here. The same Vista with SQL Server already present passes and only logs
                    ' the architecture.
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
                ' R2 must be tested before plain 2008, because "Windows Server 2008" is also a
                ' substring of R2 names. Swapping the branches would put R2 systems under the
                ' Service Pack 2 check.
                DetailLog("Použitá architektura pro MSSQL Server", Architektura)
            ElseIf InStr(WindowsVersion, "Windows Server 2008") Then
                ' Same rule as Vista: Service Pack 2 exactly, unless SQL Server is already
                ' installed.
                If ServicePack <> "Service Pack 2" And MameSQL = False Then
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
                ' Server 2003 follows the same Service Pack 2 rule.
                If ServicePack <> "Service Pack 2" And MameSQL = False Then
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
        ' Example: on a 32-bit OS Hlavni_Load sets 32, this becomes 86 and the x86 link is chosen.
        ' On a 64-bit OS 64 stays and the x64 link is chosen. The normalised value persists, so a
        ' second click gives the same result.
        If Architektura = 86 Then
            ' AktivniLinkMSSQL is read later by nextCheck_Click for the size label and by
            ' nextDownload_Click for the download itself.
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

        ' The flags come from the registry checks in ZjistiKomponenty, run when the form loads.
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
                ' The True argument deletes subfolders and files too. Starting from an empty or
                ' absent folder lets ZipFile.ExtractToDirectory in nextDownload_Click write the
                ' program without hitting existing files.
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
            ' With any other dialog result the wizard stays on step 2, although an existing folder
            ' has already been removed by then.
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
        ' Going back lands on the method step, so nextMethod_Click runs all its checks again on
        ' the next click.
        DesignProgressStep(2)
    End Sub

    ''' <summary>
    ''' Prepares step 4. Each component row shows either "already present" (green, full bar) or "to
    ''' download" (coral, empty bar, size fetched from the web). Every missing component costs one
    ''' synchronous CheckSizeOnWeb request on the UI thread, so the form waits for each server
    ''' answer before step 4 appears.
    ''' </summary>
    Private Sub nextCheck_Click(sender As Object, e As EventArgs) Handles nextCheck.Click
        ' The SQL download panels exist only for the full install.
        If FullInstall = True Then
            ' The taller size leaves room for the two SQL Server download panels.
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
            ' Maximum 1 only draws an empty bar here. Stahni resets Maximum to the real byte count
            ' when the download starts.
            prgDownPDF.Maximum = 1
            prgDownPDF.Value = 0

            lblStazenoPDF.Visible = False
            lblSizeTextPDF.Visible = True
            lblSizePDF.Visible = True
            ' Bytes are divided by 1,000,000 (decimal MB). For example, 52,428,800 bytes shows
            ' "52.43 MB". A failed size check returns 0 and shows "0 MB".
            lblSizePDF.Text = Math.Round(CheckSizeOnWeb(LinkPDF) / 1000000, 2) & " MB"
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
            lblSizeIE.Text = Math.Round(CheckSizeOnWeb(LinkInternetExplorer) / 1000000, 2) & " MB"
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
            ' The SQL link was chosen by architecture in nextMethod_Click, which always runs
            ' before this step is reachable.
            lblSizeSQL.Text = Math.Round(CheckSizeOnWeb(AktivniLinkMSSQL) / 1000000, 2) & " MB"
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
        ' The program package differs by install type, and the same choice is repeated in
        ' nextDownload_Click.
        If FullInstall = True Then
            lblSizeProgram.Text = Math.Round(CheckSizeOnWeb(LinkProgram_Full) / 1000000, 2) & " MB"
        Else
            lblSizeProgram.Text = Math.Round(CheckSizeOnWeb(LinkProgram_Omez) / 1000000, 2) & " MB"
        End If
        DesignProgressStep(4)
    End Sub
    ''' <summary>
    ''' Returns the Content-Length in bytes from a request to the link. On any error it logs the
    ''' error and returns 0, the default for Integer. Lengths above Integer.MaxValue (about 2.1 GB)
    ''' make CInt throw, and that also ends in 0.
    ''' </summary>
    Friend Function CheckSizeOnWeb(linkAdress As String) As Integer
        ' WebRequest.Create throws for a malformed or Nothing link, and that also ends in the
        ' catch with 0.
        Try
            ' If the server sends no Content-Length, HttpWebResponse.ContentLength is -1, and this
            ' function then returns -1 rather than 0.
            Dim request As WebRequest = WebRequest.Create(linkAdress)
            ' With a proxy, the proxy gets the stored name and password. Without one, the current
            ' Windows user's credentials are sent to the target server.
            If MameProxy = True Then
                request.Proxy = New WebProxy(ProxyServer)
                request.Proxy.Credentials = New NetworkCredential(ProxyJmeno, ProxyPass)
            Else
                request.Credentials = CredentialCache.DefaultCredentials
            End If
            ' The cast to HttpWebResponse holds only for http or https links. Other schemes throw
            ' and end in the catch.
            Dim Response As HttpWebResponse = request.GetResponse
            ' Delka is a field of the form and keeps only the length from the most recent call.
            Delka = Response.ContentLength
            ' Closing releases the HTTP connection. Unclosed responses keep one of the few
            ' connections allowed per host, and later requests to the same host, such as the
            ' downloads, would have to wait for them.
            Response.Close()
            Return CInt(Delka)
        Catch ex As Exception
            DetailLog("Chyba! Nepodařilo se mi zkontrolovat velikost souboru na webu. Link: '" & linkAdress & "'. Chyba", ex.Message)
        End Try
    End Function


    Private Sub backDownload_Click(sender As Object, e As EventArgs) Handles backDownload.Click
        ' Goes back from the download step to the check step without changing any flags.
        DesignProgressStep(3)
    End Sub

    ''' <summary>
    ''' The order of steps matters. The log writer must exist before the first DetailLog, the
    ''' component flags and links must be set before any step uses them, and NastavJazyk must fill
    ''' the step names before DesignProgressStep(1) reads them.
    ''' </summary>
    Private Sub Hlavni_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The step list (225) beside the content (529); the designer lays the step panels out side by side.
        Me.ClientSize = New System.Drawing.Size(754, 524)
        ' FileMode.Append keeps the lines of earlier runs in the same file. FileShare.ReadWrite
        ' lets another process open the log while the installer writes it.
        objWriter = New StreamWriter(New FileStream(Path.Combine(Path.GetTempPath(), "InstallEviZak.log"), FileMode.Append, FileAccess.Write, FileShare.ReadWrite))
        ' AutoFlush writes every line to disk at once, so the log is complete up to the last step
        ' even if the installer ends abruptly.
        objWriter.AutoFlush = True
        DetailLog("Spuštění instalace", Now)
        WindowsVersion = My.Computer.Info.OSFullName
        ServicePack = Environment.OSVersion.ServicePack
        ' Only 64 or 32 is stored here. nextMethod_Click later turns 32 into 86 or forces 86 on
        ' XP.
        Architektura = If(Environment.Is64BitOperatingSystem, 64, 32)
        DetailLog("Operační systém", WindowsVersion & " " & ServicePack & " (" & Architektura & " bit)")
        ' The flags set here decide whether the service-pack checks in nextMethod_Click apply and
        ' which rows nextCheck_Click shows as present.
        ZjistiKomponenty()
        ' A key missing from the config file reads as Nothing. nextDownload_Click treats a Nothing
        ' link as nothing to download, so that component is skipped rather than reported.
        Dim nastaveni = System.Configuration.ConfigurationManager.AppSettings
        LinkPDF = nastaveni("LinkPDF")
        LinkInternetExplorer = nastaveni("LinkInternetExplorer")
        LinkMSSQL86 = nastaveni("LinkMSSQL86")
        LinkMSSQL64 = nastaveni("LinkMSSQL64")
        LinkProgram_Full = nastaveni("LinkProgram_Full")
        LinkProgram_Omez = nastaveni("LinkProgram_Omez")
        JmenoProgramu = nastaveni("JmenoProgramu")
        NastavJazyk("CZ")
        DesignProgressStep(1)
    End Sub

    ''' <summary>
    ''' Looks for each component where its setup registers it, at the start and again in the final control.
    ''' </summary>
    Private Sub ZjistiKomponenty()
        ' Only the existence of each key is tested, so any installed version counts as present.
        MamePDF = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Adobe\Acrobat Reader") IsNot Nothing
        MameIE = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Internet Explorer") IsNot Nothing
        MameSQL = My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Microsoft SQL Server") IsNot Nothing
        DetailLog("Adobe PDF Reader nainstalován", MamePDF)
        DetailLog("Internet Explorer nainstalován", MameIE)
        DetailLog("Microsoft SQL Server nainstalován", MameSQL)
    End Sub

    ''' <summary>
    ''' Convert.ToString turns Nothing into an empty string and Booleans into "True" or "False". For
    ''' example, DetailLog("Jazyk", "EN") writes "Jazyk: EN" after the timestamp.
    ''' </summary>
    Public Sub DetailLog(text As String, hodnota As Object)
        DetailLogOnlyText(text & ": " & Convert.ToString(hodnota))
    End Sub

    Public Sub DetailLogOnlyText(text As String)
        ' The timestamp is 24-hour, followed by two spaces. objWriter is opened in Hlavni_Load, so
        ' no logging may happen before it.
        objWriter.WriteLine(Now.ToString("yyyy-MM-dd HH:mm:ss") & "  " & text)
    End Sub

    ''' <summary>
    ''' Steps: 1 welcome, 2 install method, 3 check, 4 download, 5 install, 6 final control.
    ''' </summary>
    Private Sub DesignProgressStep(krok As Integer)
        ' The three arrays are parallel by index, so step krok uses index krok - 1. Example: krok
        ' = 3 shows panelCheck, colours pnlReq SteelBlue and titles the menu with Potrebne. A krok
        ' outside 1 to 6 hides every panel and then fails on nazvy(krok - 1).
        Dim panely() As Panel = {panelWelcome, panelMethod, panelCheck, panelDownload, panelInstall, panelFControl}
        Dim menu() As Panel = {pnlWelcome, pnlZpusob, pnlReq, pnlDownload, pnlInstall, pnlFinalControl}
        Dim nazvy() As String = {Vitejte, Zpusob, Potrebne, Downloading, Install, FControl}
        For i = 0 To 5
            ' Every panel is moved to the same spot, so whichever one is visible sits in the
            ' content area beside the step list.
            panely(i).Location = New System.Drawing.Point(225, 112)
            panely(i).Visible = (i = krok - 1)
            menu(i).BackColor = If(i = krok - 1, Color.SteelBlue, SystemColors.ControlDarkDark)
        Next
        ' The current step is remembered so NastavJazyk can redraw it with the new language.
        CisloProgresiku = krok
        lblMenuProgress.Text = nazvy(krok - 1)
    End Sub

    Private Function T(cesky As String, anglicky As String) As String
        ' Any value other than "EN" gives the Czech text.
        Return If(PouzivanyJazyk = "EN", anglicky, cesky)
    End Function

    ''' <summary>
    ''' Sets every text of the wizard and its messages in the language "CZ" or "EN".
    ''' </summary>
    Private Sub NastavJazyk(jazyk As String)
        ' This must be set before the T calls below, because T reads it. Otherwise every text
        ' would come out in the previous language.
        PouzivanyJazyk = jazyk
        DetailLog("Jazyk", jazyk)
        Vitejte = T("VÍTEJTE", "WELCOME")
        Zpusob = T("ZPŮSOB INSTALACE", "INSTALL METHOD")
        Potrebne = T("POŽADAVKY", "REQUIREMENT")
        Downloading = T("STAHOVÁNÍ", "DOWNLOADING")
        Install = T("INSTALACE", "INSTALLING")
        FControl = T("KONTROLA", "FINAL CONTROL")
        Finish = T("DOKONČENÍ", "FINISH")
        Dalsi = T("DALŠÍ", "NEXT")
        Predchozi = T("ZPĚT", "BACK")
        Stazeno = T("Staženo", "Downloaded")
        ChybaPriStahovani = T("Při stahování došlo k chybě. Zkontrolujte připojení a zkuste to znovu.", "An error occurred while downloading. Check the connection and try again.")
        Instaluji = T("Instaluji...", "Installing...")
        CekamInstall = T("Čekám na instalaci", "Waiting for install")
        DokoncenInstall = T("Instalace dokončena", "Install finished")
        NoConnect = T("Nepodařilo se připojit k serveru. Zkontrolujte připojení nebo nastavení proxy serveru.", "Could not connect to the server. Check the connection or the proxy settings.")
        UkoncitText = T("Opravdu chcete ukončit instalaci?", "Do you really want to quit the installation?")
        ' These messages are stored in fields and read later by nextMethod_Click, so the message
        ' shown follows the language chosen last.
        ChybovaHlaska_ServicePack2 = T("Kompletní instalace vyžaduje Service Pack 2. Nainstalujte jej, nebo zvolte omezenou instalaci.", "The full install needs Service Pack 2. Install it, or choose the limited install.")
        ChybovaHlaska_ServicePack3 = T("Kompletní instalace vyžaduje Service Pack 3. Nainstalujte jej, nebo zvolte omezenou instalaci.", "The full install needs Service Pack 3. Install it, or choose the limited install.")
        lblVitejte.Text = Vitejte
        lblZpusobInstalace.Text = Zpusob
        lblPotrebne.Text = Potrebne
        lblStahovani.Text = Downloading
        lblInstalace.Text = Install
        lblFinalControl.Text = FControl
        lblFinish.Text = Finish
        WelcomeMessageEN.Visible = (jazyk = "EN")
        ' Exactly one of the two welcome texts is visible.
        WelcomeMessageCZ.Visible = Not WelcomeMessageEN.Visible
        For Each tlacitko In {nextWelcome, nextMethod, nextCheck}
            tlacitko.Text = Dalsi
        Next
        For Each tlacitko In {backMethod, backCheck, backDownload}
            tlacitko.Text = Predchozi
        Next
        grpMethod.Text = Zpusob
        radFull.Text = T("KOMPLETNÍ INSTALACE", "FULL INSTALL")
        lblMethod1_1.Text = T("Včetně datových souborů.", "With the data files.")
        lblMethod1_2.Text = T("Použití: Na lokálním počítači nebo serveru.", "Use: on a local computer or a server.")
        radOmez.Text = T("OMEZENÁ INSTALACE", "LIMITED INSTALL")
        lblMethod2_1.Text = T("Bez datových souborů.", "Without the data files.")
        lblMethod2_2.Text = T("Použití: Na stanici sítě.", "Use: on a network workstation.")
        chkProxy.Text = T("Pro stahování použít proxy server", "Use a proxy server for downloading")
        lblCesta.Text = T("Cesta:", "Path:")
        grpCheck.Text = T("KONTROLA SOUČÁSTÍ", "CHECK COMPONENTS")
        lblControlPDF.Text = T("Kontrola Adobe PDF Reader", "Check Adobe PDF Reader")
        lblControlIE.Text = T("Kontrola Internet Explorer", "Check Internet Explorer")
        lblControlSQL.Text = T("Kontrola Microsoft SQL Server", "Check Microsoft SQL Server")
        grpDownload.Text = Downloading
        For Each popisek In {lblSpeedPDF, lblSpeedIE, lblSpeedSQL, lblSpeedProgram}
            popisek.Text = T("Rychlost:", "Speed:")
        Next
        For Each popisek In {lblSizeTextPDF, lblSizeTextIE, lblSizeTextSQL, lblSizeTextProgram}
            popisek.Text = T("Velikost:", "Size:")
        Next
        For Each popisek In {lblStazenoPDF, lblStazenoIE, lblStazenoSQL, lblStazenoProgram}
            popisek.Text = Stazeno
        Next
        nextDownload.Text = T("KLIKNUTÍM STÁHNETE A NAINSTALUJETE SOFTWARE", "CLICK TO DOWNLOAD AND INSTALL THE SOFTWARE")
        grpInstall.Text = Install
        grpFControl.Text = FControl
        ' These copy the labels set a few lines above, so they must stay after those assignments.
        lblCheckPDF.Text = lblControlPDF.Text
        lblCheckIE.Text = lblControlIE.Text
        lblCheckSQL.Text = lblControlSQL.Text
        ' lblDownProgram.Text is not set in this method, so the program's name appears unchanged
        ' in both languages.
        lblCheckProgram.Text = T("Kontrola ", "Check ") & lblDownProgram.Text
        lblError.Text = T("Varování: některé součásti nejsou nainstalovány. Spusťte instalaci znovu.", "Warning: some components are not installed. Run the installation again.")
        chkFOtevrit.Text = T("Otevřít složku s programem", "Open the program folder")
        chkFPortex.Text = T("Spustit ", "Start ") & lblDownProgram.Text
        buttonFinish.Text = T("Dokončit", "Finish")
        testconnect.Text = T("Test připojení", "Connection test")
        testconnect.lblServer.Text = T("Proxy server:", "Proxy server:")
        testconnect.lblJmeno.Text = T("Jméno:", "Name:")
        testconnect.lblHeslo.Text = T("Heslo:", "Password:")
        testconnect.btnTest.Text = T("Znovu otestovat", "Test again")
        testconnect.btnZrusit.Text = T("Zrušit", "Cancel")
        ' At load CisloProgresiku is still 0, so Hlavni_Load shows step 1 itself. A later language
        ' switch redraws the current step so its menu title changes too.
        If CisloProgresiku > 0 Then
            DesignProgressStep(CisloProgresiku)
        End If
    End Sub

    Private Sub NastavEN_Click(sender As Object, e As EventArgs) Handles NastavEN.Click
        NastavJazyk("EN")
    End Sub

    Private Sub NastavCZ_Click(sender As Object, e As EventArgs) Handles NastavCZ.Click
        NastavJazyk("CZ")
    End Sub

    Private Sub Panel1_MouseDown(sender As Object, e As MouseEventArgs) Handles Panel1.MouseDown
        ' Stores the cursor's offset from the window's top-left corner, in screen coordinates.
        X = Control.MousePosition.X - Me.Left
        Y = Control.MousePosition.Y - Me.Top
    End Sub

    Private Sub Panel1_MouseMove(sender As Object, e As MouseEventArgs) Handles Panel1.MouseMove
        If e.Button = MouseButtons.Left Then
            ' Example: a window at (100, 100) grabbed at screen point (150, 120) gives X = 50 and
            ' Y = 20. Moving the cursor to (300, 200) then places the window at (250, 180), so the
            ' grab point stays under the cursor.
            Point = Control.MousePosition
            Point.Offset(-X, -Y)
            Me.Location = Point
        End If
    End Sub

    Private Sub minimize_Click(sender As Object, e As EventArgs) Handles minimize.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub vypnout_Click(sender As Object, e As EventArgs) Handles vypnout.Click
        ' The log line and Close happen only on Yes. No keeps the wizard where it was.
        If MsgBox(UkoncitText, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            DetailLogOnlyText("Instalace ukončena uživatelem")
            Me.Close()
        End If
    End Sub

    Private Sub radFull_CheckedChanged(sender As Object, e As EventArgs) Handles radFull.CheckedChanged, radOmez.CheckedChanged
        ' Both radio buttons share this handler and read radFull, so whichever event fires,
        ' FullInstall matches the current choice.
        FullInstall = radFull.Checked
    End Sub

    Private Sub chkProxy_CheckedChanged(sender As Object, e As EventArgs) Handles chkProxy.CheckedChanged
        ' Read by CheckSizeOnWeb and Stahni at each request, so a change applies to the next
        ' request.
        MameProxy = chkProxy.Checked
    End Sub

    Private Sub btnPatch_Click(sender As Object, e As EventArgs) Handles btnPatch.Click
        If PathDialog.ShowDialog() = DialogResult.OK Then
            ' Only a confirmed choice replaces the path, and nextMethod_Click copies it into
            ' CestaKInstalaci.
            txtPatch.Text = PathDialog.SelectedPath
        End If
    End Sub
    Private Sub nextDownload_Click(sender As Object, e As EventArgs) Handles nextDownload.Click
        ' Components that step 3 found missing (SQL Server only for the full install), then the program.
        Dim linky() As String = {If(MamePDF, Nothing, LinkPDF), If(MameIE, Nothing, LinkInternetExplorer), If(FullInstall And Not MameSQL, AktivniLinkMSSQL, Nothing), If(FullInstall, LinkProgram_Full, LinkProgram_Omez)}
        Dim pruhy() As ProgressBar = {prgDownPDF, prgDownIE, prgDownSQL, prgDownProgram}
        Dim rychlosti() As Label = {speedPDF, speedIE, speedSQL, speedProgram}
        Dim popisky() As Label = {lblSpeedPDF, lblSpeedIE, lblSpeedSQL, lblSpeedProgram}
        Dim stazeno() As Label = {lblStazenoPDF, lblStazenoIE, lblStazenoSQL, lblStazenoProgram}
        Dim soubory(3) As String
        For i = 0 To 3
            If linky(i) IsNot Nothing Then
                ' Downloads run one after another, and Stahni drives this row's bar and speed
                ' label while it reads.
                soubory(i) = Stahni(linky(i), pruhy(i), rychlosti(i))
                ' The first failed download stops everything on step 4. A retry downloads every
                ' item again, and Stahni overwrites files with the same name in the temp folder.
                If soubory(i) Is Nothing Then
                    MsgBox(ChybaPriStahovani, MsgBoxStyle.Critical)
                    Exit Sub
                End If
                popisky(i).Visible = False
                rychlosti(i).Visible = False
                stazeno(i).Visible = True
            End If
        Next
        ' Reached only when every slot was either skipped or downloaded.
        DesignProgressStep(5)
        Dim radky() As Panel = {pInstPDF, pInstIE, pInstSQL, pInstProgram}
        Dim radky2() As Panel = {pInstPDF2, pInstIE2, pInstSQL2, pInstProgram2}
        Dim stavy() As Label = {lblInstallPDF, lblInstallIE, lblInstallSQL, lblInstallProgram}
        ' Holds the silent-install switches for the first three items only. Index 3, the program,
        ' is a zip and needs none. The SQL Server switches ask for a quiet install of the database
        ' engine as instance SQLEXPRESS with the licence accepted.
        Dim parametry() As String = {"/sAll /rs", "/passive /norestart", "/QS /ACTION=Install /FEATURES=SQL /INSTANCENAME=SQLEXPRESS /IACCEPTSQLSERVERLICENSETERMS"}
        For i = 0 To 3
            ' Only items downloaded in this run get an install row.
            radky(i).Visible = soubory(i) IsNot Nothing
            radky2(i).Visible = radky(i).Visible
            stavy(i).Text = CekamInstall
        Next
        For i = 0 To 3
            If soubory(i) IsNot Nothing Then
                stavy(i).Text = Instaluji
                If i = 3 Then
                    ' The program package is unpacked, not run. The target folder was emptied in
                    ' nextMethod_Click, so extraction does not meet existing files.
                    System.IO.Compression.ZipFile.ExtractToDirectory(soubory(i), CestaKInstalaci)
                Else
                    Dim setup = Process.Start(soubory(i), parametry(i))
                    ' Polling with DoEvents keeps the window repainting while the installer runs,
                    ' and the 50 ms sleep keeps the loop from using a full CPU core. The exit code
                    ' is not read; success is judged afterwards by the final control.
                    Do Until setup.HasExited
                        Application.DoEvents()
                        Threading.Thread.Sleep(50)
                    Loop
                End If
                DetailLog("Nainstalováno", soubory(i))
                stavy(i).Text = DokoncenInstall
            End If
        Next
        DesignProgressStep(6)
        ' The registry is read again, so the flags now show what the installers actually left
        ' behind.
        ZjistiKomponenty()
        ' The program counts as installed when its executable, named by the JmenoProgramu setting,
        ' exists in the install folder.
        MameProgram = File.Exists(Path.Combine(CestaKInstalaci, JmenoProgramu))
        DetailLog("Program nainstalován", MameProgram)
        imgPDFok.Visible = MamePDF
        imgPDFcancel.Visible = Not MamePDF
        imgIEok.Visible = MameIE
        imgIEcancel.Visible = Not MameIE
        imgSQLok.Visible = MameSQL
        imgSQLcancel.Visible = Not MameSQL
        imgProgramOK.Visible = MameProgram
        imgProgramCancel.Visible = Not MameProgram
        ' The SQL Server row is checked only for the full install.
        grpFControl.Size = New System.Drawing.Size(510, If(FullInstall, 172, 135))
        ' Example: a limited install with PDF, IE and the program present but no SQL Server gives
        ' (False Or True) = True, so the warning stays hidden. The same state on a full install
        ' shows it.
        lblError.Visible = Not (MamePDF And MameIE And MameProgram And (MameSQL Or Not FullInstall))
    End Sub

    ''' <summary>
    ''' Downloads the link into the temp folder with progress and speed; returns the file, or Nothing on an error.
    ''' </summary>
    Private Function Stahni(link As String, pruh As ProgressBar, rychlost As Label) As String
        ' The file is named after the last segment of the link's path. For example, a path ending
        ' in /files/setup.zip saves setup.zip in the temp folder.
        Dim soubor = Path.Combine(Path.GetTempPath(), Path.GetFileName(New Uri(link).LocalPath))
        Try
            ' Without a proxy no credentials are set on this request, unlike in CheckSizeOnWeb.
            WReq = WebRequest.Create(link)
            If MameProxy = True Then
                WReq.Proxy = New WebProxy(ProxyServer)
                WReq.Proxy.Credentials = New NetworkCredential(ProxyJmeno, ProxyPass)
            End If
            WRes = WReq.GetResponse
            Delka = WRes.ContentLength
            ' The bar counts raw bytes. Example: for 10,485,760 bytes, after three full reads
            ' Value is 196,608, about 1.9 % of the bar. A missing length (-1) or one above
            ' Integer.MaxValue makes this line throw, and the download returns Nothing.
            pruh.Maximum = CInt(Delka)
            ' VB gives the upper bound, so the buffer holds 65,536 bytes.
            buffer = New Byte(65535) {}
            ' These fields are shared by all calls, so they are reset at the start of each
            ' download.
            pozice = 0
            last = 0
            lastUpdate = Now
            ' FileMode.Create overwrites an earlier file of the same name.
            StreamFile = New FileStream(soubor, FileMode.Create)
            Using odpoved = WRes.GetResponseStream()
                Do
                    Dim precteno = odpoved.Read(buffer, 0, buffer.Length)
                    ' Read returns 0 only at the end of the stream. A short read of fewer bytes
                    ' just continues the loop.
                    If precteno = 0 Then Exit Do
                    StreamFile.Write(buffer, 0, precteno)
                    pozice += precteno
                    pruh.Value = CInt(pozice)
                    If (Now - lastUpdate).TotalSeconds >= 0.5 Then
                        ' Example: 1,048,576 bytes in 0.5 s gives 1,048,576 / 1024 / 0.5 = 2048,
                        ' shown as "2048 kb/s".
                        rychlost.Text = Math.Round((pozice - last) / 1024 / (Now - lastUpdate).TotalSeconds) & " kb/s"
                        last = pozice
                        lastUpdate = Now
                    End If
                    ' The loop runs on the UI thread, and DoEvents lets the bar and the speed
                    ' label repaint between reads.
                    Application.DoEvents()
                Loop
            End Using
            ' The file must be closed before it is returned, so the installer or ZipFile can open
            ' it.
            StreamFile.Close()
            WRes.Close()
            DetailLog("Staženo", link & " -> " & soubor)
            Return soubor
        Catch ex As Exception
            ' Closes a partly written file. It stays in the temp folder, and the caller gets
            ' Nothing.
            If StreamFile IsNot Nothing Then StreamFile.Close()
            DetailLog("Chyba při stahování '" & link & "'", ex.Message)
            Return Nothing
        End Try
    End Function

    Private Sub buttonFinish_Click(sender As Object, e As EventArgs) Handles buttonFinish.Click
        If chkFOtevrit.Checked Then
            Try
                ' Process.Start on a folder path opens it in the shell. A failure is only logged,
                ' and the wizard still finishes.
                Process.Start(CestaKInstalaci)
            Catch ex As Exception
                DetailLog("Nepodařilo se otevřít složku s programem", ex.Message)
            End Try
        End If
        If chkFPortex.Checked Then
            ' The program is started from the same folder and file name that the final control
            ' checked.
            Process.Start(Path.Combine(CestaKInstalaci, JmenoProgramu))
        End If
        DetailLogOnlyText("Instalace dokončena")
        ' Closing the form ends the wizard. The log line is written before it.
        Me.Close()
    End Sub
End Class
