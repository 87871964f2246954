<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Opens the wizard the way the program does and answers its modal windows.
''' </summary>
Friend Module Pomocnik

    Public ReadOnly LogFile As String = Path.Combine(Path.GetTempPath(), "InstallEviZak.log")
    Public ReadOnly StandInLog As String = Path.Combine(Path.GetTempPath(), "InstallEviZak-standin.log")
    Public ReadOnly Klice() As String = {"SOFTWARE\Adobe\Acrobat Reader", "SOFTWARE\Microsoft\Internet Explorer", "SOFTWARE\Microsoft\Microsoft SQL Server"}

    ''' <summary>The default instance of Hlavni, the one My.Application shows, opened with only the given components registered.</summary>
    Function Spust(ParamArray pritomne() As Integer) As Hlavni
        SmazKlice()
        For Each i In pritomne
            Microsoft.Win32.Registry.LocalMachine.CreateSubKey(Klice(i)).Close()
        Next
        Dim f = Global.InstallEviZak.My.MyProject.Forms.Hlavni
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Sub SmazKlice()
        For Each klic In Klice
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(klic, False)
        Next
    End Sub

    Sub Zavri(f As Hlavni)
        f.Dispose()
        SmazKlice()
    End Sub

    ''' <summary>Once a modal window (a MsgBox or a dialog) shows, hands it to the action.</summary>
    Sub Odpovez(akce As Action(Of Form))
        Dim casovac As New Timer With {.Interval = 100}
        AddHandler casovac.Tick,
            Sub()
                Dim okno = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(o) o.Modal AndAlso o.Visible)
                If okno IsNot Nothing Then
                    casovac.Dispose()
                    akce(okno)
                End If
            End Sub
        casovac.Start()
    End Sub

    ''' <summary>Clicks a control that has no PerformClick, such as the flags and the title bar buttons.</summary>
    Sub Klikni(c As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>Welcome, then the install method with a new folder, then NEXT: step 3 once the connection test passes.</summary>
    Function DoKroku3(f As Hlavni, full As Boolean) As String
        f.nextWelcome.PerformClick()
        f.radFull.Checked = full
        f.radOmez.Checked = Not full
        Dim slozka = Path.Combine(Path.GetTempPath(), "InstallEviZak-test-" & Guid.NewGuid().ToString("N"))
        f.txtPatch.Text = slozka
        f.nextMethod.PerformClick()
        Return slozka
    End Function

    ''' <summary>The content length that the download server gives for a link.</summary>
    Function VelikostNaServeru(link As String) As Long
        Dim dotaz = Net.WebRequest.Create(link)
        dotaz.Method = "HEAD"
        Using odpoved = dotaz.GetResponse()
            Return odpoved.ContentLength
        End Using
    End Function
End Module
