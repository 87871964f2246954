''' <summary>
''' Checks the title bar of the borderless form: dragging Panel1 moves the window, minimize
''' minimizes it, and vypnout closes the form only after the user answers Yes.
''' </summary>
Public Class WindowTests

    <Fact>
    Public Sub TitleBarDragsMinimizeMinimizesAndCloseAsksFirst()
        Dim f = Spust()
        Try
            Dim vychozi = f.Location
            Dim bod = f.Panel1.PointToScreen(New Point(300, 20))
            ' xdotool drives the real mouse, pressing at 300,20 in Panel1 and releasing 80 pixels
            ' right and 50 down. Messages are pumped until it exits so the form follows the drag,
            ' and the form should move by exactly 80 by 50.
            Dim mys = Process.Start("xdotool", $"mousemove {bod.X} {bod.Y} sleep 0.3 mousedown 1 sleep 0.3 mousemove {bod.X + 60} {bod.Y + 40} sleep 0.3 mousemove {bod.X + 80} {bod.Y + 50} sleep 0.3 mouseup 1")
            Do Until mys.HasExited
                Application.DoEvents()
            Loop
            Application.DoEvents()
            Assert.Equal(New Point(vychozi.X + 80, vychozi.Y + 50), f.Location)

            ' Answering No to the close question must keep the form.
            Odpovez(Sub(okno) okno.DialogResult = DialogResult.No)
            Klikni(f.vypnout)
            Assert.False(f.IsDisposed)

            Klikni(f.minimize)
            Dim konec = Now.AddSeconds(3)
            ' Minimizing can take effect late, so messages are pumped for up to three seconds.
            Do While f.WindowState <> FormWindowState.Minimized And Now < konec
                Application.DoEvents()
            Loop
            Assert.Equal(FormWindowState.Minimized, f.WindowState)

            Odpovez(Sub(okno) okno.DialogResult = DialogResult.Yes)
            Klikni(f.vypnout)
            Assert.True(f.IsDisposed)
        Finally
            Zavri(f)
        End Try
    End Sub
End Class
