''' <summary>
''' Drives the wizard from step three through the component check, the download step and the final
''' control, against the server the links point to. Each test opens the form with Spust, which
''' registers only the listed components, then walks to step three with DoKroku3. It disposes the
''' form with Zavri in Finally, so no registry key carries over into the next test. Expected sizes
''' come from VelikostNaServeru, a HEAD request to the same links, so the checks hold whatever files
''' the server gives.
''' </summary>
Public Class DownloadTests

    <Fact>
    Public Sub CheckStepShowsSizesInMegabytesAndZeroWhenServerFails()
        Dim f = Spust(1)
        Try
            DoKroku3(f, True)
            ' Appending .chybi makes the server fail for the PDF link, and the check step is
            ' expected to show this as 0 MB rather than raise an error.
            f.LinkPDF &= ".chybi"
            f.nextCheck.PerformClick()
            Assert.True(f.panelDownload.Visible)
            ' A size is the byte count divided by 1000000 and rounded to two places, so a content
            ' length of 12345678 shows as 12.35 MB.
            Assert.Equal(Math.Round(VelikostNaServeru(f.LinkProgram_Full) / 1000000, 2) & " MB", f.lblSizeProgram.Text)
            Assert.Equal(Math.Round(VelikostNaServeru(f.AktivniLinkMSSQL) / 1000000, 2) & " MB", f.lblSizeSQL.Text)
            Assert.Equal("0 MB", f.lblSizePDF.Text)
            ' Spust(1) registers only the Internet Explorer key, so SQL Server is expected to need
            ' downloading.
            Assert.True(f.pDownSQL.Visible)
            ' Internet Explorer is present: a full bar and no size.
            Assert.Equal(f.prgDownIE.Maximum, f.prgDownIE.Value)
            Assert.True(f.lblStazenoIE.Visible)
            Assert.False(f.lblSizeIE.Visible)
        Finally
            Zavri(f)
        End Try
    End Sub

    <Fact>
    Public Sub FullInstallDownloadsRunsSetupsUnpacksAndPassesFinalControl()
        ' The log is deleted first, so the later Contains and DoesNotContain checks see only the
        ' setups launched by this test.
        File.Delete(StandInLog)
        Dim f = Spust(1)
        Try
            Dim slozka = DoKroku3(f, True)
            f.nextCheck.PerformClick()
            f.nextDownload.PerformClick()
            Assert.Equal(f.prgDownProgram.Maximum, f.prgDownProgram.Value)
            ' The bar's maximum is the server's byte count, so a full bar means the whole file
            ' arrived.
            Assert.Equal(CInt(VelikostNaServeru(f.LinkProgram_Full)), f.prgDownProgram.Maximum)
            Assert.Equal(f.Stazeno, f.lblStazenoSQL.Text)
            ' Each launched setup appends its file name and arguments to StandInLog, which shows
            ' which setups ran and with which switches; Internet Explorer, already registered,
            ' must not run.
            Assert.Contains("AdbeRdr_cs_CZ.exe /sAll /rs", File.ReadAllText(StandInLog))
            Assert.Contains("SQLEXPR_x", File.ReadAllText(StandInLog))
            Assert.DoesNotContain("IE_Setup", File.ReadAllText(StandInLog))
            Assert.Equal(f.DokoncenInstall, f.lblInstallPDF.Text)
            Assert.False(f.pInstIE.Visible)
            ' The program must end up in the folder chosen on step two.
            Assert.True(File.Exists(Path.Combine(slozka, f.JmenoProgramu)))
            Assert.True(f.panelFControl.Visible)
            Assert.True(f.imgPDFok.Visible)
            Assert.True(f.imgSQLok.Visible)
            Assert.True(f.imgIEok.Visible)
            Assert.True(f.imgProgramOK.Visible)
            Assert.False(f.lblError.Visible)
            ' The download step, brought back into view, keeps the downloaded marks.
            f.panelDownload.Visible = True
            Assert.True(f.lblStazenoPDF.Visible)
            Assert.False(f.speedPDF.Visible)
        Finally
            Zavri(f)
        End Try
    End Sub

    <Fact>
    Public Sub MissingProgramInFolderShowsCancelAndWarning()
        Dim f = Spust(0, 1, 2)
        Try
            DoKroku3(f, False)
            f.nextCheck.PerformClick()
            ' Renaming the expected program after the check step leaves the final control nothing
            ' to find in the folder.
            f.JmenoProgramu = "Chybi.exe"
            f.nextDownload.PerformClick()
            Assert.True(f.panelFControl.Visible)
            Assert.True(f.imgProgramCancel.Visible)
            Assert.True(f.lblError.Visible)
            Assert.Equal(New Size(510, 135), f.grpFControl.Size)
        Finally
            Zavri(f)
        End Try
    End Sub

    <Fact>
    Public Sub DownloadFailureShowsErrorAndStaysOnDownload()
        Dim f = Spust(0, 1, 2)
        Try
            DoKroku3(f, False)
            f.nextCheck.PerformClick()
            f.LinkProgram_Omez &= ".chybi"
            ' The broken link makes the download fail with a modal message; Odpovez is armed first
            ' to answer it with OK, because PerformClick does not return while that window is
            ' open.
            Odpovez(Sub(okno) okno.DialogResult = DialogResult.OK)
            f.nextDownload.PerformClick()
            Assert.True(f.panelDownload.Visible)
            Assert.False(f.lblStazenoProgram.Visible)
            Assert.Contains("Chyba při stahování '" & f.LinkProgram_Omez & "'", File.ReadAllText(LogFile))
        Finally
            Zavri(f)
        End Try
    End Sub

    <Fact>
    Public Sub FinishStartsInstalledProgramAndCloses()
        File.Delete(StandInLog)
        Dim f = Spust(0, 1, 2)
        Try
            Dim slozka = DoKroku3(f, False)
            f.nextCheck.PerformClick()
            f.nextDownload.PerformClick()
            f.chkFOtevrit.Checked = True
            f.chkFPortex.Checked = True
            ' Finish disposes the form and starts the installed program without waiting, so the
            ' test polls every 100 ms, for up to ten seconds, until that program has appended its
            ' name to StandInLog.
            f.buttonFinish.PerformClick()
            Assert.True(f.IsDisposed)
            Dim konec = Now.AddSeconds(10)
            Do Until File.Exists(StandInLog) OrElse Now > konec
                Threading.Thread.Sleep(100)
            Loop
            Assert.StartsWith(f.JmenoProgramu, File.ReadAllText(StandInLog))
        Finally
            Zavri(f)
        End Try
    End Sub
End Class
