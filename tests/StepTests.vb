''' <summary>
''' Walks the wizard with NEXT and BACK, checking which panel shows, the step title and the colour
''' of each step's marker in the left list. It also checks that the step two controls set
''' FullInstall, MameProxy and the install path.
''' </summary>
Public Class StepTests

    <Fact>
    Public Sub NextAndBackShowEachStepMarkedInTheList()
        Dim f = Spust()
        Try
            f.nextWelcome.PerformClick()
            Assert.True(f.panelMethod.Visible)
            Assert.False(f.panelWelcome.Visible)
            Assert.Equal(New Point(225, 112), f.panelMethod.Location)
            ' The marker of the current step turns SteelBlue, and the marker of a step left behind
            ' returns to ControlDarkDark.
            Assert.Equal(Color.SteelBlue, f.pnlZpusob.BackColor)
            Assert.Equal(SystemColors.ControlDarkDark, f.pnlWelcome.BackColor)
            f.backMethod.PerformClick()
            Assert.True(f.panelWelcome.Visible)
            Assert.Equal("VÍTEJTE", f.lblMenuProgress.Text)

            DoKroku3(f, False)
            Assert.True(f.panelCheck.Visible)
            Assert.Equal("POŽADAVKY", f.lblMenuProgress.Text)
            f.nextCheck.PerformClick()
            Assert.True(f.panelDownload.Visible)
            Assert.Equal(Color.SteelBlue, f.pnlDownload.BackColor)
            f.backDownload.PerformClick()
            Assert.True(f.panelCheck.Visible)
            f.backCheck.PerformClick()
            Assert.True(f.panelMethod.Visible)
            ' Going back from step three must also reset the marker of the requirements step.
            Assert.Equal(SystemColors.ControlDarkDark, f.pnlReq.BackColor)
        Finally
            Zavri(f)
        End Try
    End Sub

    <Fact>
    Public Sub MethodChoicesSetInstallKindFolderAndProxy()
        Dim f = Spust()
        Dim slozka = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "InstallEviZak-folder")).FullName
        Try
            f.nextWelcome.PerformClick()
            ' A full install is the default on step two.
            Assert.True(f.FullInstall)
            f.radOmez.Checked = True
            Assert.False(f.FullInstall)
            f.chkProxy.Checked = True
            Assert.True(f.MameProxy)

            f.PathDialog.SelectedPath = slozka
            ' The folder dialog is modal, so SelectedPath is set beforehand and its OK button is
            ' pressed through Odpovez; btnPatch must then copy that path into txtPatch.
            Odpovez(Sub(okno) okno.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick())
            f.btnPatch.PerformClick()
            Assert.Equal(slozka, f.txtPatch.Text)
        Finally
            Zavri(f)
        End Try
    End Sub
End Class
