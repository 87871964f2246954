''' <summary>
''' Checks that the flags relabel the wizard, including the connection dialog and the message
''' strings on Hlavni, and that switching back restores Czech on each step visited.
''' </summary>
Public Class LanguageTests

    <Fact>
    Public Sub FlagsSwitchEveryTextToEnglishAndBack()
        Dim f = Spust()
        Try
            ' The flags have no PerformClick, so Klikni raises OnClick by reflection.
            Klikni(f.NastavEN)
            Assert.Equal("WELCOME", f.lblMenuProgress.Text)
            Assert.Equal("WELCOME", f.lblVitejte.Text)
            Assert.Equal("INSTALL METHOD", f.lblZpusobInstalace.Text)
            Assert.True(f.WelcomeMessageEN.Visible)
            Assert.False(f.WelcomeMessageCZ.Visible)
            Assert.Equal("NEXT", f.nextWelcome.Text)

            f.nextWelcome.PerformClick()
            Assert.Equal("INSTALL METHOD", f.lblMenuProgress.Text)
            Assert.Equal("FULL INSTALL", f.radFull.Text)
            Assert.Equal("BACK", f.backMethod.Text)
            Assert.Equal("CHECK COMPONENTS", f.grpCheck.Text)
            ' The dialog is read through the default instance in My.MyProject.Forms, so its text
            ' has to change even though this test never shows it.
            Assert.Equal("Test again", Global.InstallEviZak.My.MyProject.Forms.testconnect.btnTest.Text)
            Assert.StartsWith("The full install needs Service Pack 3", f.ChybovaHlaska_ServicePack3)
            Assert.StartsWith("Could not connect", f.NoConnect)

            Klikni(f.NastavCZ)
            Assert.Equal("ZPŮSOB INSTALACE", f.lblMenuProgress.Text)
            Assert.Equal("KOMPLETNÍ INSTALACE", f.radFull.Text)
            ' Going back after the switch shows that the welcome step also follows the newest
            ' language.
            f.backMethod.PerformClick()
            Assert.True(f.WelcomeMessageCZ.Visible)
            Assert.StartsWith("Nepodařilo se připojit", f.NoConnect)
        Finally
            Zavri(f)
        End Try
    End Sub
End Class
