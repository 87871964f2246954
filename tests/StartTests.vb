''' <summary>
''' Checks the wizard right after it opens: the borderless layout, the Czech welcome step and
''' component detection from the registry keys Spust creates. It also checks the operating system
''' and architecture facts and the links read from the application settings, and that detection is
''' logged.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartOpensWelcomeWithDetectionAndLinks()
        Dim f = Spust(1)
        Try
            Assert.Equal(New Size(754, 524), f.ClientSize)
            Assert.Equal(225, f.panelLeft.Width)
            Assert.Equal(FormBorderStyle.None, f.FormBorderStyle)
            Assert.True(f.panelWelcome.Visible)
            Assert.Equal(New Point(225, 112), f.panelWelcome.Location)
            Assert.True(f.WelcomeMessageCZ.Visible)
            Assert.False(f.WelcomeMessageEN.Visible)
            Assert.Equal("VÍTEJTE", f.lblMenuProgress.Text)
            Assert.True(f.MameIE)
            Assert.False(f.MamePDF)
            Assert.Contains(f.Architektura, {32, 64})
            Assert.Equal(New Devices.ComputerInfo().OSFullName, f.WindowsVersion)
            Assert.Equal(System.Configuration.ConfigurationManager.AppSettings("LinkProgram_Full"), f.LinkProgram_Full)
            ' The links are expected on a server at the local address 127.0.0.1.
            Assert.StartsWith("http://127.0.0.1:", f.LinkPDF)
            Assert.Contains("Internet Explorer nainstalován: True", File.ReadAllText(LogFile))
        Finally
            Zavri(f)
        End Try
    End Sub

    <Fact>
    Public Sub DetailLogRecordsWhatEachStepFoundAndChose()
        ' The log length before the run is noted, or 0 when the file does not exist yet, so only
        ' lines from this test are searched.
        Dim delka = If(File.Exists(LogFile), File.ReadAllText(LogFile).Length, 0)
        Dim f = Spust()
        Try
            Dim slozka = DoKroku3(f, False)
            Dim log = File.ReadAllText(LogFile).Substring(delka)
            Assert.Contains("Adobe PDF Reader nainstalován: False", log)
            Assert.Contains("Operační systém: " & f.WindowsVersion, log)
            Assert.Contains("Zvolená Omezená instalace", log)
            Assert.Contains("Zvolená cesta pro instalaci: " & slozka, log)
            Assert.Contains("Připojení k serveru je v pořádku", log)
        Finally
            Zavri(f)
        End Try
    End Sub
End Class
