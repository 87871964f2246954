' Stand-in, not the real thing: one plain program that takes the place of the setups of Adobe PDF
' Reader, Internet Explorer and SQL Server and of the installed program, none of which can be had
' here. It appends its file name and arguments to InstallEviZak-standin.log in the temp folder; run
' under a setup's file name it registers that product where the wizard looks for it. It exits 0.
Module StandIn

    Sub Main(args As String())
        Dim jmeno = Path.GetFileName(Reflection.Assembly.GetEntryAssembly().Location)
        File.AppendAllText(Path.Combine(Path.GetTempPath(), "InstallEviZak-standin.log"), jmeno & " " & String.Join(" ", args) & Environment.NewLine)
        Dim klic As String = Nothing
        If jmeno.StartsWith("AdbeRdr") Then
            klic = "SOFTWARE\Adobe\Acrobat Reader"
        ElseIf jmeno.StartsWith("IE_Setup") Then
            klic = "SOFTWARE\Microsoft\Internet Explorer"
        ElseIf jmeno.StartsWith("SQLEXPR") Then
            klic = "SOFTWARE\Microsoft\Microsoft SQL Server"
        End If
        If klic IsNot Nothing Then
            Microsoft.Win32.Registry.LocalMachine.CreateSubKey(klic).SetValue("Setup", jmeno)
        End If
    End Sub
End Module
