<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Hlavni
    Inherits System.Windows.Forms.Form

    Private Point As System.Drawing.Point
    Private X As Integer
    Private Y As Integer
    Public JmenoProgramu As String
    Public JmenoSlozkyProgramu As String
    Public JmenoSouboruProOmezenouVerzi As String
    Public PouzivanyJazyk As String
    Public CisloProgresiku As Integer
    Public objWriter As System.IO.StreamWriter
    Public DetailedInfo As String
    Public WindowsVersion As String
    Public ServicePack As String
    Public Architektura As Integer
    Public PouzitaArchitektura As Integer
    Public CodeJazyku As String
    Public MamePDF As Boolean
    Public MameIE As Boolean
    Public MameSQL As Boolean
    Public MameProgram As Boolean
    Public LinkProgram_Full As String
    Public LinkProgram_Omez As String
    Public LinkUninstall As String
    Public LinkDLL As String
    Public LinkMSSQL64 As String
    Public LinkMSSQL86 As String
    Public AktivniLinkMSSQL As String
    Public LinkPDF As String
    Public LinkInternetExplorer As String
    Public Vitejte As String
    Public Zpusob As String
    Public Potrebne As String
    Public Downloading As String
    Public RestartNeed As String
    Public ErrorFolder As String
    Public NoConnect As String
    Public Install As String
    Public FControl As String
    Public Finish As String
    Public Dalsi As String
    Public Predchozi As String
    Public Stazeno As String
    Public UkoncitText As String
    Public ChybaPriStahovani As String
    Public Nainstalovano As String
    Public FinalTextForCHK As String
    Public FinalTextForCHK2 As String
    Public Instaluji As String
    Public CekamInstall As String
    Public DokoncenInstall As String
    Public ChybovaHlaska_ServicePack2 As String
    Public ChybovaHlaska_ServicePack3 As String
    Public FullInstall As Boolean
    Public CestaKInstalaci As String
    Public dlgResult As System.Windows.Forms.DialogResult
    Public WReq As System.Net.WebRequest
    Public WRes As System.Net.HttpWebResponse
    Public StreamW As System.IO.StreamWriter
    Public StreamR As System.IO.StreamReader
    Public StreamFile As System.IO.FileStream
    Public Delka As Long
    Public pozice As Long
    Public zbytek As Integer
    Public buffe As Byte()
    Public kroku As Integer
    Public last As Long
    Public s As String()
    Public lastUpdate As System.DateTime
    Public ProxyServer As String
    Public ProxyJmeno As String
    Public ProxyPass As String
    Public MameProxy As Boolean

    Private components As System.ComponentModel.IContainer

    Friend WithEvents prgInstallIE As System.Windows.Forms.ProgressBar
    Friend WithEvents panelLeft As System.Windows.Forms.Panel
    Friend WithEvents lblProgramName As System.Windows.Forms.Label
    Friend WithEvents NastavEN As System.Windows.Forms.Panel
    Friend WithEvents NastavCZ As System.Windows.Forms.Panel
    Friend WithEvents pnlZpusob As System.Windows.Forms.Panel
    Friend WithEvents lblZpusobInstalace As System.Windows.Forms.Label
    Friend WithEvents pnlWelcome As System.Windows.Forms.Panel
    Friend WithEvents lblVitejte As System.Windows.Forms.Label
    Friend WithEvents pnlReq As System.Windows.Forms.Panel
    Friend WithEvents lblPotrebne As System.Windows.Forms.Label
    Friend WithEvents pnlDownload As System.Windows.Forms.Panel
    Friend WithEvents lblStahovani As System.Windows.Forms.Label
    Friend WithEvents pnlInstall As System.Windows.Forms.Panel
    Friend WithEvents lblInstalace As System.Windows.Forms.Label
    Friend WithEvents pnlFinalControl As System.Windows.Forms.Panel
    Friend WithEvents lblFinalControl As System.Windows.Forms.Label
    Friend WithEvents pnlFinish As System.Windows.Forms.Panel
    Friend WithEvents lblFinish As System.Windows.Forms.Label
    Friend WithEvents pInstIE2 As System.Windows.Forms.Panel
    Friend WithEvents lblInstallIE As System.Windows.Forms.Label
    Friend WithEvents grpInstall As System.Windows.Forms.GroupBox
    Friend WithEvents pInstIE As System.Windows.Forms.Panel
    Friend WithEvents lblInstallPIE As System.Windows.Forms.Label
    Friend WithEvents pInstProgram2 As System.Windows.Forms.Panel
    Friend WithEvents lblInstallProgram As System.Windows.Forms.Label
    Friend WithEvents pInstProgram As System.Windows.Forms.Panel
    Friend WithEvents prgInstallProgram As System.Windows.Forms.ProgressBar
    Friend WithEvents lblInstallPProgram As System.Windows.Forms.Label
    Friend WithEvents pInstSQL2 As System.Windows.Forms.Panel
    Friend WithEvents lblInstallSQL As System.Windows.Forms.Label
    Friend WithEvents pInstSQL As System.Windows.Forms.Panel
    Friend WithEvents prgInstallSQL As System.Windows.Forms.ProgressBar
    Friend WithEvents lblInstallPSQL As System.Windows.Forms.Label
    Friend WithEvents pInstPDF2 As System.Windows.Forms.Panel
    Friend WithEvents lblInstallPDF As System.Windows.Forms.Label
    Friend WithEvents pInstPDF As System.Windows.Forms.Panel
    Friend WithEvents prgInstallPDF As System.Windows.Forms.ProgressBar
    Friend WithEvents lblInstallPPDF As System.Windows.Forms.Label
    Friend WithEvents panelInstall As System.Windows.Forms.Panel
    Friend WithEvents prgDownPDF As System.Windows.Forms.ProgressBar
    Friend WithEvents lblStazenoSQL As System.Windows.Forms.Label
    Friend WithEvents lblDownPDF As System.Windows.Forms.Label
    Friend WithEvents lblInstalled4 As System.Windows.Forms.Label
    Friend WithEvents pDownSQL As System.Windows.Forms.Panel
    Friend WithEvents prgDownSQL As System.Windows.Forms.ProgressBar
    Friend WithEvents lblDownSQL As System.Windows.Forms.Label
    Friend WithEvents lblSizeTextSQL As System.Windows.Forms.Label
    Friend WithEvents lblSizeSQL As System.Windows.Forms.Label
    Friend WithEvents lblSpeedSQL As System.Windows.Forms.Label
    Friend WithEvents speedSQL As System.Windows.Forms.Label
    Friend WithEvents lblStazenoPDF As System.Windows.Forms.Label
    Friend WithEvents pDownPDF2 As System.Windows.Forms.Panel
    Friend WithEvents lblInstalled1 As System.Windows.Forms.Label
    Friend WithEvents lblSizeTextPDF As System.Windows.Forms.Label
    Friend WithEvents lblSizePDF As System.Windows.Forms.Label
    Friend WithEvents speedPDF As System.Windows.Forms.Label
    Friend WithEvents lblSpeedPDF As System.Windows.Forms.Label
    Friend WithEvents pDownPDF As System.Windows.Forms.Panel
    Friend WithEvents panelFSQL As System.Windows.Forms.Panel
    Friend WithEvents imgSQLcancel As System.Windows.Forms.PictureBox
    Friend WithEvents imgSQLok As System.Windows.Forms.PictureBox
    Friend WithEvents lblCheckSQL As System.Windows.Forms.Label
    Friend WithEvents imgProgramCancel As System.Windows.Forms.PictureBox
    Friend WithEvents imgProgramOK As System.Windows.Forms.PictureBox
    Friend WithEvents chkFOtevrit As System.Windows.Forms.CheckBox
    Friend WithEvents lblCheckProgram As System.Windows.Forms.Label
    Friend WithEvents panelFProgram As System.Windows.Forms.Panel
    Friend WithEvents imgIEcancel As System.Windows.Forms.PictureBox
    Friend WithEvents imgPDFok As System.Windows.Forms.PictureBox
    Friend WithEvents imgIEok As System.Windows.Forms.PictureBox
    Friend WithEvents imgPDFcancel As System.Windows.Forms.PictureBox
    Friend WithEvents panelFPDF As System.Windows.Forms.Panel
    Friend WithEvents lblCheckPDF As System.Windows.Forms.Label
    Friend WithEvents lblCheckIE As System.Windows.Forms.Label
    Friend WithEvents panelFIE As System.Windows.Forms.Panel
    Friend WithEvents chkFElrono As System.Windows.Forms.CheckBox
    Friend WithEvents buttonFinish As System.Windows.Forms.Button
    Friend WithEvents panelFControl As System.Windows.Forms.Panel
    Friend WithEvents grpFControl As System.Windows.Forms.GroupBox
    Friend WithEvents pDownSQL2 As System.Windows.Forms.Panel
    Friend WithEvents prgDownProgram As System.Windows.Forms.ProgressBar
    Friend WithEvents vypnout As System.Windows.Forms.Panel
    Friend WithEvents lblDownProgram As System.Windows.Forms.Label
    Friend WithEvents btnPatch As System.Windows.Forms.Button
    Friend WithEvents grpMethod As System.Windows.Forms.GroupBox
    Friend WithEvents txtPatch As System.Windows.Forms.TextBox
    Friend WithEvents lblCesta As System.Windows.Forms.Label
    Friend WithEvents lblMethod2_2 As System.Windows.Forms.Label
    Friend WithEvents lblMethod2_1 As System.Windows.Forms.Label
    Friend WithEvents lblMethod1_2 As System.Windows.Forms.Label
    Friend WithEvents lblMethod1_1 As System.Windows.Forms.Label
    Friend WithEvents radOmez As System.Windows.Forms.RadioButton
    Friend WithEvents radFull As System.Windows.Forms.RadioButton
    Friend WithEvents minimize As System.Windows.Forms.Panel
    Friend WithEvents nextMethod As System.Windows.Forms.Button
    Friend WithEvents lblMenuProgress As System.Windows.Forms.Label
    Friend WithEvents panelDownload As System.Windows.Forms.Panel
    Friend WithEvents nextDownload As System.Windows.Forms.Button
    Friend WithEvents backDownload As System.Windows.Forms.Button
    Friend WithEvents grpDownload As System.Windows.Forms.GroupBox
    Friend WithEvents pDownIE As System.Windows.Forms.Panel
    Friend WithEvents prgDownIE As System.Windows.Forms.ProgressBar
    Friend WithEvents lblDownIE As System.Windows.Forms.Label
    Friend WithEvents pDownIE2 As System.Windows.Forms.Panel
    Friend WithEvents lblStazenoIE As System.Windows.Forms.Label
    Friend WithEvents lblInstalled2 As System.Windows.Forms.Label
    Friend WithEvents lblSizeTextIE As System.Windows.Forms.Label
    Friend WithEvents lblSizeIE As System.Windows.Forms.Label
    Friend WithEvents lblSpeedIE As System.Windows.Forms.Label
    Friend WithEvents speedIE As System.Windows.Forms.Label
    Friend WithEvents pDownProgram2 As System.Windows.Forms.Panel
    Friend WithEvents lblStazenoProgram As System.Windows.Forms.Label
    Friend WithEvents lblInstalled3 As System.Windows.Forms.Label
    Friend WithEvents lblSizeTextProgram As System.Windows.Forms.Label
    Friend WithEvents lblSizeProgram As System.Windows.Forms.Label
    Friend WithEvents lblSpeedProgram As System.Windows.Forms.Label
    Friend WithEvents speedProgram As System.Windows.Forms.Label
    Friend WithEvents pDownProgram As System.Windows.Forms.Panel
    Friend WithEvents backMethod As System.Windows.Forms.Button
    Friend WithEvents WelcomeMessageEN As System.Windows.Forms.ListBox
    Friend WithEvents nextWelcome As System.Windows.Forms.Button
    Friend WithEvents WelcomeMessageCZ As System.Windows.Forms.ListBox
    Friend WithEvents panelCheck As System.Windows.Forms.Panel
    Friend WithEvents nextCheck As System.Windows.Forms.Button
    Friend WithEvents grpCheck As System.Windows.Forms.GroupBox
    Friend WithEvents panelComponent3 As System.Windows.Forms.Panel
    Friend WithEvents imgCancelIE As System.Windows.Forms.PictureBox
    Friend WithEvents imgOKIE As System.Windows.Forms.PictureBox
    Friend WithEvents lblControlIE As System.Windows.Forms.Label
    Friend WithEvents panelComponent2 As System.Windows.Forms.Panel
    Friend WithEvents imgCancelSQL As System.Windows.Forms.PictureBox
    Friend WithEvents imgOKSQL As System.Windows.Forms.PictureBox
    Friend WithEvents lblControlSQL As System.Windows.Forms.Label
    Friend WithEvents panelComponent1 As System.Windows.Forms.Panel
    Friend WithEvents imgCancelPDF As System.Windows.Forms.PictureBox
    Friend WithEvents imgOKPDF As System.Windows.Forms.PictureBox
    Friend WithEvents lblControlPDF As System.Windows.Forms.Label
    Friend WithEvents backCheck As System.Windows.Forms.Button
    Friend WithEvents panelWelcome As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents panelMethod As System.Windows.Forms.Panel
    Friend WithEvents PathDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chkProxy As System.Windows.Forms.CheckBox
    Friend WithEvents lblError As System.Windows.Forms.Label
End Class
